using System.Data.Entity;
using System.Data.Entity.SqlServer;

namespace PluginAcessos.DB
{
    /// <summary>
    /// Registers SQL Server's Entity Framework provider in code, so that the host needs no entityFramework section
    /// in its config file. Entity Framework finds this class in the assembly of MwwAcessosEntities.
    /// </summary>
    public class MwwAcessosConfiguration : DbConfiguration
    {
        public MwwAcessosConfiguration()
        {
            SetProviderServices(SqlProviderServices.ProviderInvariantName, SqlProviderServices.Instance);
        }
    }
}

/*
 * Context that derives from MwwAcessosEntities and builds its entity connection string from the
 * plain SQL Server string held in the static ConnectionString. ConnectionString must be set before
 * the first TorneLinContext is created. The string built from it is cached and reused by every
 * later instance.
 */
using PluginAcessos.DB;
using System.Data.SqlClient;

namespace PluginAcessos.DB
{
    public partial class TorneLinContext : MwwAcessosEntities
    {
        public static string ConnectionString
        {
            get;
            set;
        }

        private static string _EntitieConnectionString;
        private static string EntitieConnectionString
        {
            get
            {
                // The string is built only on first use; later changes to ConnectionString are not
                // picked up once a cached value exists.
                if (string.IsNullOrEmpty(_EntitieConnectionString))
                {
                    _EntitieConnectionString = getConnectionString(ConnectionString);
                }
                return _EntitieConnectionString;
            }
        }

        public TorneLinContext() :
            base(EntitieConnectionString)
        {
        }

        private static string getConnectionString(string connectionString)
        {
            var providerName = @"System.Data.SqlClient";

            var sqlBuilder = new SqlConnectionStringBuilder(connectionString);
            // Multiple active result sets let lazy loading run a query while another result set is
            // still being read.
            sqlBuilder.MultipleActiveResultSets = true;
            sqlBuilder.ApplicationName = "MwwAcessos";

            var providerString = sqlBuilder.ToString();

            var entityBuilder = new System.Data.Entity.Core.EntityClient.EntityConnectionStringBuilder();
            entityBuilder.Provider = providerName;
            entityBuilder.ProviderConnectionString = providerString;
            entityBuilder.Metadata = "res://*/DB.MwwAcessosDb.csdl|res://*/DB.MwwAcessosDb.ssdl|res://*/DB.MwwAcessosDb.msl";

            return entityBuilder.ToString();
        }

    }
}

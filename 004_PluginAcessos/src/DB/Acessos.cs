/*
 * Row shape for the Acessos set in MwwAcessosEntities, with four plain string columns.
 */
namespace PluginAcessos.DB
{
    public class Acessos
    {
        public string CodUser__ { get; set; }
        public string CodRotAcs { get; set; }
        public string SnhUser__ { get; set; }
        public string NivAcesso { get; set; }
    }
}

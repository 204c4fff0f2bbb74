/*
 * Row shape for the AcessosArz set; AdminHelper writes one per admin user, filling CodUser__ and
 * CodRotAcs and leaving CodRotArz null.
 */
namespace PluginAcessos.DB
{
    public class AcessosArz
    {
        public string CodUser__ { get; set; }
        public string CodRotAcs { get; set; }
        public string CodRotArz { get; set; }
    }
}

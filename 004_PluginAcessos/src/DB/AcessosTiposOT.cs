/*
 * Per-user row; AdminHelper stores CodTipClb as the Encriptar result of the user code joined with
 * the type code.
 */
namespace PluginAcessos.DB
{
    public class AcessosTiposOT
    {
        public string CodUser__ { get; set; }
        public string CodTipClb { get; set; }
    }
}

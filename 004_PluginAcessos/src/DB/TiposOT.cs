/*
 * Row of the TiposOT set, holding one CodTipClb code with its description.
 */
namespace PluginAcessos.DB
{ 
    public class TiposOT
    {
        public string CodTipClb { get; set; }
        public string DscTipClb { get; set; }
    }
}

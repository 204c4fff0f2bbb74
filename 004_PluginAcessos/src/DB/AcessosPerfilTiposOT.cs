/*
 * Link row joining one WebPerfis profile, by IdPerfil, to one CodTipClb value.
 */
namespace PluginAcessos.DB
{
    public class AcessosPerfilTiposOT
    {
        public int IdPerfTipOT { get; set; }
        public int IdPerfil { get; set; }
        public string CodTipClb { get; set; }
    
        public virtual WebPerfis WebPerfis { get; set; }
    }
}

/*
 * Join row granting one WebAcessos entry, by IdAcesso_, to one WebPerfis profile, by IdPerfil_.
 */
namespace PluginAcessos.DB
{
    public class WebPerfilAcesso
    {
        public int IdPrfAcss { get; set; }
        public int IdPerfil_ { get; set; }
        public int IdAcesso_ { get; set; }
    
        public virtual WebAcessos WebAcessos { get; set; }
        public virtual WebPerfis WebPerfis { get; set; }
    }
}

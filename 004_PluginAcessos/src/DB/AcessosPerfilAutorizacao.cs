/*
 * Join row tying one WebPerfis profile (IdPerfil) to one AcessosAutorizacaoItem (IdAutorizacao),
 * forming the many-to-many link between them.
 */
namespace PluginAcessos.DB
{
    public class AcessosPerfilAutorizacao
    {
        public int IdPerfilAutorizacao { get; set; }
        public int IdPerfil { get; set; }
        public int IdAutorizacao { get; set; }
    
        public virtual AcessosAutorizacaoItem AcessosAutorizacaoItem { get; set; }
        public virtual WebPerfis WebPerfis { get; set; }
    }
}

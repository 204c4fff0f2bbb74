/*
 * Text for one AcessosAutorizacaoModulo in one language, linked by IdAutModulo and tagged with
 * Idioma.
 */
namespace PluginAcessos.DB
{
    public class AcessosAutorizacaoModuloTextos
    {
        public int IdAutModuloTexto { get; set; }
        public int IdAutModulo { get; set; }
        public string Descricao { get; set; }
        public string Idioma { get; set; }
    
        public virtual AcessosAutorizacaoModulo AcessosAutorizacaoModulo { get; set; }
    }
}

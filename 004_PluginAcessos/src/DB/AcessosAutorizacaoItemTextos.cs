/*
 * Text for one AcessosAutorizacaoItem in one language, linked by IdAutorizacao and tagged with
 * Idioma.
 */
namespace PluginAcessos.DB
{
    public class AcessosAutorizacaoItemTextos
    {
        public int IdAutitemTexto { get; set; }
        public int IdAutorizacao { get; set; }
        public string Descricao { get; set; }
        public string Idioma { get; set; }
    
        public virtual AcessosAutorizacaoItem AcessosAutorizacaoItem { get; set; }
    }
}

/*
 * Text for one WebAcessos entry in one language, linked by IdAcesso_ and tagged with Idioma.
 */
namespace PluginAcessos.DB
{
    public class WebAcessosTextos
    {
        public int IdAcessoTexto { get; set; }
        public string Descricao { get; set; }
        public string Idioma { get; set; }
        public int IdAcesso_ { get; set; }
    
        public virtual WebAcessos WebAcessos { get; set; }
    }
}

/*
 * Text for one WebAcessosGrupo in one language, linked by the string IdGrupo and tagged with
 * Idioma.
 */
namespace PluginAcessos.DB
{
    public class WebAcessosGrupoTextos
    {
        public int IdGrupoTexto { get; set; }
        public string IdGrupo { get; set; }
        public string Descricao { get; set; }
        public string Idioma { get; set; }
    
        public virtual WebAcessosGrupo WebAcessosGrupo { get; set; }
    }
}

/*
 * Group of WebAcessos entries identified by a string IdGrupo, which matches the string GrupoAces
 * on each entry, plus per-language texts in WebAcessosGrupoTextos.
 */
using System.Collections.Generic;

namespace PluginAcessos.DB
{
    public class WebAcessosGrupo
    {
        public WebAcessosGrupo()
        {
            this.WebAcessos = new HashSet<WebAcessos>();
            this.WebAcessosGrupoTextos = new HashSet<WebAcessosGrupoTextos>();
        }
    
        public string IdGrupo { get; set; }
        public string Descricao { get; set; }
    
        public virtual ICollection<WebAcessos> WebAcessos { get; set; }
        public virtual ICollection<WebAcessosGrupoTextos> WebAcessosGrupoTextos { get; set; }
    }
}

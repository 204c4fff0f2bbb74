/*
 * Access entry that can nest under a parent entry and belongs to a WebAcessosGrupo through
 * GrupoAces. It carries per-language texts and is granted to profiles through WebPerfilAcesso
 * rows.
 */
using System;
using System.Collections.Generic;

namespace PluginAcessos.DB
{
    public class WebAcessos
    {
        /// <summary>
        /// Empty collections let a new entry take children, profile links and texts before it is
        /// saved.
        /// </summary>
        public WebAcessos()
        {
            this.WebAcessos1 = new HashSet<WebAcessos>();
            this.WebPerfilAcesso = new HashSet<WebPerfilAcesso>();
            this.WebAcessosTextos = new HashSet<WebAcessosTextos>();
        }
    
        public int IdAcesso_ { get; set; }
        public string NomeAcess { get; set; }
        public string Descricao { get; set; }
        public string GrupoAces { get; set; }
        /// <summary>
        /// Null places the entry at the top level; WebAcessos1 and WebAcessos2 are the collection
        /// end and the single end of this self-relation.
        /// </summary>
        public Nullable<int> IdAcesPai { get; set; }
    
        public virtual ICollection<WebAcessos> WebAcessos1 { get; set; }
        public virtual WebAcessos WebAcessos2 { get; set; }
        public virtual ICollection<WebPerfilAcesso> WebPerfilAcesso { get; set; }
        public virtual WebAcessosGrupo WebAcessosGrupo { get; set; }
        public virtual ICollection<WebAcessosTextos> WebAcessosTextos { get; set; }
    }
}

/*
 * Module entity that groups AcessosAutorizacaoItem rows and holds per-language texts. A module can
 * also sit under another module of the same table to form a tree.
 */
using System;
using System.Collections.Generic;

namespace PluginAcessos.DB
{
    public class AcessosAutorizacaoModulo
    {
        /// <summary>
        /// All three collections start empty, so a new module can take items, child modules and
        /// texts before it is saved.
        /// </summary>
        public AcessosAutorizacaoModulo()
        {
            this.AcessosAutorizacaoItem = new HashSet<AcessosAutorizacaoItem>();
            this.AcessosAutorizacaoModulo1 = new HashSet<AcessosAutorizacaoModulo>();
            this.AcessosAutorizacaoModuloTextos = new HashSet<AcessosAutorizacaoModuloTextos>();
        }
    
        public int IdAutModulo { get; set; }
        public string Descricao { get; set; }
        /// <summary>
        /// Nullable link to another module of this same table; null leaves the module without a
        /// parent.
        /// </summary>
        public Nullable<int> IdAutModulo_pai { get; set; }
        public string Tabela { get; set; }
    
        public virtual ICollection<AcessosAutorizacaoItem> AcessosAutorizacaoItem { get; set; }
        /// <summary>
        /// AcessosAutorizacaoModulo1 and AcessosAutorizacaoModulo2 are the collection end and the
        /// single end of the same self-relation.
        /// </summary>
        public virtual ICollection<AcessosAutorizacaoModulo> AcessosAutorizacaoModulo1 { get; set; }
        public virtual AcessosAutorizacaoModulo AcessosAutorizacaoModulo2 { get; set; }
        public virtual ICollection<AcessosAutorizacaoModuloTextos> AcessosAutorizacaoModuloTextos { get; set; }
    }
}

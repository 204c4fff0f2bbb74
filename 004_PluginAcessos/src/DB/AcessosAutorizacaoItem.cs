/*
 * Authorization item entity that belongs to one AcessosAutorizacaoModulo through IdAutModulo. It
 * is tied to profiles through AcessosPerfilAutorizacao rows and keeps per-language texts in
 * AcessosAutorizacaoItemTextos.
 */
using System.Collections.Generic;

namespace PluginAcessos.DB
{
    public class AcessosAutorizacaoItem
    {
        /// <summary>
        /// Both collections start empty, so a new item can take texts and profile links before it
        /// is saved, with no null checks.
        /// </summary>
        public AcessosAutorizacaoItem()
        {
            this.AcessosAutorizacaoItemTextos = new HashSet<AcessosAutorizacaoItemTextos>();
            this.AcessosPerfilAutorizacao = new HashSet<AcessosPerfilAutorizacao>();
        }
    
        public int IdAutorizacao { get; set; }
        public string Codigo { get; set; }
        public string Descricao { get; set; }
        public int IdAutModulo { get; set; }
        public int Ordem { get; set; }
    
        public virtual AcessosAutorizacaoModulo AcessosAutorizacaoModulo { get; set; }
        public virtual ICollection<AcessosAutorizacaoItemTextos> AcessosAutorizacaoItemTextos { get; set; }
        public virtual ICollection<AcessosPerfilAutorizacao> AcessosPerfilAutorizacao { get; set; }
    }
}

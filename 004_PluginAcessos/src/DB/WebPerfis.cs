/*
 * Profile entity at the centre of the access model: employees join it through
 * WebFuncionarioPerfil. It links through its own join rows to access entries, authorization items,
 * warehouse codes and CodTipClb codes, and it holds per-language texts. AdminHelper treats any
 * profile whose NomePerfi equals Consts.Admin as an admin profile.
 */
using System.Collections.Generic;

namespace PluginAcessos.DB
{
    public partial class WebPerfis
    {
        /// <summary>
        /// All six collections start empty, so a new profile can take link rows before it is saved.
        /// </summary>
        public WebPerfis()
        {
            this.WebFuncionarioPerfil = new HashSet<WebFuncionarioPerfil>();
            this.WebPerfilAcesso = new HashSet<WebPerfilAcesso>();
            this.WebPerfisTextos = new HashSet<WebPerfisTextos>();
            this.AcessosPerfilAutorizacao = new HashSet<AcessosPerfilAutorizacao>();
            this.AcessosPerfilArmazem = new HashSet<AcessosPerfilArmazem>();
            this.AcessosPerfilTiposOT = new HashSet<AcessosPerfilTiposOT>();
        }

        public int IdPerfil_ { get; set; }
        /// <summary>
        /// AdminHelper compares this name with Consts.Admin in SQL, so whether case matters depends
        /// on the database collation.
        /// </summary>
        public string NomePerfi { get; set; }
        public string Descricao { get; set; }

        public virtual ICollection<WebFuncionarioPerfil> WebFuncionarioPerfil { get; set; }
        public virtual ICollection<WebPerfilAcesso> WebPerfilAcesso { get; set; }
        public virtual ICollection<WebPerfisTextos> WebPerfisTextos { get; set; }
        public virtual ICollection<AcessosPerfilAutorizacao> AcessosPerfilAutorizacao { get; set; }
        public virtual ICollection<AcessosPerfilArmazem> AcessosPerfilArmazem { get; set; }
        public virtual ICollection<AcessosPerfilTiposOT> AcessosPerfilTiposOT { get; set; }
    }
}

/*
 * Entity Framework 6 context that maps the access, profile, authorization, employee and audit
 * tables. It uses a model loaded from metadata rather than one built from the classes. Each DbSet
 * exposes one entity type, and the navigation properties on those types come from the same
 * metadata. The class is partial, and TorneLinContext derives from it to supply the connection
 * string at runtime.
 */
namespace PluginAcessos.DB
{
    using System.Data.Entity;
    using System.Data.Entity.Infrastructure;
    
    public partial class MwwAcessosEntities : DbContext
    {
        /// <summary>
        /// Looks up the connection string named MwwAcessosEntities in the application
        /// configuration; any use of the context fails if that entry is missing.
        /// </summary>
        public MwwAcessosEntities()
            : base("name=MwwAcessosEntities")
        {
        }

        /// <summary>
        /// Takes a full entity connection string, as built by TorneLinContext.
        /// </summary>
        public MwwAcessosEntities(string connectionString)
            : base(connectionString)
        {
        }
    
        /// <summary>
        /// EF calls this only when it has to build the model from code. That happens when the
        /// context is given a plain database connection string instead of an entity string with
        /// metadata, and throwing here makes that mistake fail at once.
        /// </summary>
        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            throw new UnintentionalCodeFirstException();
        }
    
        public virtual DbSet<Acessos> Acessos { get; set; }
        public virtual DbSet<WebAcessos> WebAcessos { get; set; }
        public virtual DbSet<Funcionario> Funcionario { get; set; }
        public virtual DbSet<WebPerfis> WebPerfis { get; set; }
        public virtual DbSet<WebFuncionarioPerfil> WebFuncionarioPerfil { get; set; }
        public virtual DbSet<WebPerfilAcesso> WebPerfilAcesso { get; set; }
        public virtual DbSet<WebPerfisTextos> WebPerfisTextos { get; set; }
        public virtual DbSet<Armazem> Armazem { get; set; }
        public virtual DbSet<AcessosArz> AcessosArz { get; set; }
        public virtual DbSet<TiposOT> TiposOT { get; set; }
        public virtual DbSet<AcessosPerfilArmazem> AcessosPerfilArmazem { get; set; }
        public virtual DbSet<AcessosPerfilTiposOT> AcessosPerfilTiposOT { get; set; }
        public virtual DbSet<AcessosAutorizacaoItem> AcessosAutorizacaoItem { get; set; }
        public virtual DbSet<AcessosAutorizacaoItemTextos> AcessosAutorizacaoItemTextos { get; set; }
        public virtual DbSet<AcessosAutorizacaoModulo> AcessosAutorizacaoModulo { get; set; }
        public virtual DbSet<AcessosAutorizacaoModuloTextos> AcessosAutorizacaoModuloTextos { get; set; }
        public virtual DbSet<AcessosPerfilAutorizacao> AcessosPerfilAutorizacao { get; set; }
        public virtual DbSet<AcessosTiposOT> AcessosTiposOT { get; set; }
        public virtual DbSet<WebAcessosGrupo> WebAcessosGrupo { get; set; }
        public virtual DbSet<WebAcessosGrupoTextos> WebAcessosGrupoTextos { get; set; }
        public virtual DbSet<WebAcessosTextos> WebAcessosTextos { get; set; }
        public virtual DbSet<LogAuditFuncionario> LogAuditFuncionario { get; set; }
        public virtual DbSet<LogAuditFuncionarioDet> LogAuditFuncionarioDet { get; set; }
    }
}

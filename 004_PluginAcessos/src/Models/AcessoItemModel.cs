namespace PluginAcessos.Models
{
    /// <summary>
    /// One checkable line of EditorAcessos: a module authorisation (IdAutorizacao, under the module IdModuloMww),
    /// a web access (IsWeb: IdAcesso, under the web group GrupoWeb), a warehouse (IsArmz) or a work-order type
    /// (IsTipOT). HasAcesses tells whether the profile has it.
    /// </summary>
    class AcessoItemModel
    {
        public string Codigo { get; set; }
        public string Descricao { get; set; }
        public bool HasAcesses { get; set; }
        public bool IsArmz { get; set; }
        public bool IsTipOT { get; set; }
        public bool IsWeb { get; set; }
        public int? IdAcesso { get; set; }
        public int? IdAutorizacao { get; set; }
        public int? IdModuloMww { get; set; }
        public string GrupoWeb { get; set; }
    }
}

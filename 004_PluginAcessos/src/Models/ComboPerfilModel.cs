namespace PluginAcessos.Models
{
    /// <summary>
    /// One entry of ComboPerfis. The blank entry (no profile) has a null Id and shows no text.
    /// </summary>
    class ComboPerfilModel
    {
        public int? Id { get; set; }
        public string Codigo { get; set; }
        public string Descricao { get; set; }

        public string CodigoDescricao
        {
            get
            {
                return this.Id == null ? "" : this.Codigo + " - " + this.Descricao;
            }
        }
    }
}

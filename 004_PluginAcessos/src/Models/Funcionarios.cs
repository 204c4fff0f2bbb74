namespace PluginAcessos.Models
{
    /// <summary>
    /// An employee listed for a profile; BelongsToProfile marks one already assigned to it.
    /// </summary>
    class Funcionarios
    {
        public string Codigo { get; set; }
        public string Descricao { get; set; }
        public bool BelongsToProfile { get; set; }
    }
}

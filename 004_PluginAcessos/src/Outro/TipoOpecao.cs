namespace PluginAcessos.Outro
{
    /// <summary>
    /// Operation kind; the values are kept as defined.
    /// </summary>
    public enum TipoOpecao
    {
        I = 0, //Insercao
        U = 1, //Update
        D = 2 //Delete
    }
}

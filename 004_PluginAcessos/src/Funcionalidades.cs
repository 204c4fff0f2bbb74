namespace PluginAcessos
{
    /// <summary>
    /// An access code to check and the answer (ResAcesso), as the host builds them for
    /// ObsaRen's Functions.VerificarAcessos, which takes any list of Functions.Acesso.
    /// </summary>
    public class Funcionalidades : ObsaRen.Functions.Acesso
    {
    }
}

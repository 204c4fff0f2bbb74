namespace PluginAcessos.Resources
{
    /// <summary>
    /// Kept by AcessosService; the plug-in's texts themselves are read through Resources.Resources.
    /// </summary>
    public class ResourceManagerHelper
    {
    }
}

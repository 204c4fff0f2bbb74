using System.Windows.Forms;

namespace PluginAcessos
{
    /// <summary>
    /// Status bar renderer that draws the strip as usual but leaves out its border.
    /// </summary>
    public class RemoveBorderStatusBar : ToolStripProfessionalRenderer
    {
        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
        {
        }
    }
}

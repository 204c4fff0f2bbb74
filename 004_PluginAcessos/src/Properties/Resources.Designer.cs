using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using System.Resources;

namespace PluginAcessos.Properties
{
    /// <summary>
    /// The plug-in's form texts and images (the images are blank placeholders).
    /// </summary>
    [GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0")]
    [DebuggerNonUserCode]
    internal class Resources
    {
        private static ResourceManager resourceMan;
        private static CultureInfo resourceCulture;

        internal Resources()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new ResourceManager("PluginAcessos.Properties.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        [EditorBrowsable(EditorBrowsableState.Advanced)]
        internal static CultureInfo Culture
        {
            get => resourceCulture;
            set => resourceCulture = value;
        }

        internal static string MsgLoading => ResourceManager.GetString("MsgLoading", resourceCulture);

        internal static Bitmap add => (Bitmap)ResourceManager.GetObject("add", resourceCulture);

        internal static Bitmap Abrir_32 => (Bitmap)ResourceManager.GetObject("Abrir_32", resourceCulture);

        internal static Bitmap Repetir_32 => (Bitmap)ResourceManager.GetObject("Repetir_32", resourceCulture);

        internal static Bitmap Repetir_16 => (Bitmap)ResourceManager.GetObject("Repetir_16", resourceCulture);

        internal static Bitmap delete => (Bitmap)ResourceManager.GetObject("delete", resourceCulture);

        internal static Bitmap VaiPara_32 => (Bitmap)ResourceManager.GetObject("VaiPara_32", resourceCulture);
    }
}

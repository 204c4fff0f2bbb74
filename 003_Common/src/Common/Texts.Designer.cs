using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Globalization;
using System.Resources;

namespace Common;

[GeneratedCode("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0")]
[DebuggerNonUserCode]
internal class Texts
{
    private static ResourceManager resourceMan;
    private static CultureInfo resourceCulture;

    internal Texts()
    {
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    internal static ResourceManager ResourceManager
    {
        get
        {
            if (resourceMan == null)
                resourceMan = new ResourceManager("Common.Texts", typeof(Texts).Assembly);
            return resourceMan;
        }
    }

    [EditorBrowsable(EditorBrowsableState.Advanced)]
    internal static CultureInfo Culture
    {
        get => resourceCulture;
        set => resourceCulture = value;
    }

    internal static string LicenseDaysFormat => ResourceManager.GetString("LicenseDaysFormat", resourceCulture);

    internal static string TextNaoLicenciado => ResourceManager.GetString("TextNaoLicenciado", resourceCulture);

    internal static string TipoLicencaKeepIt => ResourceManager.GetString("TipoLicencaKeepIt", resourceCulture);

    internal static string TipoLicencaLoan => ResourceManager.GetString("TipoLicencaLoan", resourceCulture);

    internal static string TipoLicencaTryIt => ResourceManager.GetString("TipoLicencaTryIt", resourceCulture);

    internal static string TipoLicencaUseIt => ResourceManager.GetString("TipoLicencaUseIt", resourceCulture);
}

using System.Runtime.InteropServices;
using System.Security;
using System.Windows.Forms;

namespace PluginAcessos.Helpers
{
    internal static class UxTheme
    {
        [DllImport("uxtheme.dll", EntryPoint = "SetWindowTheme", ExactSpelling = true, CharSet = CharSet.Unicode)]
        public static extern int SetWindowTheme([In] System.IntPtr hwnd, [In, MarshalAs(UnmanagedType.LPWStr)] string pszSubAppName, [In, MarshalAs(UnmanagedType.LPWStr)] string pszSubIdList);

        /// <summary>
        /// Reading Handle creates the native window if it does not exist yet, so this must run on
        /// the UI thread.
        /// </summary>
        public static int SetWindowTheme(this Control control)
        {
            // The Explorer theme gives list and tree controls the native styling; the return value
            // is the HRESULT.
            return SetWindowTheme(control.Handle, "Explorer", null);
        }
    }
}

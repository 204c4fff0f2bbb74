/*
 * Wraps the Windows SetWindowTheme call so that controls can take the Explorer visual style, and
 * skips the native call when not running on Windows NT.
 */
using System.Runtime.InteropServices;
using System.Security;
using System.Windows.Forms;

namespace PluginAcessos.Helpers
{
    internal static class UxTheme
    {
        [DllImport("uxtheme.dll", EntryPoint = "SetWindowTheme", ExactSpelling = true, CharSet = CharSet.Unicode)]
        private static extern int NativeSetWindowTheme([In] System.IntPtr hwnd, [In, MarshalAs(UnmanagedType.LPWStr)] string pszSubAppName, [In, MarshalAs(UnmanagedType.LPWStr)] string pszSubIdList);

        /// <summary>
        /// uxtheme.dll exists only on Windows; elsewhere (Mono) the control keeps the platform's own look.
        /// </summary>
        public static int SetWindowTheme(System.IntPtr hwnd, string pszSubAppName, string pszSubIdList)
        {
            // Returns 0, the value the native call gives on success, so callers see no failure on
            // other platforms.
            if (System.Environment.OSVersion.Platform != System.PlatformID.Win32NT)
                return 0;
            return NativeSetWindowTheme(hwnd, pszSubAppName, pszSubIdList);
        }

        public static int SetWindowTheme(this Control control)
        {
            // Reading Handle creates the control's window handle if it does not exist yet.
            return SetWindowTheme(control.Handle, "Explorer", null);
        }
    }
}

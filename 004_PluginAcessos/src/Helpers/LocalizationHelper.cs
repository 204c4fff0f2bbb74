/*
 * Turns the current thread's UI culture into a short language code, and getLang applies a few
 * further remappings on top of it.
 */
using System;
using System.Threading;

namespace PluginAcessos.Helpers
{
    class LocalizationHelper
    {
        public static string GetTwoLetterLanguageCode()
        {
            var cultureName = Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName;

            // Only Brazilian Portuguese is split out: pt-BR gives br, while pt-PT or plain pt
            // stays pt.
            if (cultureName == "pt" && Thread.CurrentThread.CurrentUICulture.Name.ToLower() == "pt-br")
            {
                cultureName = "br";
            }

            return cultureName;
        }

        public static string getLang()
        {
            var lang = LocalizationHelper.GetTwoLetterLanguageCode();

            // Renames three codes and passes every other code through unchanged, so vi becomes vn
            // while en stays en.
            switch (lang)
            {
                case "vi":
                    lang = "vn";
                    break;
                case "nb":
                    lang = "no";
                    break;
                case "cs":
                    lang = "cz";
                    break;
            }

            return lang;
        }
    }
}

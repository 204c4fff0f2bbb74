/*
 * Holds the profile name that AdminHelper matches to find admin profiles.
 */
namespace PluginAcessos.Helpers
{
    static class Consts
    {
        public readonly static string Admin = "admin";
    }
}

/*
 * Lets any string call Security.Encriptar directly as an extension method.
 */
namespace TorneLin;

public static class StringExtensions
{
    public static string Encriptar(this string Texto) => Security.Encriptar(Texto);
}

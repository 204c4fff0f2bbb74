using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("PluginAcessos.Tests")]

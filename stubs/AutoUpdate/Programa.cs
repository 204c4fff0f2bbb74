// Stand-in for the maker's updater AutoUpdate.exe (not to be had), which the update check starts beside the program
// (ObsaRen VerActualizacoes, Mww5G Principal.VerificarActualizacoes and its weekly check) with the program's file
// name: AutoUpdate.exe Mww5G.exe. It asks the update service for the product's version as the program's client
// (ObsaRen.AutoUpdate) does: GET <ini_SrvActualizacoes, else http://127.0.0.1:8765/>/MWW, answered in plain text.
// It says what it would install (it installs nothing) and starts the named program again once that program has
// ended. The product is MWW, as the program starts when no product is named.
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Threading;
using Microsoft.Win32;

static class Programa
{
    const string Produto = "MWW";
    const string Chave = @"Software\Cyberen\TorneLin";   // the product's key (ObsaRen Properties.RegKeyPrincipal)

    static int Main(string[] args)
    {
        if (args.Length == 0) { Console.WriteLine("AutoUpdate: usage: AutoUpdate.exe <program file name>"); return 1; }
        // The program starts this file as StartupPath & "\AutoUpdate.exe": under Mono the backslash stays in the path.
        var pasta = Path.GetDirectoryName(Path.GetFullPath(Environment.GetCommandLineArgs()[0].Replace('\\', '/')));
        var programa = Path.Combine(pasta, Path.GetFileName(args[0]));

        string servidor, versao = "";
        using (var k = Registry.CurrentUser.OpenSubKey(Chave)) servidor = k?.GetValue("ini_SrvActualizacoes") as string;
        if (string.IsNullOrEmpty(servidor)) servidor = "http://127.0.0.1:8765/";
        try { using (var c = new WebClient()) versao = c.DownloadString(servidor.TrimEnd('/') + "/" + Produto).Trim(); }
        catch (Exception e) { Console.WriteLine($"AutoUpdate: {servidor}: {e.Message}"); }
        var actual = File.Exists(programa) ? AssemblyName.GetAssemblyName(programa).Version.ToString() : "?";
        Console.WriteLine(versao == ""
            ? $"AutoUpdate: the update service gave no version of {Produto}: nothing to install over {args[0]} {actual}."
            : $"AutoUpdate: would install {Produto} {versao} over {args[0]} {actual} (this stand-in installs nothing).");

        // The program runs as a single instance: started again before it has ended, it would hand over to it and end.
        for (int i = 0; i < 600 && EmExecucao(programa); i++) Thread.Sleep(100);
        Console.WriteLine($"AutoUpdate: starting {programa}");
        Process.Start(programa);
        return 0;
    }

    /// <summary>Another process runs the program: its command line (/proc under Linux) names the file, or its process name is the program's.</summary>
    static bool EmExecucao(string programa)
    {
        var nome = Path.GetFileName(programa);
        var eu = Process.GetCurrentProcess().Id;
        foreach (var p in Process.GetProcesses().Where(p => p.Id != eu))
        {
            try
            {
                var linha = "/proc/" + p.Id + "/cmdline";
                if (File.Exists(linha)
                        ? File.ReadAllText(linha).Split('\0').Any(a => string.Equals(Path.GetFileName(a.Replace('\\', '/')), nome, StringComparison.OrdinalIgnoreCase))
                        : string.Equals(p.ProcessName, Path.GetFileNameWithoutExtension(nome), StringComparison.OrdinalIgnoreCase))
                    return true;
            }
            catch (Exception) { }
        }
        return false;
    }
}

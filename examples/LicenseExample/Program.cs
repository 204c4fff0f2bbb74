// Example of the two libraries: a caller's License for one module and Extensions' helpers.
using System;
using Common;
using Extensions;

namespace LicenseExample;

// The caller hands in where the licence text comes from; here none is stored, so the reading is unlicensed.
class LicencaGuardada(string texto) : ILicenseProvider
{
    public string GetLicense() => texto;
}

// The caller's licence names its module.
class LicencaModulo(ILicenseProvider provider) : License(provider)
{
    protected override string _modulo => "MWW";
}

static class Program
{
    static void Main()
    {
        var hoje = DateTime.Today;
        var datas = new LicencaModulo(new LicencaGuardada("")).PeriodoLicenca(hoje);
        Console.WriteLine("Licença: " + datas.GetLicencaString());
        Console.WriteLine("Tipo: " + datas.TipoLicenca + ", válida hoje: " + datas.IsValidDate.Format("sim", "não"));

        var agora = new DateTime(2026, 3, 31, 10, 47, 12);
        Console.WriteLine("Truncate 15 min: " + agora.Truncate(TimeSpan.FromMinutes(15)));
        Console.WriteLine("AddMonthsSafe(1): " + agora.AddMonthsSafe(1).ToShortDateString());
        Console.WriteLine("AddMonthsSafe perto do fim: " + DateTime.MaxValue.AddDays(-10).AddMonthsSafe(1));
        Console.WriteLine("JoinWith: " + "MWW".JoinWith("Manutenção"));
        Console.WriteLine("Duração truncada: " + TimeSpan.FromMinutes(67.5).Truncate(TimeSpan.FromMinutes(5)));
    }
}

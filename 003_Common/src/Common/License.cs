/*
 * Works out the licence window for one module. A subclass names the module through _modulo.
 * PeriodoLicenca gets the encrypted text from the ILicenseProvider and decrypts it with
 * Security.Desencriptar. It then finds the module name and reads up to four fields after it,
 * separated by 'ÿ': start date, licence type, period and end date. From these it builds a
 * DatasLicenca, which checks a test date against the window and formats the status text; any
 * missing or unreadable part yields TipoLicenca.None.
 */
using System;
using System.Globalization;
using System.Linq;
using Extensions;
using TorneLin;
using SmartFormat;

namespace Common;

public interface ILicenseProvider
{
    string GetLicense();
}

public abstract class License(ILicenseProvider licenseProvider)
{
    /// <summary>
    /// dateTest is captured at construction, so both the validity check and the remaining-days
    /// count are measured against that one instant.
    /// </summary>
    public class DatasLicenca(DateTime dateTest)
    {
        public DateTime DataInicio;
        public DateTime DataFim;
        public TipoLicenca TipoLicenca;
        
        /// <summary>
        /// The lower bound is six months before DataInicio; e.g. a start of 2024-03-10 accepts
        /// dates from 2023-09-10. The 1 July year 1 guard stops AddMonths(-6) from going below
        /// DateTime.MinValue. A None result keeps both dates at MinValue, so it fails for any later
        /// date.
        /// </summary>
        public bool IsValidDate =>
            dateTest >= (DataInicio >= new DateTime(1, 7, 1) ? DataInicio.AddMonths(-6) : DateTime.MinValue) &&
            dateTest <= DataFim;
        
        public string GetLicencaString()
        {
            if (TipoLicenca == TipoLicenca.None)
                return Texts.TextNaoLicenciado;
            var name = TipoLicenca.GetAttribute<ResourceDescriptionAttribute>().Name;
            if (TipoLicenca == TipoLicenca.KeepIt)
                return name;
            // Days truncates toward zero and goes negative after expiry: DataFim 2024-04-10 with
            // dateTest 2024-04-01 12:00 gives 8.
            var dias = DataFim.Subtract(dateTest).Days;
            // The name fills {1} at the front, and dias is argument 0, which the resource format
            // text can use.
            return Smart.Format("{1} " + Texts.LicenseDaysFormat, dias, name);
        }
    }

    /// <summary>
    /// The numeric values match the period field in the decrypted text.
    /// </summary>
    private enum PeriodoLicensa { Mensal=0, Trimestral=1, Semestral=2, Anual=3, Personalizado=4 };

    protected abstract string _modulo { get; }
    private readonly ILicenseProvider _licenseProvider = licenseProvider;

    private DatasLicenca GetDatasLicenca(string modulo, DateTime dateTest)
    {
        // Only dd/MM/yyyy or dd-MM-yyyy in the invariant culture are accepted; anything else,
        // including null, becomes DateTime.MinValue.
        DateTime StringToDate(string s)
        {
            string[] formats = ["dd/MM/yyyy", "dd-MM-yyyy"];
            return !DateTime.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.None, out var r)
                ? DateTime.MinValue
                : r;
        }
        var lic = _licenseProvider.GetLicense();
        // Desencriptar returns "" on any failure, so the empty check below also covers text that
        // could not be decrypted.
        lic= Security.Desencriptar(lic);

        if (!string.IsNullOrEmpty(lic))
        {
            var i = lic.IndexOf(modulo);

            // Steps over the separator at i, returns the text up to the next 'ÿ' and leaves i on
            // that separator, or returns null when none remains.
            string GetNextParameter()
            {
                i++;
                // Guards the start index, because IndexOf throws if it is past the string's
                // length.
                var tmpIndex = i <= lic.Length ? lic.IndexOf('ÿ', i) : -1;
                if (tmpIndex >= 0)
                {
                    var ret = lic.Substring(i, tmpIndex - i);
                    i = tmpIndex;
                    return ret;
                }
                return null;
            }

            if (i >= 0)
            {
                // 'ÿ' is char 255. Appending one gives the last field a terminator, so
                // GetNextParameter can still return it.
                if (lic.Last() != 255)
                    lic += "ÿ";
                // i now points at the character just after the module name, and the first
                // GetNextParameter skips it as a separator.
                i += modulo.Length;

                var dataInicioStr = GetNextParameter();
                var tipoLicencaStr = GetNextParameter();
                var periodoStr = GetNextParameter();
                var dataFinalStr = GetNextParameter();

                // A null field converts to 0 (UseIt, Mensal), while non-numeric text throws and
                // falls through to None.
                try
                {
                    var dataInicio = StringToDate(dataInicioStr);
                    switch ((TipoLicenca)Convert.ToInt32(tipoLicencaStr))
                    {
                        case TipoLicenca.KeepIt:
                            return new DatasLicenca(dateTest) { DataInicio = DateTime.MinValue, DataFim = DateTime.MaxValue, TipoLicenca = TipoLicenca.KeepIt };
                        case TipoLicenca.UseIt:
                            switch ((PeriodoLicensa)Convert.ToInt32(periodoStr))
                            {
                                case PeriodoLicensa.Mensal:
                                    // AddMonths clamps to month end, so 31 Jan gives an end of 28
                                    // or 29 Feb.
                                    return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = dataInicio.AddMonths(1), TipoLicenca = TipoLicenca.UseIt };
                                case PeriodoLicensa.Trimestral:
                                    return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = dataInicio.AddMonths(3), TipoLicenca = TipoLicenca.UseIt };
                                case PeriodoLicensa.Semestral:
                                    return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = dataInicio.AddMonths(6), TipoLicenca = TipoLicenca.UseIt };
                                case PeriodoLicensa.Anual:
                                    return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = dataInicio.AddYears(1), TipoLicenca = TipoLicenca.UseIt };
                                case PeriodoLicensa.Personalizado:
                                    // An end date that does not parse becomes MinValue, which
                                    // makes IsValidDate false for any later test date.
                                    return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = StringToDate(dataFinalStr), TipoLicenca = TipoLicenca.UseIt };

                            }
                            // An unknown period code leaves the switch and ends at the None
                            // result.
                            break;
                        case TipoLicenca.TryIt:
                            return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = dataInicio.AddDays(30), TipoLicenca = TipoLicenca.TryIt };
                        case TipoLicenca.Loan:
                            return new DatasLicenca(dateTest) { DataInicio = dataInicio, DataFim = StringToDate(dataFinalStr), TipoLicenca = TipoLicenca.Loan };

                    }
                }
                catch (Exception)
                {
                }
            }
        }
        // Reached when the text is empty, the module is absent, a conversion throws, or a code
        // matches no case.
        return new DatasLicenca(dateTest) { TipoLicenca = TipoLicenca.None };
    }

    /// <summary>
    /// The licence is fetched and decrypted again on every call; nothing is cached.
    /// </summary>
    public DatasLicenca PeriodoLicenca(DateTime dateTest)
    {
        return GetDatasLicenca(_modulo, dateTest);
    }
    
}

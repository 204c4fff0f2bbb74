/*
 * Licence kinds whose numbers match the type field of the decrypted licence text. None marks a
 * missing licence and has no display name.
 */
namespace Common;

public enum TipoLicenca
{
    None = -1,
    [ResourceDescription(typeof(Texts), nameof(Texts.TipoLicencaUseIt))]
    UseIt = 0,
    [ResourceDescription(typeof(Texts), nameof(Texts.TipoLicencaKeepIt))]
    KeepIt = 1,
    [ResourceDescription(typeof(Texts), nameof(Texts.TipoLicencaTryIt))]
    TryIt = 2,
    [ResourceDescription(typeof(Texts), nameof(Texts.TipoLicencaLoan))]
    Loan = 3,
}

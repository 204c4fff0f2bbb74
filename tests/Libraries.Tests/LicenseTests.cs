/*
 * Checks that a License subclass fed an empty or unparsable licence string reports
 * TipoLicenca.None for a given date, and that this reading formats as the Portuguese unlicensed
 * text.
 */
using System;
using Common;
using Xunit;

public class LicenseTests
{
    /// <summary>
    /// Returns the string it was built with, so each case sets the licence input directly.
    /// </summary>
    private class Provider(string licence) : ILicenseProvider
    {
        public string GetLicense() => licence;
    }

    private class ModuleLicense(ILicenseProvider provider) : License(provider)
    {
        /// <summary>
        /// Overrides the member the base class reads, with the value used as it stands.
        /// </summary>
        protected override string _modulo => "MWW";
    }

    [Theory]
    [InlineData("")]
    [InlineData("not a licence")]
    public void AnEmptyOrUnreadableLicenceReadsAsUnlicensed(string licence)
    {
        var datas = new ModuleLicense(new Provider(licence)).PeriodoLicenca(new DateTime(2026, 1, 1));
        Assert.Equal(TipoLicenca.None, datas.TipoLicenca);
    }

    [Fact]
    public void AnUnlicensedReadingGivesTheUnlicensedText()
    {
        var datas = new ModuleLicense(new Provider("")).PeriodoLicenca(new DateTime(2026, 1, 1));
        Assert.Equal("Não licenciado", datas.GetLicencaString());
    }
}

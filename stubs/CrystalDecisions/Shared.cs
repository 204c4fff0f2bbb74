// Stand-in for the Crystal Reports runtime (CrystalDecisions.Shared): the logon, page request, export and paper types
// the program hands to a ReportDocument. Written from its callers (Mww5G Main.CarregarRelatorio, ImprimirRelatório, ImpRel).
namespace CrystalDecisions.Shared
{
    /// <summary>Where a report's tables are read: server, database and credentials.</summary>
    public class ConnectionInfo
    {
        public string ServerName { get; set; }
        public string DatabaseName { get; set; }
        public string UserID { get; set; }
        public string Password { get; set; }
        public bool IntegratedSecurity { get; set; }
    }

    public class TableLogOnInfo
    {
        public TableLogOnInfo()
        {
            ConnectionInfo = new ConnectionInfo();
        }

        public ConnectionInfo ConnectionInfo { get; set; }
    }

    public class ReportPageRequestContext
    {
    }

    public enum ExportFormatType
    {
        PortableDocFormat = 5
    }

    /// <summary>Paper size by the printer's raw paper kind (the program casts PaperSize.RawKind to it).</summary>
    public enum PaperSize
    {
        DefaultPaperSize = 0
    }

    /// <summary>Paper source by the printer's raw source kind (the program casts PaperSource.RawKind to it).</summary>
    public enum PaperSource
    {
        Auto = 7
    }
}

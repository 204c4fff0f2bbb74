// Stand-in for the Crystal Reports runtime (CrystalDecisions.CrystalReports.Engine): a ReportDocument that keeps what
// the program sets on it (report file, record selection formula, formula field texts, sort fields, subreports, table
// logon, print options). There is no report layout: .rpt files are not read, so formula fields, sort fields, tables
// and subreports come into being when the program names them. Showing, exporting and printing are in Rendering.cs.
// Written from its callers in Mww5G (Main.CarregarRelatorio, the Imprimir* dialogs, ImpRel).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        public ReportDocument()
        {
            Reset();
        }

        internal ReportDocument(string subreportName)
            : this()
        {
            Name = subreportName;
        }

        void Reset()
        {
            DataDefinition = new DataDefinition();
            Database = new Database();
            Subreports = new SCRCollection();
            PrintOptions = new PrintOptions();
            FormatEngine = new FormatEngine(this);
        }

        /// <summary>The report's name: its file name without folder and extension, or the subreport's name.</summary>
        public string Name { get; private set; }

        /// <summary>The report file given to Load.</summary>
        public string FileName { get; private set; }

        public DataDefinition DataDefinition { get; private set; }
        public Database Database { get; private set; }
        public SCRCollection Subreports { get; private set; }
        public PrintOptions PrintOptions { get; private set; }
        public FormatEngine FormatEngine { get; private set; }

        /// <summary>The same formula as DataDefinition.RecordSelectionFormula.</summary>
        public string RecordSelectionFormula
        {
            get { return DataDefinition.RecordSelectionFormula; }
            set { DataDefinition.RecordSelectionFormula = value; }
        }

        /// <summary>Opens a report file. A missing file fails; the file's content is not read (no layout).</summary>
        public void Load(string filename)
        {
            if (string.IsNullOrEmpty(filename) || !File.Exists(filename))
                throw new FileNotFoundException("Load report failed: " + filename, filename);
            Reset();
            FileName = Path.GetFullPath(filename);
            Name = Path.GetFileNameWithoutExtension(filename);
            // The report's own data connection: receives the program's logon info like any table of the report.
            Database.Tables.Add(new Table(Name));
        }

        /// <summary>Checks that the database the report's tables log on to can be reached.</summary>
        public void VerifyDatabase()
        {
            ConnectionInfo info = Database.ConnectionInfo;
            if (info == null || !ReportData.IsSqlServer(info))
                return;
            using (var connection = ReportData.Connect(info))
                connection.Open();
        }

        public void Close()
        {
            Reset();
            FileName = null;
        }

        public void ExportToDisk(ExportFormatType formatType, string fileName)
        {
            ReportContent content = ReportContent.Of(this);
            PdfWriter.Write(content.Lines(), fileName);
        }

        public void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            ReportContent content = ReportContent.Of(this);
            ReportPrinter.Print(content.Lines(), PrintOptions, nCopies, collated, startPageN, endPageN);
        }
    }

    public class DataDefinition
    {
        internal DataDefinition()
        {
            FormulaFields = new FormulaFieldDefinitions();
            SortFields = new SortFields();
            RecordSelectionFormula = "";
        }

        public string RecordSelectionFormula { get; set; }
        public FormulaFieldDefinitions FormulaFields { get; private set; }
        public SortFields SortFields { get; private set; }
    }

    public abstract class FieldDefinition
    {
        public string Name { get; protected set; }

        /// <summary>The field as a formula names it, e.g. {Calibra.CodOrdClb} or {@res_tit}.</summary>
        public abstract string FormulaName { get; }
    }

    public class FormulaFieldDefinition : FieldDefinition
    {
        internal FormulaFieldDefinition(string name)
        {
            Name = name;
        }

        /// <summary>The formula's text, e.g. 'Work orders'.</summary>
        public string Text { get; set; }

        public override string FormulaName
        {
            get { return "{@" + Name + "}"; }
        }
    }

    public class DatabaseFieldDefinition : FieldDefinition
    {
        internal DatabaseFieldDefinition(string tableName, string name)
        {
            TableName = tableName;
            Name = name;
        }

        public string TableName { get; private set; }

        public override string FormulaName
        {
            get { return "{" + TableName + "." + Name + "}"; }
        }
    }

    /// <summary>The report's formula fields by name; a name not seen before gives a new, empty formula.</summary>
    public class FormulaFieldDefinitions : IEnumerable<FormulaFieldDefinition>
    {
        readonly List<FormulaFieldDefinition> fields = new List<FormulaFieldDefinition>();

        internal FormulaFieldDefinitions()
        {
        }

        public FormulaFieldDefinition this[string fieldName]
        {
            get
            {
                FormulaFieldDefinition field = fields.FirstOrDefault(f => string.Equals(f.Name, fieldName, StringComparison.OrdinalIgnoreCase));
                if (field == null)
                {
                    field = new FormulaFieldDefinition(fieldName);
                    fields.Add(field);
                }
                return field;
            }
        }

        public int Count
        {
            get { return fields.Count; }
        }

        public IEnumerator<FormulaFieldDefinition> GetEnumerator()
        {
            return fields.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class SortField
    {
        internal SortField()
        {
            SortDirection = SortDirection.AscendingOrder;
        }

        public FieldDefinition Field { get; set; }
        public SortDirection SortDirection { get; set; }
    }

    /// <summary>The report's sort fields by position; naming a position past the end adds sort fields up to it.</summary>
    public class SortFields : IEnumerable<SortField>
    {
        readonly List<SortField> fields = new List<SortField>();

        internal SortFields()
        {
        }

        public SortField this[int index]
        {
            get
            {
                if (index < 0)
                    throw new ArgumentOutOfRangeException("index");
                while (fields.Count <= index)
                    fields.Add(new SortField());
                return fields[index];
            }
        }

        public int Count
        {
            get { return fields.Count; }
        }

        public IEnumerator<SortField> GetEnumerator()
        {
            return fields.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class Database : IDisposable
    {
        internal Database()
        {
            Tables = new Tables(this);
        }

        public Tables Tables { get; private set; }

        /// <summary>The connection of the first table given logon info.</summary>
        internal ConnectionInfo ConnectionInfo
        {
            get { return Tables.Select(t => t.ConnectionInfo).FirstOrDefault(c => c != null); }
        }

        public void Dispose()
        {
        }
    }

    /// <summary>The report's tables by position or name; a name not seen before adds that table.</summary>
    public class Tables : IEnumerable<Table>
    {
        readonly Database database;
        readonly List<Table> tables = new List<Table>();

        internal Tables(Database database)
        {
            this.database = database;
        }

        internal void Add(Table table)
        {
            tables.Add(table);
        }

        public Table this[int index]
        {
            get { return tables[index]; }
        }

        public Table this[string tableName]
        {
            get
            {
                Table table = tables.FirstOrDefault(t => string.Equals(t.Name, tableName, StringComparison.OrdinalIgnoreCase));
                if (table == null)
                {
                    table = new Table(tableName);
                    ConnectionInfo info = database.ConnectionInfo;
                    if (info != null)
                        table.ApplyLogOnInfo(new TableLogOnInfo { ConnectionInfo = info });
                    tables.Add(table);
                }
                return table;
            }
        }

        public int Count
        {
            get { return tables.Count; }
        }

        public IEnumerator<Table> GetEnumerator()
        {
            return tables.ToList().GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class Table : IDisposable
    {
        internal Table(string name)
        {
            Name = name;
            Fields = new DatabaseFieldDefinitions(name);
        }

        public string Name { get; private set; }

        internal ConnectionInfo ConnectionInfo { get; private set; }

        public void ApplyLogOnInfo(TableLogOnInfo logOnInfo)
        {
            ConnectionInfo c = logOnInfo.ConnectionInfo;
            ConnectionInfo = c == null ? null : new ConnectionInfo
            {
                ServerName = c.ServerName,
                DatabaseName = c.DatabaseName,
                UserID = c.UserID,
                Password = c.Password,
                IntegratedSecurity = c.IntegratedSecurity
            };
        }

        public DatabaseFieldDefinitions Fields { get; private set; }

        public void Dispose()
        {
        }
    }

    /// <summary>A table's fields by name; a name not seen before adds that field.</summary>
    public class DatabaseFieldDefinitions : IEnumerable<DatabaseFieldDefinition>
    {
        readonly string tableName;
        readonly List<DatabaseFieldDefinition> fields = new List<DatabaseFieldDefinition>();

        internal DatabaseFieldDefinitions(string tableName)
        {
            this.tableName = tableName;
        }

        public DatabaseFieldDefinition this[string fieldName]
        {
            get
            {
                DatabaseFieldDefinition field = fields.FirstOrDefault(f => string.Equals(f.Name, fieldName, StringComparison.OrdinalIgnoreCase));
                if (field == null)
                {
                    field = new DatabaseFieldDefinition(tableName, fieldName);
                    fields.Add(field);
                }
                return field;
            }
        }

        public int Count
        {
            get { return fields.Count; }
        }

        public IEnumerator<DatabaseFieldDefinition> GetEnumerator()
        {
            return fields.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    /// <summary>The report's subreports by position or name; a name not seen before adds that subreport.</summary>
    public class SCRCollection : IEnumerable<ReportDocument>
    {
        readonly List<ReportDocument> reports = new List<ReportDocument>();

        internal SCRCollection()
        {
        }

        public ReportDocument this[int index]
        {
            get { return reports[index]; }
        }

        public ReportDocument this[string subreportName]
        {
            get
            {
                ReportDocument report = reports.FirstOrDefault(r => string.Equals(r.Name, subreportName, StringComparison.OrdinalIgnoreCase));
                if (report == null)
                {
                    report = new ReportDocument(subreportName);
                    reports.Add(report);
                }
                return report;
            }
        }

        public int Count
        {
            get { return reports.Count; }
        }

        public IEnumerator<ReportDocument> GetEnumerator()
        {
            return reports.ToList().GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
    }

    public class PrintOptions
    {
        internal PrintOptions()
        {
            PrinterName = "";
            PrinterDuplex = System.Drawing.Printing.Duplex.Default;
        }

        public string PrinterName { get; set; }
        public PaperSource PaperSource { get; set; }
        public PaperSize PaperSize { get; set; }
        public System.Drawing.Printing.Duplex PrinterDuplex { get; set; }
    }

    public class FormatEngine
    {
        readonly ReportDocument report;

        internal FormatEngine(ReportDocument report)
        {
            this.report = report;
        }

        /// <summary>The number of printed pages of the report's content.</summary>
        public int GetLastPageNumber(ReportPageRequestContext reqContext)
        {
            return ReportPrinter.PageCount(ReportContent.Of(report).Lines());
        }
    }
}

// Stand-in for the Crystal Reports runtime: what a report shows, as plain content instead of a layout. The content is
// the report's name, its record selection formula, its formula fields, sort fields and subreports, and the rows of the
// table that the selection formula names, read through the logon info the program applied to the report (SQL Server
// only). The viewer shows it, ExportToDisk writes it to a PDF, PrintToPrinter prints it.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    /// <summary>
    /// In this stub a report's content is its definition and the raw rows of one table as plain
    /// text, unlike Crystal Reports, which formats the report's sections, fields and groups into
    /// pages.
    /// </summary>
    internal class ReportContent
    {
        const int MaxTextColumns = 12;

        public List<string> Header = new List<string>();
        public DataTable Rows;
        public string RowsNote = "";

        public static ReportContent Of(ReportDocument report)
        {
            var content = new ReportContent();
            List<string> h = content.Header;
            h.Add("Report: " + (report.Name ?? ""));
            if (!string.IsNullOrEmpty(report.FileName))
                h.Add("File: " + report.FileName);
            h.Add("Record selection formula: " + report.RecordSelectionFormula);
            Describe(report, h, "");
            foreach (ReportDocument sub in report.Subreports)
            {
                h.Add("Subreport " + sub.Name + ":");
                if (!string.IsNullOrEmpty(sub.RecordSelectionFormula))
                    h.Add("  Record selection formula: " + sub.RecordSelectionFormula);
                Describe(sub, h, "  ");
            }

            try
            {
                content.Rows = ReportData.Read(report, out content.RowsNote);
            }
            catch (Exception ex)
            {
                content.Rows = null;
                content.RowsNote = "Rows not read: " + ex.Message;
            }
            return content;
        }

        static void Describe(ReportDocument report, List<string> h, string indent)
        {
            if (report.DataDefinition.FormulaFields.Count > 0)
            {
                h.Add(indent + "Formula fields:");
                foreach (FormulaFieldDefinition f in report.DataDefinition.FormulaFields)
                    h.Add(indent + "  " + f.Name + " = " + f.Text);
            }
            if (report.DataDefinition.SortFields.Any(s => s.Field != null))
            {
                h.Add(indent + "Sort fields:");
                foreach (SortField s in report.DataDefinition.SortFields.Where(s => s.Field != null))
                    h.Add(indent + "  " + s.Field.FormulaName + (s.SortDirection == SortDirection.DescendingOrder ? " descending" : " ascending"));
            }
        }

        /// <summary>The whole content as text lines: the header, then the rows as a table of columns.</summary>
        public List<string> Lines()
        {
            var lines = new List<string>(Header);
            lines.Add("");
            lines.Add(RowsNote);
            if (Rows == null || Rows.Columns.Count == 0)
                return lines;

            DataColumn[] columns = Rows.Columns.Cast<DataColumn>().Take(MaxTextColumns).ToArray();
            if (Rows.Columns.Count > columns.Length)
                lines.Add("(first " + columns.Length + " of " + Rows.Columns.Count + " columns)");
            int[] widths = columns.Select(c => Math.Min(30, Math.Max(c.ColumnName.Length,
                Rows.Rows.Cast<DataRow>().Select(r => Cell(r[c]).Length).DefaultIfEmpty(0).Max()))).ToArray();
            lines.Add(Row(columns.Select(c => c.ColumnName), widths));
            lines.Add(Row(widths.Select(w => new string('-', w)), widths));
            foreach (DataRow row in Rows.Rows)
                lines.Add(Row(columns.Select(c => Cell(row[c])), widths));
            return lines;
        }

        internal static string Cell(object value)
        {
            if (value == null || value is DBNull)
                return "";
            if (value is DateTime d)
                return d.TimeOfDay == TimeSpan.Zero ? d.ToString("d", CultureInfo.CurrentCulture) : d.ToString("g", CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture).Replace("\r", " ").Replace("\n", " ");
        }

        static string Row(IEnumerable<string> cells, int[] widths)
        {
            return string.Join("  ", cells.Select((c, i) => (c.Length > widths[i] ? c.Substring(0, widths[i]) : c).PadRight(widths[i]))).TrimEnd();
        }
    }

    /// <summary>Reads the rows a report selects: the first table its selection formula names, filtered by the
    /// formula's AND-terms on that table, ordered by its sort fields on that table.</summary>
    internal static class ReportData
    {
        /// <summary>
        /// Rows are capped at 5000 in this stub, while Crystal Reports reads every record the
        /// selection formula keeps.
        /// </summary>
        const int MaxRows = 5000;

        public static bool IsSqlServer(ConnectionInfo info)
        {
            return !string.IsNullOrEmpty(info.ServerName) && !string.IsNullOrEmpty(info.DatabaseName);
        }

        public static SqlConnection Connect(ConnectionInfo info)
        {
            var builder = new SqlConnectionStringBuilder
            {
                DataSource = info.ServerName,
                InitialCatalog = info.DatabaseName,
                IntegratedSecurity = info.IntegratedSecurity,
                ConnectTimeout = 15
            };
            if (!info.IntegratedSecurity)
            {
                builder.UserID = info.UserID ?? "";
                builder.Password = info.Password ?? "";
            }
            return new SqlConnection(builder.ConnectionString);
        }

        public static DataTable Read(ReportDocument report, out string note)
        {
            string formula = report.RecordSelectionFormula ?? "";
            List<Token> tokens = Tokenize(formula);
            // Only the first table the formula names is read here, with no joins, whereas Crystal
            // Reports reads all the linked tables of the report.
            string table = tokens.Where(t => t.Kind == TokenKind.Field).Select(t => t.Table).FirstOrDefault()
                ?? report.DataDefinition.SortFields.Select(s => s.Field).OfType<DatabaseFieldDefinition>().Select(f => f.TableName).FirstOrDefault();
            if (table == null)
            {
                note = "No table named by the selection formula: no rows.";
                return null;
            }
            ConnectionInfo info = report.Database.ConnectionInfo;
            // Rows are read here only through a logon with both a server name and a database name,
            // over SQL Server, whereas Crystal Reports connects through the database driver the
            // report itself uses.
            if (info == null || !IsSqlServer(info))
            {
                note = "Table " + table + ": no SQL Server logon applied to the report, rows not read.";
                return null;
            }

            var command = new SqlCommand();
            var where = new List<string>();
            var skipped = new List<string>();
            // Terms that can't be turned into T-SQL are left out of the WHERE clause, so more rows
            // can come back than Crystal Reports would give, since it evaluates the whole
            // selection formula.
            foreach (List<Token> term in SplitAnd(tokens))
            {
                string sql = Translate(term, table, command);
                if (sql != null)
                    where.Add("(" + sql + ")");
                else
                    skipped.Add(string.Concat(term.Select(t => t.Text)).Trim());
            }
            var order = report.DataDefinition.SortFields
                .Where(s => s.Field is DatabaseFieldDefinition d && string.Equals(d.TableName, table, StringComparison.OrdinalIgnoreCase))
                .Select(s => Quote(s.Field.Name) + (s.SortDirection == SortDirection.DescendingOrder ? " DESC" : ""))
                .ToList();

            command.CommandText = "SELECT * FROM " + Quote(table)
                + (where.Count > 0 ? " WHERE " + string.Join(" AND ", where) : "")
                + (order.Count > 0 ? " ORDER BY " + string.Join(", ", order) : "");
            var result = new DataTable(table);
            using (SqlConnection connection = Connect(info))
            {
                command.Connection = connection;
                using (var adapter = new SqlDataAdapter(command))
                    adapter.Fill(0, MaxRows, result);
            }
            note = "Table " + table + ": " + result.Rows.Count + (result.Rows.Count == MaxRows ? " rows (the first " + MaxRows + ")" : " rows")
                + (skipped.Count > 0 ? "; terms not applied: " + string.Join(" AND ", skipped) : "");
            return result;
        }

        enum TokenKind { Space, Field, Other, String, Number, Date, Word, Symbol }

        class Token
        {
            public TokenKind Kind;
            public string Text;
            public string Table;
            public string Column;
        }

        static readonly Regex TokenRegex = new Regex(
            @"\G(?:(?<space>\s+)|(?<field>\{(?<t>[A-Za-z_][\w]*)\.(?<c>[A-Za-z_][\w]*)\})|(?<other>\{[^}]*\})" +
            @"|(?<str>'(?:[^']|'')*'|""(?:[^""]|"""")*"")|(?<date>#[^#]*#)|(?<num>\d+(?:\.\d+)?)|(?<word>[A-Za-z_]\w*)" +
            @"|(?<sym><>|<=|>=|[=<>()\[\],])|(?<bad>.))", RegexOptions.Singleline);

        static List<Token> Tokenize(string formula)
        {
            var tokens = new List<Token>();
            foreach (Match m in TokenRegex.Matches(formula))
            {
                var t = new Token { Text = m.Value };
                if (m.Groups["space"].Success) t.Kind = TokenKind.Space;
                else if (m.Groups["field"].Success) { t.Kind = TokenKind.Field; t.Table = m.Groups["t"].Value; t.Column = m.Groups["c"].Value; }
                else if (m.Groups["str"].Success) t.Kind = TokenKind.String;
                else if (m.Groups["date"].Success) t.Kind = TokenKind.Date;
                else if (m.Groups["num"].Success) t.Kind = TokenKind.Number;
                else if (m.Groups["word"].Success) t.Kind = TokenKind.Word;
                else if (m.Groups["sym"].Success) t.Kind = TokenKind.Symbol;
                else t.Kind = TokenKind.Other;
                tokens.Add(t);
            }
            return tokens;
        }

        static bool IsWord(Token t, string word)
        {
            return t.Kind == TokenKind.Word && string.Equals(t.Text, word, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>The formula's terms joined by AND at the outer level (one term when OR joins at that level).</summary>
        static List<List<Token>> SplitAnd(List<Token> tokens)
        {
            var terms = new List<List<Token>>();
            int depth = 0;
            bool outerOr = false;
            foreach (Token t in tokens)
            {
                if (t.Text == "(" || t.Text == "[") depth++;
                else if (t.Text == ")" || t.Text == "]") depth--;
                else if (depth == 0 && IsWord(t, "or")) outerOr = true;
            }
            var current = new List<Token>();
            depth = 0;
            foreach (Token t in tokens)
            {
                if (t.Text == "(" || t.Text == "[") depth++;
                else if (t.Text == ")" || t.Text == "]") depth--;
                if (!outerOr && depth == 0 && IsWord(t, "and"))
                {
                    terms.Add(current);
                    current = new List<Token>();
                    continue;
                }
                current.Add(t);
            }
            terms.Add(current);
            return terms.Where(term => term.Any(t => t.Kind != TokenKind.Space)).ToList();
        }

        /// <summary>T-SQL for one term, its values as parameters of the command; null when the term names another
        /// table or holds what is not translated here.</summary>
        static string Translate(List<Token> term, string table, SqlCommand command)
        {
            var sql = new StringBuilder();
            var list = term.Where(t => t.Kind != TokenKind.Space).ToList();
            int parameterStart = command.Parameters.Count;
            bool afterLike = false;
            for (int i = 0; i < list.Count; i++)
            {
                Token t = list[i];
                string part;
                switch (t.Kind)
                {
                    case TokenKind.Field:
                        if (!string.Equals(t.Table, table, StringComparison.OrdinalIgnoreCase))
                            return Drop(command, parameterStart);
                        part = Quote(t.Column);
                        break;
                    case TokenKind.String:
                        string text = t.Text.Substring(1, t.Text.Length - 2).Replace(t.Text.Substring(0, 1) + t.Text.Substring(0, 1), t.Text.Substring(0, 1));
                        if (afterLike)
                            text = text.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]").Replace('*', '%').Replace('?', '_');
                        part = Parameter(command, text);
                        break;
                    case TokenKind.Number:
                        part = Parameter(command, decimal.Parse(t.Text, CultureInfo.InvariantCulture));
                        break;
                    case TokenKind.Date:
                        DateTime date;
                        string d = t.Text.Trim('#').Trim();
                        if (!DateTime.TryParseExact(d, new[] { "MM-dd-yyyy HH:mm:ss", "MM-dd-yyyy", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd" },
                                CultureInfo.InvariantCulture, DateTimeStyles.None, out date))
                            return Drop(command, parameterStart);
                        part = Parameter(command, date);
                        break;
                    case TokenKind.Word:
                        string w = t.Text.ToLowerInvariant();
                        if (w == "and" || w == "or" || w == "not" || w == "like" || w == "in")
                            part = w.ToUpperInvariant();
                        else if (w == "true" || w == "false")
                            part = w == "true" ? "1" : "0";
                        else if (w == "isnull" && i + 3 < list.Count && list[i + 1].Text == "(" && list[i + 2].Kind == TokenKind.Field && list[i + 3].Text == ")")
                        {
                            if (!string.Equals(list[i + 2].Table, table, StringComparison.OrdinalIgnoreCase))
                                return Drop(command, parameterStart);
                            part = "(" + Quote(list[i + 2].Column) + " IS NULL)";
                            i += 3;
                        }
                        else
                            return Drop(command, parameterStart);
                        break;
                    case TokenKind.Symbol:
                        part = t.Text == "[" ? "(" : t.Text == "]" ? ")" : t.Text;
                        break;
                    default:
                        return Drop(command, parameterStart);
                }
                afterLike = IsWord(t, "like");
                sql.Append(part).Append(' ');
            }
            return sql.ToString().Trim();
        }

        static string Drop(SqlCommand command, int parameterStart)
        {
            while (command.Parameters.Count > parameterStart)
                command.Parameters.RemoveAt(command.Parameters.Count - 1);
            return null;
        }

        static string Parameter(SqlCommand command, object value)
        {
            string name = "@p" + command.Parameters.Count;
            command.Parameters.AddWithValue(name, value);
            return name;
        }

        static string Quote(string name)
        {
            return "[" + name.Replace("]", "]]") + "]";
        }
    }

    /// <summary>Writes text lines as a plain PDF (Courier, A4 pages).</summary>
    internal static class PdfWriter
    {
        public const int LinesPerPage = 64;

        /// <summary>
        /// This export writes the text lines in Courier, 64 to an A4 page, unlike the Crystal
        /// Reports PDF export, which lays out the formatted report.
        /// </summary>
        public static void Write(List<string> lines, string fileName)
        {
            var pages = ReportPrinter.Pages(lines);
            var objects = new List<string>();
            // 1 catalog, 2 pages, 3 font, then per page: page object and its content stream.
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>");
            objects.Add("<< /Type /Pages /Kids [" + string.Join(" ", pages.Select((p, i) => (4 + 2 * i) + " 0 R")) + "] /Count " + pages.Count + " >>");
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Courier /Encoding /WinAnsiEncoding >>");
            for (int i = 0; i < pages.Count; i++)
            {
                var stream = new StringBuilder("BT /F1 8 Tf 10 TL 30 810 Td\n");
                foreach (string line in pages[i])
                    stream.Append('(').Append(Escape(line)).Append(") Tj T*\n");
                stream.Append("ET");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + 2 * i) + " 0 R >>");
                objects.Add("<< /Length " + stream.Length + " >>\nstream\n" + stream + "\nendstream");
            }

            Encoding latin1 = Encoding.GetEncoding("iso-8859-1");
            using (var output = new MemoryStream())
            {
                var offsets = new List<long>();
                Action<string> put = s => { byte[] b = latin1.GetBytes(s); output.Write(b, 0, b.Length); };
                put("%PDF-1.4\n");
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(output.Position);
                    put((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
                }
                long xref = output.Position;
                put("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long offset in offsets)
                    put(offset.ToString("0000000000") + " 00000 n \n");
                put("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                File.WriteAllBytes(fileName, output.ToArray());
            }
        }

        static string Escape(string line)
        {
            var sb = new StringBuilder();
            foreach (char c in line)
            {
                if (c == '\\' || c == '(' || c == ')')
                    sb.Append('\\').Append(c);
                else
                    sb.Append(c < 256 ? c : '?');
            }
            return sb.ToString();
        }
    }

    /// <summary>Prints text lines on the printer the report's PrintOptions name.</summary>
    internal static class ReportPrinter
    {
        public static List<List<string>> Pages(List<string> lines)
        {
            var pages = new List<List<string>>();
            for (int i = 0; i < lines.Count; i += PdfWriter.LinesPerPage)
                pages.Add(lines.Skip(i).Take(PdfWriter.LinesPerPage).ToList());
            if (pages.Count == 0)
                pages.Add(new List<string>());
            return pages;
        }

        public static int PageCount(List<string> lines)
        {
            return Pages(lines).Count;
        }

        /// <summary>
        /// Printing here draws the same text lines, 64 to a page, instead of the formatted report
        /// pages Crystal Reports prints. As there, a start and end page of 0 mean the first and the
        /// last page.
        /// </summary>
        public static void Print(List<string> lines, PrintOptions options, int copies, bool collated, int startPage, int endPage)
        {
            List<List<string>> pages = Pages(lines);
            int first = startPage > 0 ? startPage : 1;
            int last = endPage > 0 ? Math.Min(endPage, pages.Count) : pages.Count;
            using (var document = new PrintDocument())
            using (var font = new Font(FontFamily.GenericMonospace, 8f))
            {
                if (!string.IsNullOrEmpty(options.PrinterName))
                    document.PrinterSettings.PrinterName = options.PrinterName;
                document.PrinterSettings.Copies = (short)Math.Max(1, copies);
                document.PrinterSettings.Collate = collated;
                document.PrinterSettings.Duplex = options.PrinterDuplex;
                foreach (System.Drawing.Printing.PaperSize size in document.PrinterSettings.PaperSizes)
                    if (size.RawKind == (int)options.PaperSize && options.PaperSize != Shared.PaperSize.DefaultPaperSize)
                        document.DefaultPageSettings.PaperSize = size;
                foreach (System.Drawing.Printing.PaperSource source in document.PrinterSettings.PaperSources)
                    if (source.RawKind == (int)options.PaperSource)
                        document.DefaultPageSettings.PaperSource = source;
                int page = first;
                document.PrintPage += (sender, e) =>
                {
                    float y = e.MarginBounds.Top;
                    foreach (string line in pages[page - 1])
                    {
                        e.Graphics.DrawString(line, font, Brushes.Black, e.MarginBounds.Left, y);
                        y += font.GetHeight(e.Graphics);
                    }
                    page++;
                    e.HasMorePages = page <= last;
                };
                if (first <= last)
                    document.Print();
            }
        }
    }
}

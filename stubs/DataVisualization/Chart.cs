// Stand-in for the .NET Framework chart control (System.Windows.Forms.DataVisualization.Charting), because Mono's is
// unimplemented (its Chart throws NotImplementedException in BeginInit/EndInit). This file: the Chart control. It holds
// chart areas, legends, titles and series, and draws a simple chart of them: titles on top, the legend docked at the
// bottom, then each area with its column series (side by side per category, on a value axis from zero) or its pie.
// Only the members Mww5G's forms use; written from those callers.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public class Chart : Control, ISupportInitialize
    {
        /// <summary>
        /// Series and points without a colour of their own take one from this fixed list of twelve
        /// by their index, starting again after the twelfth; the library's chart instead takes them
        /// from the named palette chosen in its Palette property.
        /// </summary>
        static readonly Color[] Palette =
        {
            Color.FromArgb(65, 105, 225), Color.FromArgb(255, 140, 0), Color.FromArgb(46, 139, 87),
            Color.FromArgb(220, 20, 60), Color.FromArgb(147, 112, 219), Color.FromArgb(0, 191, 255),
            Color.FromArgb(218, 165, 32), Color.FromArgb(199, 21, 133), Color.FromArgb(128, 128, 0),
            Color.FromArgb(112, 128, 144), Color.FromArgb(244, 164, 96), Color.FromArgb(0, 128, 128)
        };

        bool initializing;

        public Chart()
        {
            ChartAreas = new ChartAreaCollection(this);
            Legends = new LegendCollection(this);
            Series = new SeriesCollection(this);
            Titles = new TitleCollection(this);
            BackColor = Color.White;
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
        }

        public ChartAreaCollection ChartAreas { get; }
        public LegendCollection Legends { get; }
        public SeriesCollection Series { get; }
        public TitleCollection Titles { get; }

        public void BeginInit()
        {
            initializing = true;
        }

        public void EndInit()
        {
            initializing = false;
            Invalidate();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (initializing)
                return;
            var g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var rect = Rectangle.Inflate(ClientRectangle, -4, -4);

            foreach (var title in Titles)
            {
                if (title.Text.Length == 0)
                    continue;
                var font = title.Font ?? Font;
                var size = g.MeasureString(title.Text, font, rect.Width);
                var titleRect = new RectangleF(rect.X, rect.Y, rect.Width, size.Height);
                using (var brush = new SolidBrush(ForeColor))
                using (var format = new StringFormat { Alignment = StringAlignment.Center })
                    g.DrawString(title.Text, font, brush, titleRect, format);
                rect = Rectangle.FromLTRB(rect.Left, rect.Top + (int)Math.Ceiling(size.Height) + 2, rect.Right, rect.Bottom);
            }

            // Each legend takes a band at the bottom of the space the titles leave, whatever its
            // Docking says; the library's chart places each legend by its Docking (top, bottom,
            // left or right).
            foreach (var legend in Legends)
                rect = DrawLegend(g, legend, rect);

            if (ChartAreas.Count == 0 || rect.Width < 10 || rect.Height < 10)
                return;
            int areaHeight = rect.Height / ChartAreas.Count;
            for (int i = 0; i < ChartAreas.Count; i++)
            {
                var area = ChartAreas[i];
                var areaRect = new Rectangle(rect.X, rect.Y + i * areaHeight, rect.Width, areaHeight);
                var series = Series.Where(s => AreaOf(s) == area).ToList();
                var pie = series.FirstOrDefault(s => s.ChartType == SeriesChartType.Pie);
                if (pie != null)
                    DrawPie(g, pie, areaRect);
                else if (series.Count > 0)
                    DrawColumns(g, area, series, areaRect);
            }
        }

        ChartArea AreaOf(Series series)
        {
            return ChartAreas.FindByName(series.ChartArea) ?? ChartAreas.FirstOrDefault();
        }

        Legend LegendOf(Series series)
        {
            return Legends.FindByName(series.Legend) ?? Legends.FirstOrDefault();
        }

        static Color ColorOf(DataPoint point, int index)
        {
            return point.Color.IsEmpty ? Palette[index % Palette.Length] : point.Color;
        }

        Color ColorOf(Series series)
        {
            int index = Series.IndexOf(series);
            return Palette[Math.Max(index, 0) % Palette.Length];
        }

        /// <summary>Entries of a legend: a pie's points, or the other series by name.</summary>
        List<KeyValuePair<string, Color>> LegendItems(Legend legend)
        {
            var items = new List<KeyValuePair<string, Color>>();
            foreach (var series in Series.Where(s => LegendOf(s) == legend))
            {
                if (series.ChartType == SeriesChartType.Pie)
                {
                    for (int i = 0; i < series.Points.Count; i++)
                    {
                        var point = series.Points[i];
                        string text = point.LegendText.Length > 0 ? point.LegendText : point.XLabel.Length > 0 ? point.XLabel : point.YValue.ToString("#,##0.##");
                        items.Add(new KeyValuePair<string, Color>(text, ColorOf(point, i)));
                    }
                }
                else
                    items.Add(new KeyValuePair<string, Color>(series.LegendText.Length > 0 ? series.LegendText : series.Name, ColorOf(series)));
            }
            return items;
        }

        /// <summary>Draws the legend's entries in centred rows at the bottom of the rectangle; returns what is left above.</summary>
        Rectangle DrawLegend(Graphics g, Legend legend, Rectangle rect)
        {
            var items = LegendItems(legend);
            if (items.Count == 0)
                return rect;
            var font = legend.Font ?? Font;
            int lineHeight = (int)Math.Ceiling(font.GetHeight(g)) + 2;
            int swatch = lineHeight - 4;
            // Entries are spaced one line height apart. ItemColumnSpacing, TextWrapThreshold and
            // IsTextAutoFit are never read here, while the library's chart uses them to space,
            // wrap and shrink legend text.
            int gap = lineHeight;

            // Lay the entries out in rows that fit the width.
            var rows = new List<List<KeyValuePair<string, Color>>>();
            var rowWidths = new List<int>();
            var row = new List<KeyValuePair<string, Color>>();
            int width = 0;
            foreach (var item in items)
            {
                int itemWidth = swatch + 4 + (int)Math.Ceiling(g.MeasureString(item.Key, font).Width);
                int needed = row.Count == 0 ? itemWidth : width + gap + itemWidth;
                if (row.Count > 0 && needed > rect.Width)
                {
                    rows.Add(row); rowWidths.Add(width);
                    row = new List<KeyValuePair<string, Color>>();
                    needed = itemWidth;
                }
                row.Add(item);
                width = needed;
            }
            rows.Add(row); rowWidths.Add(width);

            int maxRows = Math.Max(1, (int)(rect.Height * legend.MaximumAutoSize / 100f) / lineHeight);
            int shown = Math.Min(rows.Count, maxRows);
            int top = rect.Bottom - shown * lineHeight;
            using (var textBrush = new SolidBrush(ForeColor))
            {
                for (int r = 0; r < shown; r++)
                {
                    int x = legend.Alignment == StringAlignment.Center ? rect.X + (rect.Width - rowWidths[r]) / 2
                        : legend.Alignment == StringAlignment.Far ? rect.Right - rowWidths[r] : rect.X;
                    int y = top + r * lineHeight;
                    foreach (var item in rows[r])
                    {
                        using (var brush = new SolidBrush(item.Value))
                            g.FillRectangle(brush, x, y + 2, swatch, swatch);
                        g.DrawString(item.Key, font, textBrush, x + swatch + 4, y + 1);
                        x += swatch + 4 + (int)Math.Ceiling(g.MeasureString(item.Key, font).Width) + gap;
                    }
                }
            }
            return Rectangle.FromLTRB(rect.Left, rect.Top, rect.Right, top - 4);
        }

        /// <summary>A pie of the series' points, each slice its share of the total; labels outside when PieLabelStyle=Outside.</summary>
        void DrawPie(Graphics g, Series series, Rectangle rect)
        {
            double total = series.Points.Sum(p => Math.Max(p.YValue, 0));
            if (total <= 0)
                return;
            var font = series.Font ?? Font;
            bool outside = string.Equals(series["PieLabelStyle"], "Outside", StringComparison.OrdinalIgnoreCase);
            float labelHeight = font.GetHeight(g);
            float labelWidth = series.Points.Select(p => g.MeasureString(p.Label, font).Width).DefaultIfEmpty(0).Max();
            float diameter = outside
                ? Math.Min(rect.Width - 2 * (labelWidth + 12), rect.Height - 2 * (labelHeight + 12))
                : Math.Min(rect.Width, rect.Height) - 8;
            if (diameter < 10)
                diameter = Math.Min(rect.Width, rect.Height) - 8;
            if (diameter < 4)
                return;
            float radius = diameter / 2;
            var center = new PointF(rect.X + rect.Width / 2f, rect.Y + rect.Height / 2f);
            var pieRect = new RectangleF(center.X - radius, center.Y - radius, diameter, diameter);

            Color lineColor = Color.Black;
            if (series["PieLineColor"].Length > 0)
            {
                var named = Color.FromName(series["PieLineColor"]);
                if (named.IsKnownColor)
                    lineColor = named;
            }

            float start = -90f;
            using (var textBrush = new SolidBrush(ForeColor))
            using (var separator = new Pen(Color.White, 1))
            using (var connector = new Pen(lineColor, 1))
            {
                for (int i = 0; i < series.Points.Count; i++)
                {
                    var point = series.Points[i];
                    float sweep = (float)(Math.Max(point.YValue, 0) / total * 360.0);
                    if (sweep <= 0)
                        continue;
                    using (var brush = new SolidBrush(ColorOf(point, i)))
                        g.FillPie(brush, pieRect.X, pieRect.Y, pieRect.Width, pieRect.Height, start, sweep);
                    if (sweep < 360f)
                        g.DrawPie(separator, pieRect.X, pieRect.Y, pieRect.Width, pieRect.Height, start, sweep);
                    if (point.Label.Length > 0)
                    {
                        double middle = (start + sweep / 2) * Math.PI / 180.0;
                        var size = g.MeasureString(point.Label, font);
                        float cos = (float)Math.Cos(middle), sin = (float)Math.Sin(middle);
                        PointF at;
                        if (outside)
                        {
                            var edge = new PointF(center.X + radius * cos, center.Y + radius * sin);
                            var end = new PointF(center.X + (radius + 10) * cos, center.Y + (radius + 10) * sin);
                            g.DrawLine(connector, edge, end);
                            at = new PointF(cos >= 0 ? end.X + 2 : end.X - 2 - size.Width, end.Y - size.Height / 2);
                        }
                        else
                            at = new PointF(center.X + radius * 0.6f * cos - size.Width / 2, center.Y + radius * 0.6f * sin - size.Height / 2);
                        g.DrawString(point.Label, font, textBrush, at);
                    }
                    start += sweep;
                }
            }
        }

        /// <summary>Column series side by side per category (point index), labelled by the X values they were added with.</summary>
        void DrawColumns(Graphics g, ChartArea area, List<Series> series, Rectangle rect)
        {
            var columns = series.Where(s => s.ChartType == SeriesChartType.Column).ToList();
            int categories = columns.Select(s => s.Points.Count).DefaultIfEmpty(0).Max();
            var values = columns.SelectMany(s => s.Points).Select(p => p.YValue).ToList();
            double min = Math.Min(0, values.DefaultIfEmpty(0).Min());
            double max = Math.Max(0, values.DefaultIfEmpty(0).Max());
            if (max <= min)
                max = min + 1;

            // A round step giving about five intervals.
            double raw = (max - min) / 5;
            double magnitude = Math.Pow(10, Math.Floor(Math.Log10(raw)));
            double step = new[] { 1, 2, 5, 10 }.Select(f => f * magnitude).First(s => s >= raw);
            min = Math.Floor(min / step) * step;
            max = Math.Ceiling(max / step) * step;

            // Tick and category labels always use the control's Font and a fixed number format.
            // The library's axes take their own font and format from each axis's LabelStyle.
            var font = Font;
            float textHeight = font.GetHeight(g);
            var tickLabels = new List<KeyValuePair<double, string>>();
            for (double v = min; v <= max + step / 2; v += step)
                tickLabels.Add(new KeyValuePair<double, string>(v, v.ToString("#,##0.##")));
            float yLabelWidth = tickLabels.Max(t => g.MeasureString(t.Value, font).Width);

            var xLabels = new string[categories];
            for (int i = 0; i < categories; i++)
                xLabels[i] = columns.Where(s => i < s.Points.Count).Select(s => s.Points[i].XLabel).FirstOrDefault(l => l.Length > 0) ?? "";
            float xLabelWidth = xLabels.Select(l => g.MeasureString(l, font).Width).DefaultIfEmpty(0).Max();

            float left = rect.X + yLabelWidth + 8;
            float plotWidth = rect.Right - 4 - left;
            float categoryWidth = categories > 0 ? plotWidth / categories : plotWidth;
            bool rotate = xLabelWidth > categoryWidth - 2;
            float bottomSpace = (rotate ? xLabelWidth : textHeight) + 6;
            float top = rect.Y + textHeight / 2;
            float bottom = rect.Bottom - bottomSpace;
            if (plotWidth < 10 || bottom - top < 10)
                return;
            Func<double, float> yOf = v => (float)(bottom - (v - min) / (max - min) * (bottom - top));

            using (var textBrush = new SolidBrush(ForeColor))
            using (var gridPen = new Pen(area.AxisY.MajorGrid.LineColor))
            using (var yTickPen = new Pen(area.AxisY.MajorTickMark.LineColor))
            using (var xTickPen = new Pen(area.AxisX.MajorTickMark.LineColor))
            using (var xAxisPen = new Pen(area.AxisX.LineColor))
            using (var yAxisPen = new Pen(area.AxisY.LineColor))
            using (var right = new StringFormat { Alignment = StringAlignment.Far })
            {
                foreach (var tick in tickLabels)
                {
                    float y = yOf(tick.Key);
                    g.DrawLine(gridPen, left, y, left + plotWidth, y);
                    g.DrawLine(yTickPen, left - 4, y, left, y);
                    g.DrawString(tick.Value, font, textBrush, new RectangleF(rect.X, y - textHeight / 2, yLabelWidth + 2, textHeight + 2), right);
                }

                float groupWidth = categoryWidth * 0.8f;
                float columnWidth = columns.Count > 0 ? groupWidth / columns.Count : groupWidth;
                float zero = yOf(0);
                for (int s = 0; s < columns.Count; s++)
                {
                    using (var brush = new SolidBrush(ColorOf(columns[s])))
                    {
                        for (int i = 0; i < columns[s].Points.Count; i++)
                        {
                            var point = columns[s].Points[i];
                            float x = left + i * categoryWidth + (categoryWidth - groupWidth) / 2 + s * columnWidth;
                            float y = yOf(point.YValue);
                            var bar = RectangleF.FromLTRB(x, Math.Min(y, zero), x + columnWidth, Math.Max(y, zero));
                            if (point.Color.IsEmpty)
                                g.FillRectangle(brush, bar);
                            else
                                using (var own = new SolidBrush(point.Color))
                                    g.FillRectangle(own, bar);
                            if (point.Label.Length > 0)
                            {
                                var size = g.MeasureString(point.Label, columns[s].Font ?? font);
                                g.DrawString(point.Label, columns[s].Font ?? font, textBrush, x + (columnWidth - size.Width) / 2, bar.Top - size.Height);
                            }
                        }
                    }
                }

                g.DrawLine(yAxisPen, left, top, left, bottom);
                g.DrawLine(xAxisPen, left, zero, left + plotWidth, zero);
                for (int i = 0; i < categories; i++)
                {
                    float center = left + (i + 0.5f) * categoryWidth;
                    g.DrawLine(xTickPen, center, bottom, center, bottom + 4);
                    if (xLabels[i].Length == 0)
                        continue;
                    var size = g.MeasureString(xLabels[i], font);
                    if (rotate)
                    {
                        var state = g.Save();
                        g.TranslateTransform(center - size.Height / 2, bottom + 6 + size.Width);
                        g.RotateTransform(-90);
                        g.DrawString(xLabels[i], font, textBrush, 0, 0);
                        g.Restore(state);
                    }
                    else
                        g.DrawString(xLabels[i], font, textBrush, center - size.Width / 2, bottom + 5);
                }
            }
        }
    }
}

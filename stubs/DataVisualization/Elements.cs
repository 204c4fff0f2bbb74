// Stand-in for the .NET Framework chart control (System.Windows.Forms.DataVisualization.Charting), because Mono's is
// unimplemented (its Chart throws NotImplementedException). This file: the elements a Chart holds (chart areas with
// their axes, legends, titles, series and their data points), with only the members Mww5G's forms use. Written from
// those callers (form designers and dashboard code).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    public enum SeriesChartType
    {
        Column,
        Pie
    }

    /// <summary>Where a legend is placed in the chart.</summary>
    public enum Docking
    {
        Bottom
    }

    /// <summary>Grid lines or tick marks of an axis.</summary>
    public class Grid
    {
        public Color LineColor { get; set; } = Color.Black;
    }

    public class TickMark : Grid
    {
    }

    public class Axis
    {
        public Color LineColor { get; set; } = Color.Black;
        public Grid MajorGrid { get; } = new Grid();
        public Grid MinorGrid { get; } = new Grid();
        public TickMark MajorTickMark { get; } = new TickMark();
        public TickMark MinorTickMark { get; } = new TickMark();
    }

    public class ChartArea3DStyle
    {
        public int Inclination { get; set; }
    }

    /// <summary>A plotting area; series name it by its Name (or take the chart's first area).</summary>
    public class ChartArea
    {
        internal Chart Chart;

        public string Name { get; set; } = "";
        public Axis AxisX { get; } = new Axis();
        public Axis AxisX2 { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public Axis AxisY2 { get; } = new Axis();
        public ChartArea3DStyle Area3DStyle { get; } = new ChartArea3DStyle();

        /// <summary>The scale is worked out from the points at each paint: this only repaints.</summary>
        public void RecalculateAxesScale()
        {
            Chart?.Invalidate();
        }
    }

    /// <summary>The list of series (or, for a pie, of points) drawn with their colours, docked in the chart.</summary>
    public class Legend
    {
        public string Name { get; set; } = "";
        public StringAlignment Alignment { get; set; } = StringAlignment.Near;
        public Docking Docking { get; set; } = Docking.Bottom;
        public Font Font { get; set; }
        public Font TitleFont { get; set; }
        public bool IsTextAutoFit { get; set; } = true;
        public bool IsDockedInsideChartArea { get; set; } = true;
        public int ItemColumnSpacing { get; set; } = 50;
        /// <summary>Largest share of the chart's height (percent) the legend may take.</summary>
        public float MaximumAutoSize { get; set; } = 50f;
        public int TextWrapThreshold { get; set; } = 25;
    }

    public class Title
    {
        internal Chart Chart;
        string text = "";
        Font font;

        public string Text
        {
            get { return text; }
            set { text = value ?? ""; Chart?.Invalidate(); }
        }

        public Font Font
        {
            get { return font; }
            set { font = value; Chart?.Invalidate(); }
        }
    }

    /// <summary>One value of a series: its Y value, the X label it was added with, its label, legend text and colour.</summary>
    public class DataPoint
    {
        internal Series Series;
        internal string XLabel = "";
        double y;
        string label = "";
        string legendText = "";
        Color color = Color.Empty;

        internal double YValue => y;

        public void SetValueY(object y)
        {
            this.y = Convert.ToDouble(y);
            Changed();
        }

        public string Label
        {
            get { return label; }
            set { label = value ?? ""; Changed(); }
        }

        public string LegendText
        {
            get { return legendText; }
            set { legendText = value ?? ""; Changed(); }
        }

        public Color Color
        {
            get { return color; }
            set { color = value; Changed(); }
        }

        void Changed()
        {
            Series?.Chart?.Invalidate();
        }
    }

    /// <summary>A named list of points drawn as columns or as a pie in its chart area, listed in its legend.</summary>
    public class Series
    {
        internal Chart Chart;
        readonly Dictionary<string, string> custom = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        SeriesChartType chartType = SeriesChartType.Column;
        string legendText = "";

        public Series()
        {
            Points = new DataPointCollection(this);
        }

        public string Name { get; set; } = "";
        public string ChartArea { get; set; } = "";
        public string Legend { get; set; } = "";
        public Font Font { get; set; }
        public DataPointCollection Points { get; }

        public SeriesChartType ChartType
        {
            get { return chartType; }
            set { chartType = value; Chart?.Invalidate(); }
        }

        public string LegendText
        {
            get { return legendText; }
            set { legendText = value ?? ""; Chart?.Invalidate(); }
        }

        /// <summary>The custom properties as "Name=Value, Name=Value" (the same set the indexer reads and writes).</summary>
        public string CustomProperties
        {
            get { return string.Join(", ", custom.Select(p => p.Key + "=" + p.Value)); }
            set
            {
                custom.Clear();
                foreach (var part in (value ?? "").Split(','))
                {
                    int eq = part.IndexOf('=');
                    if (eq > 0)
                        custom[part.Substring(0, eq).Trim()] = part.Substring(eq + 1).Trim();
                }
                Chart?.Invalidate();
            }
        }

        /// <summary>One custom property by name ("" when not set).</summary>
        public string this[string name]
        {
            get { return custom.TryGetValue(name, out var v) ? v : ""; }
            set { custom[name] = value ?? ""; Chart?.Invalidate(); }
        }
    }
}

// Stand-in for the .NET Framework chart control (System.Windows.Forms.DataVisualization.Charting), because Mono's is
// unimplemented. This file: the chart's collections (areas, legends, titles, series) and a series' points, with only
// the members Mww5G's forms call. Any change repaints the chart. Written from those callers.
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace System.Windows.Forms.DataVisualization.Charting
{
    /// <summary>Items of a chart found by name; a name may stand once only.</summary>
    public abstract class ChartNamedElementCollection<T> : Collection<T> where T : class
    {
        internal readonly Chart Chart;

        internal ChartNamedElementCollection(Chart chart)
        {
            Chart = chart;
        }

        internal abstract string NameOf(T item);
        internal virtual void Attach(T item, Chart chart) { }

        public T this[string name]
        {
            get
            {
                var item = this.FirstOrDefault(x => NameOf(x) == name);
                if (item == null)
                    throw new ArgumentException("A chart element with the name '" + name + "' could not be found in the " + GetType().Name + ".");
                return item;
            }
        }

        internal T FindByName(string name)
        {
            return string.IsNullOrEmpty(name) ? null : this.FirstOrDefault(x => NameOf(x) == name);
        }

        protected override void InsertItem(int index, T item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            string name = NameOf(item);
            if (!string.IsNullOrEmpty(name) && FindByName(name) != null)
                throw new ArgumentException("A chart element with the name '" + name + "' already exists in the " + GetType().Name + ".");
            base.InsertItem(index, item);
            Attach(item, Chart);
            Chart.Invalidate();
        }

        protected override void SetItem(int index, T item)
        {
            Attach(this[index], null);
            base.SetItem(index, item);
            Attach(item, Chart);
            Chart.Invalidate();
        }

        protected override void RemoveItem(int index)
        {
            Attach(this[index], null);
            base.RemoveItem(index);
            Chart.Invalidate();
        }

        protected override void ClearItems()
        {
            foreach (var item in this)
                Attach(item, null);
            base.ClearItems();
            Chart.Invalidate();
        }
    }

    public class ChartAreaCollection : ChartNamedElementCollection<ChartArea>
    {
        internal ChartAreaCollection(Chart chart) : base(chart) { }
        internal override string NameOf(ChartArea item) => item.Name;
        internal override void Attach(ChartArea item, Chart chart) => item.Chart = chart;
    }

    public class LegendCollection : ChartNamedElementCollection<Legend>
    {
        internal LegendCollection(Chart chart) : base(chart) { }
        /// <summary>
        /// Legends get no link to the chart, so changing a legend's properties after adding it does
        /// not repaint here; the library's chart repaints when its elements change.
        /// </summary>
        internal override string NameOf(Legend item) => item.Name;
    }

    public class SeriesCollection : ChartNamedElementCollection<Series>
    {
        internal SeriesCollection(Chart chart) : base(chart) { }
        internal override string NameOf(Series item) => item.Name;
        internal override void Attach(Series item, Chart chart) => item.Chart = chart;

        /// <summary>Adds a new column series of that name and returns it.</summary>
        public Series Add(string name)
        {
            var series = new Series { Name = name };
            Add(series);
            return series;
        }
    }

    public class TitleCollection : Collection<Title>
    {
        readonly Chart chart;

        internal TitleCollection(Chart chart)
        {
            this.chart = chart;
        }

        /// <summary>Adds a title with that text and returns it.</summary>
        public Title Add(string text)
        {
            var title = new Title { Text = text };
            Add(title);
            return title;
        }

        protected override void InsertItem(int index, Title item)
        {
            base.InsertItem(index, item);
            item.Chart = chart;
            chart.Invalidate();
        }

        protected override void SetItem(int index, Title item)
        {
            this[index].Chart = null;
            base.SetItem(index, item);
            item.Chart = chart;
            chart.Invalidate();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Chart = null;
            base.RemoveItem(index);
            chart.Invalidate();
        }

        protected override void ClearItems()
        {
            foreach (var item in this)
                item.Chart = null;
            base.ClearItems();
            chart.Invalidate();
        }
    }

    /// <summary>The points of one series, in the order added.</summary>
    public class DataPointCollection : Collection<DataPoint>
    {
        readonly Series series;

        internal DataPointCollection(Series series)
        {
            this.series = series;
        }

        /// <summary>Adds a point with that Y value (the first one given) and returns it.</summary>
        public DataPoint Add(params double[] y)
        {
            var point = new DataPoint();
            // Only the first Y value is kept and any others are dropped, whereas the library's
            // DataPoint keeps them all in YValues.
            if (y != null && y.Length > 0)
                point.SetValueY(y[0]);
            Add(point);
            return point;
        }

        /// <summary>Adds a point with that Y value; returns its index.</summary>
        public int AddY(object yValue)
        {
            Add(Convert.ToDouble(yValue));
            return Count - 1;
        }

        /// <summary>Adds a point labelled by X on the category axis, with that Y value; returns its index.</summary>
        public int AddXY(object xValue, object yValue)
        {
            var point = Add(Convert.ToDouble(yValue));
            // The X value is kept only as text for the category label, and the point is placed by
            // its index. The library's chart keeps a numeric X as the point's XValue and places
            // the point by it.
            point.XLabel = Convert.ToString(xValue) ?? "";
            return Count - 1;
        }

        protected override void InsertItem(int index, DataPoint item)
        {
            base.InsertItem(index, item);
            item.Series = series;
            series.Chart?.Invalidate();
        }

        protected override void SetItem(int index, DataPoint item)
        {
            this[index].Series = null;
            base.SetItem(index, item);
            item.Series = series;
            series.Chart?.Invalidate();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Series = null;
            base.RemoveItem(index);
            series.Chart?.Invalidate();
        }

        protected override void ClearItems()
        {
            foreach (var item in this)
                item.Series = null;
            base.ClearItems();
            series.Chart?.Invalidate();
        }
    }
}

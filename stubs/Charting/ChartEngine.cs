// Stand-in for the charting library: the data, drawing, file and hit-test engine that both of its
// generations (ChartFX.WinForms and SysaVo.ChartFX) share. Written from the suite's callers, not from
// the library; it plots the data it is given with GDI+ and writes real files from it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.IO;

namespace ChartingStandIn
{
    /// <summary>The plot kinds; both public Gallery enums list these names in this order.</summary>
    internal enum Kind { Lines, Bar, Area, Scatter, Pie, Curve, Pareto, Step, Cube, Doughnut, Gantt, Pyramid, Radar, Surface, CurveArea, Contour, Bubble, Candlestick, HiLowClose, OpenHiLowClose }

    internal sealed class SeriesStyle
    {
        public Color Color = Color.Empty;
        public string Text;
        public int Kind = -1;
        public string Marker = "Rect";
        public int MarkerSize = 4;
    }

    /// <summary>A source that fills the engine itself (the data providers).</summary>
    internal interface IEngineSource
    {
        void Fill(ChartEngine engine);
    }

    internal sealed class ChartEngine
    {
        static readonly Color[] Palette = { Color.RoyalBlue, Color.OrangeRed, Color.ForestGreen, Color.Goldenrod, Color.MediumOrchid, Color.Teal, Color.Brown, Color.SlateGray, Color.DeepPink, Color.Olive };

        public readonly List<List<double>> Values = new List<List<double>>();
        /// <summary>One X value per point when the data has them; empty when points are categories.</summary>
        public readonly List<double> XValues = new List<double>();
        public readonly ArrayList SeriesNames = new ArrayList();
        public readonly ArrayList PointLabels = new ArrayList();
        public readonly List<SeriesStyle> Styles = new List<SeriesStyle>();
        public Kind Kind = Kind.Lines;
        public string Title = "", XTitle = "", YTitle = "";
        public bool Legend = true, LegendRight = true, ThreeD, ShowPointLabels, Smooth;
        public double YMin = double.NaN, YMax = double.NaN, YStep = double.NaN, XStep = double.NaN;
        public int Decimals = -1, LabelAngle, FirstLabel, RightGap;
        /// <summary>The distance between axis labels, in X values or in points (0: one label per point), and custom label steps.</summary>
        public double LabelValue;
        public ICollection CustomSteps;
        readonly List<KeyValuePair<GraphicsPath, Point>> hits = new List<KeyValuePair<GraphicsPath, Point>>();

        public int SeriesCount { get { return Values.Count; } }

        /// <summary>The points: as many as the longest series, or as the labels when the points are categories.</summary>
        public int PointCount
        {
            get
            {
                int n = XValues.Count > 0 ? 0 : PointLabels.Count;
                foreach (var s in Values) n = Math.Max(n, s.Count);
                return n;
            }
        }

        public SeriesStyle Style(int series)
        {
            while (Styles.Count <= series) Styles.Add(new SeriesStyle());
            return Styles[series];
        }

        public double Get(int series, int point)
        {
            if (series < 0 || series >= Values.Count || point < 0 || point >= Values[series].Count) return double.NaN;
            return Values[series][point];
        }

        public void Set(int series, int point, double value)
        {
            while (Values.Count <= series) Values.Add(new List<double>());
            var s = Values[series];
            while (s.Count <= point) s.Add(double.NaN);
            s[point] = value;
        }

        public void Clear()
        {
            Values.Clear();
            XValues.Clear();
            PointLabels.Clear();
            SeriesNames.Clear();
        }

        public string SeriesName(int series)
        {
            var st = series < Styles.Count ? Styles[series].Text : null;
            if (!string.IsNullOrEmpty(st)) return st;
            if (series < SeriesNames.Count && SeriesNames[series] != null) return SeriesNames[series].ToString();
            return "Series " + (series + 1);
        }

        public string PointLabel(int point)
        {
            if (point < XValues.Count) return XValues[point].ToString("R", CultureInfo.InvariantCulture);
            if (point < PointLabels.Count && PointLabels[point] != null) return PointLabels[point].ToString();
            return (point + 1).ToString(CultureInfo.InvariantCulture);
        }

        public Color SeriesColor(int series)
        {
            var c = series < Styles.Count ? Styles[series].Color : Color.Empty;
            return c.IsEmpty ? Palette[series % Palette.Length] : c;
        }

        // ---------------------------------------------------------------- data sources

        /// <summary>Loads the data of a data source: a provider, a DataView/DataTable, or a list of lists.</summary>
        public void Load(object source)
        {
            Clear();
            if (source == null) return;
            if (source is IEngineSource) ((IEngineSource)source).Fill(this);
            else if (source is DataTable) LoadTable(((DataTable)source).DefaultView);
            else if (source is DataView) LoadTable((DataView)source);
            else if (source is IEnumerable) LoadLists((IEnumerable)source);
            else throw new ArgumentException("The chart cannot read a data source of type " + source.GetType().FullName + ".");
        }

        /// <summary>Each element is one list: a list of numbers becomes a series, a list of text the point labels.</summary>
        public void LoadLists(IEnumerable lists)
        {
            foreach (var item in lists)
            {
                var list = item as IEnumerable;
                if (list == null || item is string) continue;
                var numbers = new List<double>();
                var texts = new List<string>();
                bool allText = true;
                foreach (var v in list)
                {
                    if (v is string) texts.Add((string)v);
                    else { allText = false; numbers.Add(ToDouble(v)); }
                }
                if (allText && texts.Count > 0)
                {
                    PointLabels.Clear();
                    PointLabels.AddRange(texts);
                }
                else Values.Add(numbers);
            }
        }

        /// <summary>Rows are points; the first text or date column gives the labels, every number column a series.</summary>
        public void LoadTable(DataView view)
        {
            int labelColumn = -1;
            var seriesColumns = new List<int>();
            var columns = view.Table.Columns;
            for (int c = 0; c < columns.Count; c++)
            {
                if (IsNumeric(columns[c].DataType)) seriesColumns.Add(c);
                else if (labelColumn < 0) labelColumn = c;
            }
            foreach (int c in seriesColumns) { SeriesNames.Add(columns[c].ColumnName); Values.Add(new List<double>()); }
            foreach (DataRowView row in view)
            {
                if (labelColumn >= 0) PointLabels.Add(Convert.ToString(row[labelColumn], CultureInfo.CurrentCulture));
                for (int i = 0; i < seriesColumns.Count; i++) Values[i].Add(ToDouble(row[seriesColumns[i]]));
            }
        }

        /// <summary>
        /// Pivots a view: each distinct row heading is a point (an X value when xValues is set), each
        /// distinct column heading a series, the value column the cell.
        /// </summary>
        public void LoadCrosstab(DataView view, int rowColumn, int headerColumn, int valueColumn, bool xValues)
        {
            var points = new Dictionary<string, int>();
            var series = new Dictionary<string, int>();
            foreach (DataRowView row in view)
            {
                object rowKey = rowColumn >= 0 ? row[rowColumn] : "";
                string r = Convert.ToString(rowKey, CultureInfo.InvariantCulture);
                string h = headerColumn >= 0 ? Convert.ToString(row[headerColumn], CultureInfo.CurrentCulture) : "";
                int p, s;
                if (!points.TryGetValue(r, out p))
                {
                    p = points.Count;
                    points.Add(r, p);
                    PointLabels.Add(Convert.ToString(rowKey, CultureInfo.CurrentCulture));
                    if (xValues) XValues.Add(ToDouble(rowKey));
                }
                if (!series.TryGetValue(h, out s))
                {
                    s = series.Count;
                    series.Add(h, s);
                    SeriesNames.Add(h);
                }
                Set(s, p, valueColumn >= 0 ? ToDouble(row[valueColumn]) : double.NaN);
            }
            foreach (var list in Values) while (list.Count < points.Count) list.Add(double.NaN);
        }

        static bool IsNumeric(Type t)
        {
            return t == typeof(double) || t == typeof(float) || t == typeof(decimal) || t == typeof(int) || t == typeof(long) || t == typeof(short) || t == typeof(byte) || t == typeof(uint) || t == typeof(ulong);
        }

        static double ToDouble(object v)
        {
            if (v == null || v == DBNull.Value) return double.NaN;
            if (v is DateTime) return ((DateTime)v).ToOADate();
            try { return Convert.ToDouble(v, CultureInfo.InvariantCulture); }
            catch (FormatException) { return double.NaN; }
            catch (InvalidCastException) { return double.NaN; }
        }

        // ---------------------------------------------------------------- text files

        /// <summary>Tab-separated values: a header row of series names, then one row per point (label, values).</summary>
        public void WriteText(TextWriter w)
        {
            int n = SeriesCount;
            var header = new string[n + 1];
            header[0] = XValues.Count > 0 ? "X" : "";
            for (int s = 0; s < n; s++) header[s + 1] = SeriesName(s);
            w.WriteLine(string.Join("\t", header));
            for (int p = 0; p < PointCount; p++)
            {
                var row = new string[n + 1];
                row[0] = PointLabel(p);
                for (int s = 0; s < n; s++)
                {
                    double v = Get(s, p);
                    row[s + 1] = double.IsNaN(v) ? "" : v.ToString("R", CultureInfo.InvariantCulture);
                }
                w.WriteLine(string.Join("\t", row));
            }
        }

        /// <summary>Reads what WriteText writes. Lines starting with ';' are "key TAB value" settings handed to setting.</summary>
        public void ReadText(TextReader r, Action<string, string> setting)
        {
            Clear();
            bool header = true, hasX = false;
            string line;
            while ((line = r.ReadLine()) != null)
            {
                if (line.StartsWith(";"))
                {
                    int tab = line.IndexOf('\t');
                    if (setting != null && tab > 0) setting(line.Substring(1, tab - 1), line.Substring(tab + 1));
                    continue;
                }
                var cells = line.Split('\t');
                if (header)
                {
                    header = false;
                    hasX = cells[0] == "X";
                    for (int s = 1; s < cells.Length; s++) { SeriesNames.Add(cells[s]); Values.Add(new List<double>()); }
                    continue;
                }
                if (line.Length == 0) continue;
                PointLabels.Add(cells[0]);
                if (hasX) XValues.Add(ToDouble(cells[0]));
                for (int s = 1; s < cells.Length && s <= Values.Count; s++)
                    Values[s - 1].Add(cells[s].Length == 0 ? double.NaN : ToDouble(cells[s]));
            }
        }

        // ---------------------------------------------------------------- drawing

        static bool IsBarKind(Kind k)
        {
            return k == Kind.Bar || k == Kind.Cube || k == Kind.Pareto || k == Kind.Gantt || k == Kind.Pyramid || k == Kind.Bubble || k == Kind.Candlestick || k == Kind.HiLowClose || k == Kind.OpenHiLowClose;
        }

        static bool IsAreaKind(Kind k)
        {
            return k == Kind.Area || k == Kind.CurveArea || k == Kind.Surface || k == Kind.Contour;
        }

        Kind SeriesKind(int s)
        {
            int k = s < Styles.Count ? Styles[s].Kind : -1;
            return k >= 0 ? (Kind)k : Kind;
        }

        /// <summary>Draws the chart into bounds and remembers where each point went for HitTest.</summary>
        public void Draw(Graphics g, Rectangle bounds)
        {
            foreach (var h in hits) h.Key.Dispose();
            hits.Clear();
            g.SmoothingMode = SmoothingMode.AntiAlias;
            g.FillRectangle(Brushes.White, bounds);
            var area = bounds;
            area.Inflate(-6, -6);
            using (var font = new Font(FontFamily.GenericSansSerif, 8.25f))
            using (var bold = new Font(FontFamily.GenericSansSerif, 10f, FontStyle.Bold))
            {
                if (!string.IsNullOrEmpty(Title))
                {
                    var size = g.MeasureString(Title, bold, area.Width);
                    g.DrawString(Title, bold, Brushes.Black, new RectangleF(area.Left, area.Top, area.Width, size.Height), new StringFormat { Alignment = StringAlignment.Center });
                    area = Rectangle.FromLTRB(area.Left, area.Top + (int)size.Height + 4, area.Right, area.Bottom);
                }
                bool pie = Kind == Kind.Pie || Kind == Kind.Doughnut;
                if (Legend) area = DrawLegend(g, font, area, pie);
                area.Width = Math.Max(10, area.Width - RightGap / 5);
                if (pie) DrawPie(g, font, area);
                else DrawAxes(g, font, area);
            }
        }

        Rectangle DrawLegend(Graphics g, Font font, Rectangle area, bool pie)
        {
            int count = pie ? PointCount : SeriesCount;
            if (count == 0) return area;
            float width = 0;
            for (int i = 0; i < count; i++) width = Math.Max(width, g.MeasureString(pie ? PointLabel(i) : SeriesName(i), font).Width);
            int w = (int)width + 24, lineHeight = font.Height + 2;
            int x = LegendRight ? area.Right - w : area.Left, y = area.Top + 4;
            for (int i = 0; i < count; i++, y += lineHeight)
            {
                using (var b = new SolidBrush(pie ? Palette[i % Palette.Length] : SeriesColor(i)))
                    g.FillRectangle(b, x + 2, y + 2, 10, 10);
                g.DrawString(pie ? PointLabel(i) : SeriesName(i), font, Brushes.Black, x + 16, y);
            }
            return LegendRight ? Rectangle.FromLTRB(area.Left, area.Top, area.Right - w - 4, area.Bottom)
                               : Rectangle.FromLTRB(area.Left + w + 4, area.Top, area.Right, area.Bottom);
        }

        void DrawPie(Graphics g, Font font, Rectangle area)
        {
            int d = Math.Max(10, Math.Min(area.Width, area.Height) - 10);
            var rect = new Rectangle(area.Left + (area.Width - d) / 2, area.Top + (area.Height - d) / 2, d, d);
            double total = 0;
            for (int p = 0; p < PointCount; p++) { double v = Get(0, p); if (v > 0) total += v; }
            if (total <= 0) return;
            float start = -90;
            for (int p = 0; p < PointCount; p++)
            {
                double v = Get(0, p);
                if (!(v > 0)) continue;
                float sweep = (float)(v / total * 360);
                var path = new GraphicsPath();
                path.AddPie(rect, start, sweep);
                using (var b = new SolidBrush(Palette[p % Palette.Length])) g.FillPath(b, path);
                g.DrawPath(Pens.White, path);
                if (ShowPointLabels)
                {
                    double mid = (start + sweep / 2) * Math.PI / 180;
                    g.DrawString(Format(v), font, Brushes.Black, (float)(rect.X + d / 2 + Math.Cos(mid) * d / 3), (float)(rect.Y + d / 2 + Math.Sin(mid) * d / 3));
                }
                hits.Add(new KeyValuePair<GraphicsPath, Point>(path, new Point(0, p)));
                start += sweep;
            }
            if (Kind == Kind.Doughnut) g.FillEllipse(Brushes.White, rect.X + d / 4, rect.Y + d / 4, d / 2, d / 2);
        }

        string Format(double v)
        {
            return Decimals >= 0 ? v.ToString("N" + Decimals, CultureInfo.CurrentCulture) : v.ToString("G6", CultureInfo.CurrentCulture);
        }

        void DrawAxes(Graphics g, Font font, Rectangle area)
        {
            int n = PointCount;
            bool anyBar = false;
            double lo = double.MaxValue, hi = double.MinValue;
            for (int s = 0; s < SeriesCount; s++)
            {
                if (IsBarKind(SeriesKind(s)) || IsAreaKind(SeriesKind(s))) anyBar = true;
                foreach (var v in Values[s]) if (!double.IsNaN(v) && !double.IsInfinity(v)) { lo = Math.Min(lo, v); hi = Math.Max(hi, v); }
            }
            if (lo > hi) { lo = 0; hi = 1; }
            if (anyBar) { lo = Math.Min(lo, 0); hi = Math.Max(hi, 0); }
            if (!double.IsNaN(YMin)) lo = YMin;
            if (!double.IsNaN(YMax)) hi = YMax;
            if (hi <= lo) hi = lo + 1;
            double step = !double.IsNaN(YStep) && YStep > 0 ? YStep : NiceStep((hi - lo) / 5);
            if (double.IsNaN(YMin)) lo = Math.Floor(lo / step) * step;
            if (double.IsNaN(YMax)) hi = Math.Ceiling(hi / step) * step;
            if (hi <= lo) hi = lo + step;

            int left = area.Left + 8 + (string.IsNullOrEmpty(YTitle) ? 0 : font.Height + 2);
            float labelWidth = Math.Max(g.MeasureString(Format(lo), font).Width, g.MeasureString(Format(hi), font).Width);
            var plot = Rectangle.FromLTRB(left + (int)labelWidth + 4, area.Top + 6, area.Right - 8,
                area.Bottom - font.Height * (LabelAngle != 0 ? 4 : 2) - (string.IsNullOrEmpty(XTitle) ? 0 : font.Height + 2));
            if (plot.Width < 10 || plot.Height < 10) return;
            Func<double, float> yOf = v => (float)(plot.Bottom - (v - lo) / (hi - lo) * plot.Height);

            // Y grid and labels.
            for (double v = lo; v <= hi + step / 1000; v += step)
            {
                float y = yOf(v);
                g.DrawLine(Pens.Gainsboro, plot.Left, y, plot.Right, y);
                var text = Format(v);
                g.DrawString(text, font, Brushes.Black, plot.Left - g.MeasureString(text, font).Width - 2, y - font.Height / 2);
            }
            g.DrawRectangle(Pens.Gray, plot);
            if (!string.IsNullOrEmpty(YTitle))
            {
                var state = g.Save();
                g.TranslateTransform(area.Left, plot.Top + plot.Height / 2);
                g.RotateTransform(-90);
                g.DrawString(YTitle, font, Brushes.Black, -g.MeasureString(YTitle, font).Width / 2, 0);
                g.Restore(state);
            }
            if (!string.IsNullOrEmpty(XTitle))
                g.DrawString(XTitle, font, Brushes.Black, plot.Left + (plot.Width - g.MeasureString(XTitle, font).Width) / 2, area.Bottom - font.Height);

            // X positions: X values scaled, or category slots (bar kinds and radar take no X values).
            bool useX = XValues.Count >= n && n > 0 && !IsBarKind(Kind) && Kind != Kind.Radar;
            double xlo = 0, xhi = 1;
            if (useX)
            {
                xlo = LabelValue > 0 ? 0 : double.MaxValue;
                xhi = double.MinValue;
                for (int p = 0; p < n; p++) { xlo = Math.Min(xlo, XValues[p]); xhi = Math.Max(xhi, XValues[p]); }
                if (xhi <= xlo) xhi = xlo + 1;
            }
            float slot = n > 0 ? (float)plot.Width / n : plot.Width;
            Func<double, float> at = v => useX ? (float)(plot.Left + slot / 2 + (v - xlo) / (xhi - xlo) * (plot.Width - slot)) : (float)(plot.Left + slot * (v + 0.5));
            Func<int, float> xOf = p => at(useX ? XValues[p] : p);

            // X labels: with a LabelValue, label i stands at i * LabelValue (or at the sum of the first
            // i + 1 custom steps), in X values or in points; otherwise label i names point i. Labels
            // before FirstLabel are skipped, from there one label in Step / LabelValue is drawn, and a
            // label that would overlap the previous one is left out.
            bool byValue = n > 0 && LabelValue > 0;
            int every = XStep > 0 ? Math.Max(1, (int)Math.Round(XStep / (byValue ? LabelValue : 1))) : 1;
            var steps = byValue && CustomSteps != null ? new List<double>() : null;
            if (steps != null) foreach (var v in CustomSteps) steps.Add(ToDouble(v));
            int labelCount = byValue ? PointLabels.Count : n;
            float lastRight = float.MinValue;
            double position = 0;
            for (int i = 0; i < labelCount; i++)
            {
                if (byValue) position = steps != null && i < steps.Count ? position + steps[i] : i * LabelValue;
                if (i < FirstLabel || (i - FirstLabel) % every != 0) continue;
                string text = byValue ? Convert.ToString(PointLabels[i], CultureInfo.CurrentCulture) : PointLabel(i);
                float x = byValue ? at(position) : xOf(i);
                if (x < plot.Left - 1 || x > plot.Right + 1) continue;
                float width = LabelAngle == 0 ? g.MeasureString(text, font).Width : font.Height;
                if (x - width / 2 < lastRight + 4) continue;
                lastRight = x + width / 2;
                if (LabelAngle == 0) g.DrawString(text, font, Brushes.Black, x - width / 2, plot.Bottom + 2);
                else
                {
                    var state = g.Save();
                    g.TranslateTransform(x, plot.Bottom + 2);
                    g.RotateTransform(-LabelAngle);
                    g.DrawString(text, font, Brushes.Black, -g.MeasureString(text, font).Width, 0);
                    g.Restore(state);
                }
            }

            // Series.
            int barSeries = 0;
            for (int s = 0; s < SeriesCount; s++) if (IsBarKind(SeriesKind(s))) barSeries++;
            int barIndex = 0;
            float baseline = yOf(Math.Max(lo, Math.Min(hi, 0)));
            for (int s = 0; s < SeriesCount; s++)
            {
                var kind = SeriesKind(s);
                var color = SeriesColor(s);
                var style = Style(s);
                var pts = new List<PointF>();
                var idx = new List<int>();
                for (int p = 0; p < n; p++)
                {
                    double v = Get(s, p);
                    if (double.IsNaN(v) || double.IsInfinity(v)) continue;
                    pts.Add(new PointF(xOf(p), yOf(Math.Max(lo, Math.Min(hi, v)))));
                    idx.Add(p);
                }
                using (var pen = new Pen(color, 2))
                using (var brush = new SolidBrush(color))
                {
                    if (IsBarKind(kind))
                    {
                        float bw = slot * 0.8f / Math.Max(1, barSeries);
                        for (int i = 0; i < pts.Count; i++)
                        {
                            float x = pts[i].X - slot * 0.4f + bw * barIndex;
                            var r = RectangleF.FromLTRB(x, Math.Min(pts[i].Y, baseline), x + bw, Math.Max(pts[i].Y, baseline));
                            if (ThreeD) using (var dark = new SolidBrush(System.Windows.Forms.ControlPaint.Dark(color))) g.FillRectangle(dark, r.X + 3, r.Y - 3, r.Width, r.Height);
                            g.FillRectangle(brush, r);
                            AddHit(r, s, idx[i]);
                        }
                        barIndex++;
                    }
                    else
                    {
                        if (IsAreaKind(kind) && pts.Count > 1)
                        {
                            var poly = new List<PointF>(pts) { new PointF(pts[pts.Count - 1].X, baseline), new PointF(pts[0].X, baseline) };
                            using (var fill = new SolidBrush(Color.FromArgb(140, color))) g.FillPolygon(fill, poly.ToArray());
                        }
                        if (kind != Kind.Scatter && pts.Count > 1)
                        {
                            if (kind == Kind.Step)
                                for (int i = 1; i < pts.Count; i++) g.DrawLines(pen, new[] { pts[i - 1], new PointF(pts[i].X, pts[i - 1].Y), pts[i] });
                            else if (Smooth || kind == Kind.Curve || kind == Kind.CurveArea) g.DrawCurve(pen, pts.ToArray());
                            else g.DrawLines(pen, pts.ToArray());
                        }
                        for (int i = 0; i < pts.Count; i++)
                        {
                            DrawMarker(g, pen, brush, style, pts[i]);
                            int m = Math.Max(4, style.MarkerSize + 2);
                            AddHit(new RectangleF(pts[i].X - m, pts[i].Y - m, 2 * m, 2 * m), s, idx[i]);
                        }
                    }
                    if (ShowPointLabels)
                        for (int i = 0; i < pts.Count; i++) g.DrawString(Format(Get(s, idx[i])), font, Brushes.Black, pts[i].X, pts[i].Y - font.Height);
                }
            }
        }

        static double NiceStep(double raw)
        {
            if (raw <= 0 || double.IsNaN(raw) || double.IsInfinity(raw)) return 1;
            double mag = Math.Pow(10, Math.Floor(Math.Log10(raw)));
            double f = raw / mag;
            return (f <= 1 ? 1 : f <= 2 ? 2 : f <= 5 ? 5 : 10) * mag;
        }

        static void DrawMarker(Graphics g, Pen pen, Brush brush, SeriesStyle style, PointF p)
        {
            float m = style.MarkerSize;
            switch (style.Marker)
            {
                case "Marble": g.FillEllipse(brush, p.X - m, p.Y - m, 2 * m, 2 * m); break;
                case "Diamond": g.FillPolygon(brush, new[] { new PointF(p.X, p.Y - m), new PointF(p.X + m, p.Y), new PointF(p.X, p.Y + m), new PointF(p.X - m, p.Y) }); break;
                case "Cross": g.DrawLine(pen, p.X - m, p.Y - m, p.X + m, p.Y + m); g.DrawLine(pen, p.X - m, p.Y + m, p.X + m, p.Y - m); break;
                case "HorizontalLine": g.DrawLine(pen, p.X - m, p.Y, p.X + m, p.Y); break;
                default: g.FillRectangle(brush, p.X - m, p.Y - m, 2 * m, 2 * m); break;
            }
        }

        void AddHit(RectangleF r, int series, int point)
        {
            var path = new GraphicsPath();
            path.AddRectangle(r);
            hits.Add(new KeyValuePair<GraphicsPath, Point>(path, new Point(series, point)));
        }

        /// <summary>Finds the drawn point under (x, y): true with its series and point index.</summary>
        public bool HitTest(int x, int y, out int series, out int point)
        {
            for (int i = hits.Count - 1; i >= 0; i--)
                if (hits[i].Key.IsVisible(x, y))
                {
                    series = hits[i].Value.X;
                    point = hits[i].Value.Y;
                    return true;
                }
            series = point = -1;
            return false;
        }

        /// <summary>The drawn chart as a bitmap of the given size.</summary>
        public Bitmap Render(Size size)
        {
            var bmp = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height));
            using (var g = Graphics.FromImage(bmp)) Draw(g, new Rectangle(Point.Empty, bmp.Size));
            return bmp;
        }
    }
}

// Stand-in for the charting library (SysaVo.ChartFX generation): the data providers that the suite
// hands to a chart as its DataSource. Written from the suite's callers.
using System;
using System.Collections.Generic;
using System.Data;
using ChartingStandIn;

namespace SysaVo.ChartFX.Data
{
    public enum CrosstabDataType { NotUsed, RowHeading, ColumnHeading, Value }

    /// <summary>Reads the rows of a DataView: text columns label the points, number columns are series.</summary>
    public class DataViewProvider : IEngineSource
    {
        public DataViewProvider(DataView view) { View = view; }

        public DataView View { get; private set; }

        void IEngineSource.Fill(ChartEngine engine) { engine.LoadTable(View); }
    }

    /// <summary>The role of each column of a crosstab source, by column index.</summary>
    public class CrosstabDataTypes
    {
        internal readonly Dictionary<int, CrosstabDataType> Types = new Dictionary<int, CrosstabDataType>();

        public CrosstabDataType this[int column]
        {
            get { CrosstabDataType t; return Types.TryGetValue(column, out t) ? t : CrosstabDataType.NotUsed; }
            set { Types[column] = value; }
        }

        internal int Find(CrosstabDataType type)
        {
            foreach (var pair in Types) if (pair.Value == type) return pair.Key;
            return -1;
        }
    }

    /// <summary>
    /// Pivots its source: each distinct row heading becomes a point (an X value when XValue is set),
    /// each distinct column heading a series, and the value column fills the cells.
    /// </summary>
    public class CrosstabDataProvider : IEngineSource
    {
        public CrosstabDataProvider() { DataType = new CrosstabDataTypes(); }

        public CrosstabDataTypes DataType { get; private set; }
        public bool XValue { get; set; }
        public object DataSource { get; set; }

        void IEngineSource.Fill(ChartEngine engine)
        {
            DataView view = DataSource is DataViewProvider ? ((DataViewProvider)DataSource).View
                : DataSource is DataTable ? ((DataTable)DataSource).DefaultView : DataSource as DataView;
            if (view == null) throw new ArgumentException("A crosstab needs a DataView, DataTable or DataViewProvider source.");
            engine.LoadCrosstab(view, DataType.Find(CrosstabDataType.RowHeading), DataType.Find(CrosstabDataType.ColumnHeading), DataType.Find(CrosstabDataType.Value), XValue);
        }
    }
}

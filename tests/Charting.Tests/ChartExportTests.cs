using System.Data;
using System.Drawing;
using System.IO;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Data;
using Xunit;

namespace Charting.Tests
{
    public class ChartExportTests
    {
        /// <summary>Draws a chart from a crosstab of samples, exports it as text and as a bitmap, and reads the values back.</summary>
        [Fact]
        public void DrawnChartExportsItsDataAsText()
        {
            var samples = new DataTable();
            samples.Columns.Add("Time", typeof(double));
            samples.Columns.Add("Id", typeof(int));
            samples.Columns.Add("Sample", typeof(double));
            samples.Columns.Add("Stat", typeof(string));
            samples.Rows.Add(1.0, 0, 4.5, "Busy");
            samples.Rows.Add(1.0, 0, 2.0, "Idle");
            samples.Rows.Add(2.0, 0, 6.25, "Busy");
            samples.Rows.Add(2.0, 0, 1.5, "Idle");
            var provider = new CrosstabDataProvider();
            provider.DataType[0] = CrosstabDataType.RowHeading;
            provider.DataType[3] = CrosstabDataType.ColumnHeading;
            provider.DataType[1] = CrosstabDataType.NotUsed;
            provider.DataType[2] = CrosstabDataType.Value;

            string dir = Path.Combine(Path.GetTempPath(), "Charting.Tests");
            Directory.CreateDirectory(dir);
            using (var chart = new Chart { Size = new Size(400, 300), Gallery = Gallery.Bar })
            {
                provider.DataSource = new DataViewProvider(samples.DefaultView);
                chart.DataSourceSettings.DataSource = provider;
                string text = Path.Combine(dir, "chart.txt"), picture = Path.Combine(dir, "chart.bmp");
                chart.Export(FileFormat.Text, text);
                chart.Export(FileFormat.Bitmap, picture);

                var lines = File.ReadAllLines(text);
                Assert.Equal(new[] { "\tBusy\tIdle", "1\t4.5\t2", "2\t6.25\t1.5" }, lines);
                using (var bmp = new Bitmap(picture)) Assert.Equal(new Size(400, 300), bmp.Size);

                using (var copy = new Chart())
                using (var stream = File.OpenRead(text))
                {
                    copy.Import(FileFormat.Text, stream);
                    Assert.Equal(new object[] { "Busy", "Idle" }, copy.SerLeg);
                    Assert.Equal(new object[] { "1", "2" }, copy.AxisX.Label);
                    var back = new MemoryStream();
                    copy.Export(FileFormat.Text, back);
                    Assert.Equal(File.ReadAllBytes(text), back.ToArray());
                }
            }
        }
    }
}

/*
 * Drives chart extensions end to end on a small bar chart. Each test builds the chart, attaches an
 * extension and feeds the annotation extension press, move and release calls through its IMouseX
 * interface, the same way the mouse would. It then exports the chart to a PNG in the temp folder
 * and reads single pixels back to check what was drawn. Object sizes, selections and vertices are
 * checked directly against the points the mouse helpers were given.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Annotation;
using SysaVo.ChartFX.Borders;
using SysaVo.ChartFX.Extensions;
using Xunit;

namespace ChartExtensions.Tests
{
    public class ExtensionTests
    {
        /// <summary>
        /// Two rows, labelled a and b with values 3 and 5. The chart is sized 400 by 300, so every
        /// pixel the tests sample lies inside it.
        /// </summary>
        static Chart BarChart()
        {
            var table = new DataTable();
            table.Columns.Add("Label", typeof(string));
            table.Columns.Add("Value", typeof(double));
            table.Rows.Add("a", 3.0);
            table.Rows.Add("b", 5.0);
            var chart = new Chart { Size = new Size(400, 300), Gallery = Gallery.Bar, ToolBar = false };
            chart.DataSourceSettings.DataSource = table;
            return chart;
        }

        /// <summary>
        /// Always the left button with no wheel delta. clicks defaults to 1, and DrawPolygon passes
        /// 2 to make its final press a double click.
        /// </summary>
        static MouseEventArgs At(int x, int y, int clicks = 1) { return new MouseEventArgs(MouseButtons.Left, clicks, x, y, 0); }

        /// <summary>Draws an object as the mouse does: press, drag, release.</summary>
        static AnnotationObject Draw(AnnotationX annX, Type type, Point from, Point to)
        {
            AnnotationObject created = null;
            // Captures the object the extension reports through ObjectCreated. The handler is
            // removed before returning, so a later draw cannot overwrite this local. If no
            // ObjectCreated event fires, the result is null.
            AnnotationEventHandler onCreated = (s, e) => created = e.Object;
            annX.ObjectCreated += onCreated;
            // Set before the press, because the press is what starts the new object.
            annX.NewObjectType = type;
            IMouseX mouse = annX;
            mouse.MouseDown(At(from.X, from.Y));
            mouse.MouseMove(At(to.X, to.Y));
            mouse.MouseUp(At(to.X, to.Y));
            annX.ObjectCreated -= onCreated;
            return created;
        }

        /// <summary>Draws a polygon as the mouse does: a click at each corner, then a double click on the last.</summary>
        static AnnotationPolygon DrawPolygon(AnnotationX annX, params Point[] corners)
        {
            annX.NewObjectType = typeof(AnnotationPolygon);
            IMouseX mouse = annX;
            foreach (var pt in corners)
            {
                // Each corner gets a move before its press, so the extension sees the pointer at
                // the corner first.
                mouse.MouseMove(At(pt.X, pt.Y));
                mouse.MouseDown(At(pt.X, pt.Y));
                mouse.MouseUp(At(pt.X, pt.Y));
            }
            var last = corners[corners.Length - 1];
            mouse.MouseDown(At(last.X, last.Y, 2));
            mouse.MouseUp(At(last.X, last.Y));
            // Reads the last object in List instead of an event. The cast throws if the last
            // object is not a polygon.
            return (AnnotationPolygon)annX.List[annX.List.Count - 1];
        }

        static Bitmap Picture(Chart chart, string name)
        {
            // The file name is built from name, so each distinct name leaves its own PNG in the
            // temp folder. The caller owns and disposes the returned Bitmap.
            string file = Path.Combine(Path.GetTempPath(), "ChartExtensions.Tests." + name + ".png");
            chart.Export(FileFormat.Bitmap, file);
            return new Bitmap(file);
        }

        /// <summary>Places an arrow, a balloon with text and a polygon with the mouse on a chart and draws them on it.</summary>
        [Fact]
        public void AnnotationsArePlacedWithTheMouseAndDrawnOnTheChart()
        {
            using (var chart = BarChart())
            {
                var annX = new AnnotationX();
                chart.Extensions.Add(annX);
                // Default colours are set before each draw, so each object takes the colour in
                // force when it was created: a red arrow, a yellow balloon and a lime polygon.
                annX.DefaultBorderColor = Color.Red;
                var arrow = (AnnotationArrow)Draw(annX, typeof(AnnotationArrow), new Point(40, 40), new Point(140, 90));
                annX.DefaultFillColor = Color.Yellow;
                var balloon = (AnnotationBalloon)Draw(annX, typeof(AnnotationBalloon), new Point(200, 30), new Point(330, 110));
                balloon.Text = "Peak";

                annX.DefaultFillColor = Color.Lime;
                var polygon = DrawPolygon(annX, new Point(60, 200), new Point(160, 200), new Point(110, 260));

                Assert.Equal(3, annX.List.Count);
                Assert.Equal(3, polygon.NumVertex);
                // A drag from (40,40) to (140,90) gives a rectangle at (40,40) that is 100 wide
                // and 50 high.
                Assert.Equal(new Rectangle(40, 40, 100, 50), arrow.Rectangle);
                // (260,70) lies within the balloon's span of x 200 to 330 and y 30 to 110.
                Assert.Same(balloon, annX.HitTest(260, 70));

                using (var bmp = Picture(chart, "annotations"))
                {
                    // (90,65) is the midpoint of (40,40) and (140,90). The check on the red
                    // channel allows for a blended edge instead of demanding exact red.
                    var line = bmp.GetPixel(90, 65);                                         // on the arrow's line
                    Assert.True(line.R > 200 && line.G < 100 && line.B < 100, "The arrow is drawn in red: " + line);
                    Assert.Equal(Color.Yellow.ToArgb(), bmp.GetPixel(225, 95).ToArgb());   // inside the balloon, off its text
                    // (110,215) lies inside the triangle with corners (60,200), (160,200) and
                    // (110,260).
                    Assert.Equal(Color.Lime.ToArgb(), bmp.GetPixel(110, 215).ToArgb());    // inside the polygon
                }
            }
        }

        /// <summary>Drags an arrow by its line and a group of two by one member, and flips a polygon in place from the tool bar.</summary>
        [Fact]
        public void ObjectsMoveWithTheMouseAndGroupsMoveTogether()
        {
            // The chart sits on a form that is shown, with events pumped, before the tool bar's
            // items are looked up among the chart's child ToolStrips.
            using (var form = new Form { ClientSize = new Size(400, 340) })
            using (var chart = BarChart())
            {
                chart.Dock = DockStyle.Fill;
                form.Controls.Add(chart);
                var annX = new AnnotationX();
                chart.Extensions.Add(annX);
                var arrow = Draw(annX, typeof(AnnotationArrow), new Point(40, 40), new Point(140, 90));
                var box = Draw(annX, typeof(AnnotationRectangle), new Point(200, 150), new Point(260, 190));
                IMouseX mouse = annX;

                // Pressing on the arrow's line midpoint and dragging by (30,10) moves the
                // rectangle from (40,40) to (70,50). Its 100 by 50 size is unchanged.
                mouse.MouseDown(At(90, 65));
                mouse.MouseMove(At(120, 75));
                mouse.MouseUp(At(120, 75));
                Assert.Equal(new Rectangle(70, 50, 100, 50), arrow.Rectangle);

                // The selection is replaced by exactly the arrow and the box before Group is
                // clicked.
                annX.SelectionList.Clear();
                annX.SelectionList.Add(arrow);
                annX.SelectionList.Add(box);
                annX.ToolBar = true;
                form.Show();
                Application.DoEvents();
                // Returns the first item with this text across all of the chart's ToolStrips.
                // First throws if no such item exists.
                Func<string, ToolStripItem> tool = text => chart.Controls.OfType<ToolStrip>().SelectMany(s => s.Items.OfType<ToolStripItem>()).First(i => i.Text == text);
                tool("Group").PerformClick();

                // (200,170) lies inside the box, which spans x 200 to 260 and y 150 to 190.
                // Pressing there must leave both grouped members selected.
                mouse.MouseDown(At(200, 170));
                Assert.Equal(2, annX.SelectionList.Count);
                mouse.MouseMove(At(210, 180));
                mouse.MouseUp(At(210, 180));
                // The drag of (10,10) moves both members. The arrow goes from (70,50) to (80,60),
                // and the box from (200,150) to (210,160), keeping its 60 by 40 size.
                Assert.Equal(new Rectangle(80, 60, 100, 50), arrow.Rectangle);
                Assert.Equal(new Rectangle(210, 160, 60, 40), box.Rectangle);

                var polygon = DrawPolygon(annX, new Point(60, 200), new Point(160, 200), new Point(110, 260));
                tool("Flip Vertical").PerformClick();
                // Flipping vertically within the bounds 200 to 260 maps each y to 460 minus y, so
                // 200 and 260 swap while x stays the same.
                Assert.Equal(new[] { new Point(60, 260), new Point(160, 260), new Point(110, 200) }, polygon.Vertices.Cast<Point>());
            }
        }

        /// <summary>Draws a chart inside an image border tinted with the chart's frame colour, then inside a border made of the user's own pieces.</summary>
        [Fact]
        public void ImageBorderFramesTheChart()
        {
            using (var chart = BarChart())
            {
                Color plain;
                // (3,150) sits on the chart's left edge halfway down. It is sampled without a
                // border first, and must be white there.
                using (var bmp = Picture(chart, "plain")) plain = bmp.GetPixel(3, 150);
                chart.BorderObject = new ImageBorder(ImageBorderType.Emboss);
                using (var bmp = Picture(chart, "border"))
                {
                    Assert.Equal(Color.White.ToArgb(), plain.ToArgb());
                    var edge = bmp.GetPixel(3, 150);
                    // With the emboss border the same pixel must differ from white and have more
                    // blue than red.
                    Assert.True(edge.B > edge.R && edge.ToArgb() != Color.White.ToArgb(), "The left edge is drawn in the blue frame colour: " + edge);
                }
                ((ImageBorder)chart.BorderObject).Color = Color.Red;
                using (var bmp = Picture(chart, "red-border"))
                {
                    var edge = bmp.GetPixel(3, 150);
                    // After the red tint, only the red channel may be non-zero.
                    Assert.True(edge.R > 0 && edge.G == 0 && edge.B == 0, "A border colour tints the frame: " + edge);
                }

                string folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "ChartExtensions.Tests.frame")).FullName;
                // Writes eight 8 by 8 solid green pieces, border01.bmp to border08.bmp, into one
                // folder.
                for (int i = 1; i <= 8; i++)                                              // corners and edges, no mask
                    using (var piece = new Bitmap(8, 8))
                    {
                        using (var g = Graphics.FromImage(piece)) g.Clear(Color.Green);
                        piece.Save(Path.Combine(folder, "border0" + i + ".bmp"), System.Drawing.Imaging.ImageFormat.Bmp);
                    }
                // Only the path of the first piece is passed. The other seven sit beside it under
                // the same naming pattern, and the left edge is then expected to be green.
                chart.BorderObject = new ImageBorder(Path.Combine(folder, "border01.bmp"));
                using (var bmp = Picture(chart, "file-border"))
                    Assert.Equal(Color.Green.ToArgb(), bmp.GetPixel(3, 150).ToArgb());
            }
        }
    }
}

/*
 * Draws a quarter-ellipse annotation inside its rectangle. The rectangle is normalized and doubled
 * in width and height to give a full ellipse's bounds. It is then shifted so that one corner of
 * the original rectangle becomes the ellipse center, and a 90-degree pie and arc are drawn from
 * there.
 */
using System.Drawing;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
	public class AnnotationArc : AnnotationObject
	{
		protected override void IntPaint (IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			double	start = 90;
			Rectangle normRect = r;
			if (Util.IsRectEmpty (r))
				return;

			normRect = base.NormalizeRect (r);
			int width = normRect.Width;
			int height = normRect.Height;

			normRect.Width = 2*width;
			normRect.Height = 2*height;
			// The signs of the raw width and height choose the shift and the start angle. For
			// example, when both are positive, X stays, Y moves up by the height, and the sweep
			// starts at 90 degrees.
			if (r.Width < 0)
			{
				normRect.X -= width;
				if (r.Height < 0)
					start = 270;
				else
				{
					normRect.Y -= height;
					start = 0;
				}
			}
			else if (r.Height < 0)
				start = 180;
			else
				normRect.Y -= height;

			if (_color != Color.Transparent)
				gx.FillPie(_brush, ref normRect, start, 90);
			gx.DrawArc(_pen, normRect.X, normRect.Y, normRect.Width, normRect.Height, start, 90);
		}

		public AnnotationArc() : base()
		{
		}
	}
}

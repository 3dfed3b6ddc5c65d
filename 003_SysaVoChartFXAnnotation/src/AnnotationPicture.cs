/*
 * Paints an image inside a filled, bordered box in one of three ways: at natural size clipped to
 * the box, stretched to fill it, or tiled across it. Setting Picture frees any previous image and
 * stream and records the new image's pixel size, which SizeToFit and painting rely on.
 * LoadFromStream keeps the source stream so FreeImage closes it together with the image. Dispose
 * and Serialize work through the same fields.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using SysaVo.ChartFX;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Annotation
{
	public class AnnotationPicture : AnnotationObject
	{
		Image _image;
		System.IO.Stream _stream;

		int _width;
		int _height;
		AnnImageMode _imageMode;
		public AnnotationPicture() : base()
		{
			_imageMode = AnnImageMode.Original;
		}
		public AnnotationPicture(Image pic) : this()
		{
			Picture = pic;
			SizeToFit();
		}
		protected override void IntPaint(IGraphicsEx gx, bool hitTest, Rectangle r)
		{
			Rectangle				normRect = NormalizeRect(r);

			// During hit testing the whole normalized box counts as solid.
			if (hitTest)
			{
				gx.FillRectangle(Brushes.Black, normRect);
				return;
			}
			
			gx.FillRectangle(_brush, normRect.X, normRect.Y, normRect.Width, normRect.Height);
			gx.DrawRectangle(_pen, normRect.Left, normRect.Top, normRect.Width, normRect.Height);
			if (_image == null)
				return;

			int x, y;
			int	incX = 0, incY = 0;
			int j, k;
			bool tile;
			double jCoef = 0;
			double kCoef = 0;
			Graphics g = gx.Graphics;

			int piWidth, piHeight;
			Size size = Size;
			// The usable area is Size minus twice the margin plus one pixel. For example, margin 4
			// and size 100x80 give 93x73; the height also uses the margin width.
			incX = _margin.Width*2-1;
			size.Width -= incX;
			size.Height -= incX;
			switch (_imageMode)
			{
				case AnnImageMode.Stretch:
					incX = size.Width;
					incY = size.Height;
					piWidth = _width;
					piHeight = _height;
					tile = false;
					break;
				default:
				case AnnImageMode.Original:
				case AnnImageMode.Tile:
					tile = (_imageMode == AnnImageMode.Tile);
					// In Original and Tile modes, source extents are the destination extents
					// divided by DpiX/2540 and DpiY/2540. At 96 dpi, a 100-pixel destination maps
					// to 2645 source units.
					jCoef = ((1/2.54)/1000)*g.DpiX;
					kCoef = ((1/2.54)/1000)*g.DpiY;
					incX = _width;
					incY = _height;

					incX = Math.Min(incX, size.Width);
					incY = Math.Min(incY, size.Height);

					piWidth = (int) (incX/jCoef);
					piHeight = (int) (incY/kCoef);
					break;
			}
			// When the original rectangle was dragged backwards on an axis, the source rectangle
			// starts at the image's far edge with a negative extent, which mirrors the image on
			// that axis.
			bool rightLessLeft = (r.Left > r.Right);
			bool bottomLessTop = (r.Top > r.Bottom);
			x = normRect.Left + _margin.Width;
			y = normRect.Top + _margin.Width;
			// Runs once for Original and Stretch. For Tile it steps right one tile at a time,
			// wraps to the next row at the committed rectangle's right edge, stops past its
			// bottom, and clips each next tile to the space left.
			do
			{
				j = (_imageMode == AnnImageMode.Stretch) ? piWidth : incX;
				k = (_imageMode == AnnImageMode.Stretch) ? piHeight : incY;
				g.DrawImage(_image,	new Rectangle(x, y, incX, incY),
					new Rectangle(rightLessLeft?_width:0,bottomLessTop?_height:0,
					rightLessLeft?-j:j,bottomLessTop?-k:k),
					GraphicsUnit.Pixel);
				if (tile)
				{
					x += incX;
					Rectangle bounds = _committedRect;
					if (x >= bounds.Right)
					{
						x = bounds.Left;
						y += incY;
						if (y >= bounds.Bottom)
							break;
					}

					incX = _width;
					incX = Math.Min(incX, bounds.Right - x);
					piWidth = (int) (incX/jCoef);
					incY = _height;
					incY = Math.Min(incY, bounds.Bottom - y);
					piHeight = (int) (incY/kCoef);
				}
			} while (tile);
		}

		internal void LoadFromStream (System.IO.Stream stream)
		{
			// Assigning Picture first frees the previous image and stream, and only then is the
			// new stream recorded.
			Picture = Image.FromStream(stream);
			_stream = stream;
		}

		public AnnImageMode Mode
		{
			get {return _imageMode;}
			set {_imageMode = value;}
		}
		public Image Picture
		{
			get
			{
				if (_image != null)
					return _image;
				return null;
			}
			set
			{
				FreeImage ();
				_image = value;
				if (value != null)
				{
					_width = _image.Width;
					_height = _image.Height;
				}
			}
		}
		/// <summary>
		/// Sizes the box to the image plus the margin on both sides, keeping the current position,
		/// then commits the bounds.
		/// </summary>
		public void SizeToFit()
		{
			Rectangle r = _rect;
			r.Width = _width + _margin.Width*2;
			r.Height = _height + _margin.Width*2;
			_rect = r;
			CommitBounds ();
		}

		protected override void Serialize(bool saving, IPersistBase pers)
		{
			base.Serialize(saving, pers);
			_imageMode = (AnnImageMode) pers.Serialize("Mode", _imageMode,
				AnnImageMode.Original);
			pers.Serialize("Picture", ref _image, ObjFlags.Serializable);
			// On load, the stored image's size replaces _width and _height so that painting and
			// SizeToFit use it.
			if (!saving && (_image != null))
			{
				_width = _image.Width;
				_height = _image.Height;
			}
		}
		/// <summary>
		/// Disposes the image and closes its stream if there is one, leaving both fields null so a
		/// repeat call does nothing.
		/// </summary>
		void FreeImage()
		{
			if (_image != null)
			{
				_image.Dispose();
				_image = null;
			}
			if (_stream != null)
			{
				_stream.Close ();
				_stream = null;
			}
		}

        protected override void Dispose(bool disposing)
        {
			FreeImage ();
			base.Dispose(disposing);
		}
	}
}

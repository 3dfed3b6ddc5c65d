/*
 * Loads a bitmap chart border from a text configuration and a numbered set of images, then paints
 * it. BorderBase.Load reads the configuration fields in one fixed order, and BitmapBorder fills
 * image, mask and size arrays whose slot numbers are what a position masked with
 * AdornmentPosition.MaskImageIndex gives. BuildPainter hands a BitmapBorderPainter references to
 * those same arrays. The painter tints masks through a color matrix that UpdateColorAttributes
 * rebuilds only when the color changes, tiles edge images and derives inset rectangles. The
 * bitmaps belong to the BitmapBorder: its Dispose releases them, except the static stock set,
 * which is shared by every instance.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Globalization;
using SysaVo.ChartFX.Base;
using EC = SysaVo.ChartFX.Base.ElementColor;

namespace SysaVo.ChartFX.Borders
{
	/// <summary>
	/// Configuration data shared by border kinds; rectangles read by ReadRectangle carry left, top,
	/// right and bottom in X, Y, Width and Height.
	/// </summary>
	abstract class BorderBase : IDisposable
	{
		/// <summary>
		/// Its Top and Left values serve as the tile steps that AdjustForCorners rounds the target
		/// size to.
		/// </summary>
		internal Rectangle ContentMargin;
		internal Rectangle OuterBounds;
		/// <summary>
		/// Inset applied by ApplyInset; Width holds the right inset and Height the bottom inset.
		/// </summary>
		internal Rectangle Padding;
		internal Rectangle ClipInset;
		internal Rectangle InnerBounds;
		internal Rectangle ShadowBounds;
		internal Rectangle GapBounds;
		internal int Weight;
		internal int Gap;
		internal string MaskResourceName;
		internal string ImageResourceName;
		internal BorderFlags Flags;
		internal BorderElement[] Elements;
		internal BorderSegment[] Segments;
		internal Rectangle ContentBounds;
		internal Rectangle ClipBounds;
		internal BorderType Style;
		internal BorderSegment[] GradientSegments;
		internal LinearGradientMode GradientMode;
		internal ElementColor ColorKind;
        #region Interface IDisposable
        public abstract void Dispose();
        #endregion Interface IDisposable

        #region Method BuildPainter
        public abstract BorderPainter BuildPainter();
        #endregion Method BuildPainter
        #region Methods Load
        /// <summary>
        /// Reads four integers in order and stores them unchanged, so the third and fourth values
        /// land in Width and Height rather than being converted to a size.
        /// </summary>
        internal static Rectangle ReadRectangle(ResourceExtractor resExtractor)
		{
			int left   = resExtractor.GetInteger();
			int top    = resExtractor.GetInteger();
			int right  = resExtractor.GetInteger();
			int bottom = resExtractor.GetInteger();
			
			return new Rectangle(left, top, right, bottom);
		}

		/// <summary>
		/// The stream holds a count followed by five integers per segment (flags, left, top, right,
		/// bottom); a count of zero yields null rather than an empty array.
		/// </summary>
		internal static BorderSegment[] ReadSegments(ResourceExtractor resExtractor)
		{
			int i;
			int nCount = resExtractor.GetInteger();
			if (nCount == 0)
				return null;
			
			BorderSegment[] rects = new BorderSegment[nCount];
			for (i=0; i<nCount; i++)
			{
				rects[i].flags  = (SegmentFlags) resExtractor.GetInteger();
				rects[i].left   = resExtractor.GetInteger();
				rects[i].top    = resExtractor.GetInteger();
				rects[i].right  = resExtractor.GetInteger();
				rects[i].bottom = resExtractor.GetInteger();
			}
			return rects;
		}

		/// <summary>
		/// Reads a name rather than a number and matches it case-insensitively; Enum.Parse throws
		/// if the text names no member.
		/// </summary>
		private object ReadEnumNow(ResourceExtractor resExtractor, Type type)
		{
			string strValue = resExtractor.GetString();
			return Enum.Parse(type, strValue, true);
		}

		/// <summary>
		/// The reads below must follow the configuration layout exactly, because each value is
		/// taken from the stream position the previous read left; reordering them shifts every
		/// later field. A null extractor or a configuration that fails to open leaves all fields at
		/// their defaults.
		/// </summary>
		protected void Load(ResourceExtractor resExtractor, string sFileName, string sConfig)
		{
			if (resExtractor != null)
			{
				// Without an explicit configuration name, one is derived from the image file name
				// with a .txt extension.
				if (sConfig == null)
					sConfig = resExtractor.GetNameMask(null, sFileName, ".txt", NameMaskOptions.txt);
				if (resExtractor.OpenData(sConfig))
				{
                    Flags = (BorderFlags)resExtractor.GetInteger();
					// The style name is present in the stream only when FixedType is set, so the
					// flag decides whether that string is consumed.
					if ((Flags & BorderFlags.FixedType) != 0)
						Style = (BorderType) ReadEnumNow(resExtractor, typeof(BorderType));
					ImageResourceName = resExtractor.GetString();
					MaskResourceName = resExtractor.GetString();
					OuterBounds = ReadRectangle(resExtractor);
					Padding = ReadRectangle(resExtractor);
					InnerBounds = ReadRectangle(resExtractor);
					ContentMargin = ReadRectangle(resExtractor);
					GapBounds = ReadRectangle(resExtractor);
					Weight = resExtractor.GetInteger();
					ShadowBounds = ReadRectangle(resExtractor);
					Gap = resExtractor.GetInteger();
					ContentBounds = ReadRectangle(resExtractor);
					ClipBounds = ReadRectangle(resExtractor);
					Segments = ReadSegments(resExtractor);
					ClipInset = ReadRectangle(resExtractor);
					// Zero elements leaves Elements null.
					int nElements = resExtractor.GetInteger();
					if (nElements != 0)
					{
						Elements = new BorderElement[nElements];
						for (int i=0; i<nElements; i++)
							Elements[i] = new BorderElement(resExtractor);
					}
					// Gradient data follows only for borders whose flags announce a background.
					if ((Flags & BorderFlags.HasBackGrd) != 0)
					{
						GradientMode   = (LinearGradientMode) ReadEnumNow(resExtractor, typeof(LinearGradientMode));
						ColorKind      = (EC) ReadEnumNow(resExtractor, typeof(EC));
						GradientSegments = ReadSegments(resExtractor);
					}
					resExtractor.CloseData();
				}
			}
		}

		/// <summary>
		/// Reads only the header that Load also starts with: the flags, the style name skipped when
		/// FixedType is set, then the image resource name returned through sExtName. If the data
		/// cannot be opened, the result is zero flags and a null name.
		/// </summary>
		public static BorderFlags ReadFlags(ResourceExtractor resExtractor, string sConfig, out string sExtName)
		{
            BorderFlags flags = 0;
			if (resExtractor.OpenData(sConfig))
			{
                flags = (BorderFlags)resExtractor.GetInteger();
				if ((flags & BorderFlags.FixedType) != 0)
					resExtractor.GetString();
				sExtName = resExtractor.GetString();
				resExtractor.CloseData();
			}
			else
			{
				sExtName = null;
			}
			return flags;
		}
		#endregion Methods Load
	}

    /// <summary>
    /// Bitmap border whose images sit in numbered slots: 1 to 8 are the frame pieces, 9 to 14 are
    /// further pieces, 15 to 18 are the background and 19 to 22 the background gradient.
    /// </summary>
    sealed class BitmapBorder : BorderBase
	{
        /// <summary>
        /// Start offsets into the 16-entry stock image and mask arrays; eight consecutive stock
        /// entries are copied from the chosen offset.
        /// </summary>
        const int SIMPLE_ROUNDED10 = 0;
        const int SIMPLIFIED_SET = 8;
        const int FIRST10_SET = 16;
		/// <summary>
		/// Slot 0 is always null so that slot numbers equal the masked position values.
		/// </summary>
		internal Bitmap[] Images;
		internal Size[] ImageSizes;
		internal Bitmap[] MaskImages;
		internal Bitmap[] CornerImages;
        /// <summary>
        /// Loaded once and shared by every instance, so Dispose must not release them.
        /// </summary>
        internal static Bitmap[] StockImages;
        internal static Bitmap[] StockMasks;

		/// <summary>
		/// Builds the slot list in order, so each Add lands on the slot number its image belongs
		/// to. Load runs before the numbered images are fetched because the flags it reads decide
		/// which packs exist.
		/// </summary>
		public BitmapBorder(
		    ResourceExtractor resExtractor,
		    ResourceExtractor resExtractorMask,
		    ResourceExtractor resExtractorConfig,
		    string sFileName,
			string sConfig,
			Bitmap bmp
			)
		{
			CultureInfo ci = CultureInfo.InvariantCulture;
			ArrayList arrayBitmaps = new ArrayList(15);
            int n, i, j;
            string sName;
			
			arrayBitmaps.Add(null);

			// Slot 1 is the caller's bitmap when given, otherwise the image named by sFileName.
			if (bmp == null)
				bmp = (Bitmap) resExtractor.GetImage(sFileName);

			arrayBitmaps.Add(bmp);

			//borders demands internal images in same file
			//with names ended with '02', '03',  '08'
			Load(resExtractorConfig, sFileName, sConfig);
			// The result is a format template; string.Format with the slot number yields each
			// image name.
			sName = resExtractor.GetNameMask(null, sFileName, null, NameMaskOptions.internalTemplate);

			for (i=2; i<=8; i++)
			{
				bmp = (Bitmap) resExtractor.GetImage(string.Format(ci, sName, i));
				arrayBitmaps.Add(bmp);
			}

			// Nulls keep slots 9 to 14 occupied so that the background images still start at slot
			// 15.
			if ((Flags & BorderFlags.OnlyCorners) != 0)
			{
				for (i=9; i<15; ++i)
					arrayBitmaps.Add(null);
			}
			else
			{
				LoadImagesPack(ci, 9, 15, sName, resExtractor, arrayBitmaps, true);
			}
			// Chooses which eight stock images and masks fill slots 15 to 22.
			if ((Flags & BorderFlags.InternalSimpleRounded10) != 0)
				n = SIMPLE_ROUNDED10;
			else
				n = SIMPLIFIED_SET;
			// Only flags are set here and no background images are added, so Images ends at slot
			// 14.
			if ((Flags & BorderFlags.InternalSeperate) != 0)
			{
				Flags |= (BorderFlags.HasBackGrd | BorderFlags.HasBackGrdGradient);
			}
			else if ((Flags & (BorderFlags.HorizBackGrd | BorderFlags.VertBackGrd)) != 0)
			{
                CreateSystemSet();
				Flags |= (BorderFlags.HasBackGrd | BorderFlags.HasBackGrdGradient);
				for (i=15, j=n; i<23; ++i, ++j)
				    arrayBitmaps.Add(StockImages[j]);
			}
			else if (LoadImagesPack(ci, 15, 19, sName, resExtractor, arrayBitmaps, false))
			{
				// The background pack is all or nothing, and the gradient pack is tried only after
				// a complete background pack.
				Flags |= (BorderFlags.HasBackGrd);
				if (LoadImagesPack(ci, 19, 23, sName, resExtractor, arrayBitmaps, false))
					Flags |= (BorderFlags.HasBackGrdGradient);
			}

			Images = (Bitmap[]) arrayBitmaps.ToArray(typeof(Bitmap));
			int count = Images.Length;

			// MaskImages gets the same length as Images so both arrays share slot numbers. Any
			// mask pack that stops early keeps the masks already stored, and a missing background
			// mask pack clears the matching flag.
			if (MaskResourceName != null && MaskResourceName.Length != 0)
			{
				if (resExtractorMask == null)
					resExtractorMask = BorderHelper.Create(resExtractorConfig, MaskResourceName);
				if (resExtractorMask != null)
				{
					MaskImages = new Bitmap[count];
					sName = resExtractorMask.GetNameMask(null, "mask01.bmp", null, NameMaskOptions.masks);
					LoadImagesPack(ci, 1, 9, sName, resExtractorMask, MaskImages, 1);
					if ((Flags & BorderFlags.OnlyCorners) == 0)
						LoadImagesPack(ci, 9, 15, sName, resExtractorMask, MaskImages, 9);

					if ((Flags & BorderFlags.InternalSeperate) == 0)
					{
						if ((Flags & (BorderFlags.HorizBackGrd | BorderFlags.VertBackGrd)) != 0)
						{
							for (i=15, j=n; i<23; ++i, ++j)
								MaskImages[i] = StockMasks[j];
						}
						else
						{
							if ((Flags & BorderFlags.HasBackGrd) != 0)
							{
								if (!LoadImagesPack(ci, 15, 19, sName, resExtractorMask, MaskImages, 15))
									Flags &= ~(BorderFlags.HasBackGrd);
							}
							if ((Flags & (BorderFlags.HasBackGrd | BorderFlags.HasBackGrdGradient))
								== (BorderFlags.HasBackGrd | BorderFlags.HasBackGrdGradient))
							{
								if (!LoadImagesPack(ci, 19, 23, sName, resExtractorMask, MaskImages, 19))
									Flags &= ~(BorderFlags.HasBackGrdGradient);
							}
						}
					}
				}
			}

			// Each slot's size comes from its image, or from its mask when the image is missing;
			// slot 0 stays empty.
			ImageSizes = new Size[count];
			for (i=1;i<count;i++)
			{
				if (Images[i] != null)
					ImageSizes[i] = Images[i].Size;
				else if (MaskImages != null && MaskImages[i] != null)
					ImageSizes[i] = MaskImages[i].Size;
			}

			// The four corner overlays come from the mask source as maskExt images 1 to 4, stored
			// in slots 0 to 3.
			if ((Flags & BorderFlags.HasExt) != 0)
			{
				CornerImages = new Bitmap[4];
				sName = resExtractorMask.GetNameMask(null, "maskExt01.bmp", null, NameMaskOptions.masks);
				LoadImagesPack(ci, 1, 5, sName, resExtractorMask, CornerImages, 0);
			}
		}

        /// <summary>
        /// Lazily fills the shared stock arrays on the first call only; later calls return at once.
        /// </summary>
        static void CreateSystemSet()
        {
            if (StockImages != null)
                return;

            CultureInfo ci = CultureInfo.InvariantCulture;
            StockImages = new Bitmap[16];
            StockMasks  = new Bitmap[16];
            ResourceExtractor resExtractor = new StockResourceExtractor("Res.", "Stock");
            string sName = resExtractor.GetNameMask(null, "border01.bmp", null, NameMaskOptions.prefixSuffix);
            LoadImages(ci, 0, 16, sName, resExtractor, StockImages, 0);
            sName = resExtractor.GetNameMask(null, "mask01.bmp", null, NameMaskOptions.masks);
            LoadImagesPack(ci, 0, 16, sName, resExtractor, StockMasks, 0);
            resExtractor.Dispose();
        }
        
        #region Methods Load

		/// <summary>
		/// Appends images for numbers nFirstImage up to nLastImage minus one. With bRequired set,
		/// missing images are appended as nulls. Without it, the first missing image removes the j
		/// images this call already appended and returns false, so the list gains either the whole
		/// pack or nothing.
		/// </summary>
		static bool LoadImagesPack(
			CultureInfo ci,
			int nFirstImage,
			int nLastImage,
			string sName,
			ResourceExtractor resExtractor,
			ArrayList arrayBitmaps,
			bool bRequired)
		{
			int i, j;
			Bitmap bmp; 
			int startIndex = arrayBitmaps.Count;

			j = 0;
			for (i=nFirstImage; i<nLastImage; ++i)
			{
				bmp = (Bitmap) resExtractor.GetImage(string.Format(ci, sName, i));
				if (bmp == null && !bRequired)
				{
					arrayBitmaps.RemoveRange(startIndex, j);
					return false;
				}
				arrayBitmaps.Add(bmp);
				j++;
			}
			return true;
		}

		/// <summary>
		/// Stores every fetched result, nulls included, at consecutive indices from startIndex and
		/// always returns true.
		/// </summary>
		static bool LoadImages(
			CultureInfo ci,
			int nFirstImage,
			int nLastImage,
			string sName,
			ResourceExtractor resExtractor,
			Bitmap[] arrayBitmaps,
			int startIndex)
		{
			int i, index;
			Bitmap bmp;

			i = nFirstImage;
			index = startIndex;
			while (i < nLastImage)
			{
				bmp = (Bitmap) resExtractor.GetImage(string.Format(ci, sName, i));
				arrayBitmaps[index] = bmp;
				i++;
				index++;
			}
			return true;
		}

		/// <summary>
		/// Stops at the first missing image and returns false, keeping the images already written.
		/// Each stored Bitmap gets black made transparent, so black areas of masks do not paint.
		/// </summary>
		static bool LoadImagesPack(
			CultureInfo ci,
			int nFirstImage,
			int nLastImage,
            string sName,
            ResourceExtractor resExtractor,
			Image[] arrayBitmaps,
            int startIndex)
		{
			for (int i=nFirstImage; i<nLastImage; ++i)
			{
				Image img = resExtractor.GetImage(string.Format(ci, sName, i));
				if (img == null)
					return false;
				arrayBitmaps[startIndex++] = img;
                Bitmap bmp = img as Bitmap;
                if (bmp != null)
				    bmp.MakeTransparent(Color.Black);
			}
			return true;
        }
        #endregion Methods Load

		#region Interface IDisposable
		/// <summary>
		/// Stock bitmaps can sit in Images and MaskImages through the shared arrays, so they are
		/// filtered out by identity; corner images are never shared and are all released.
		/// </summary>
		public override void Dispose()
		{
			if (Images != null)
				foreach (Bitmap bmp in Images)
					if (bmp != null && (StockImages == null || Array.IndexOf(StockImages, bmp) < 0))
						bmp.Dispose();
			if (MaskImages != null)
				foreach (Image bmp in MaskImages)
					if (bmp != null && (StockMasks == null || Array.IndexOf(StockMasks, bmp) < 0))
						bmp.Dispose();
			if (CornerImages != null)
				foreach (Image bmp in CornerImages)
					if (bmp != null)
						bmp.Dispose();
		}
		#endregion Interface IDisposable

		#region Method BuildPainter
		public override BorderPainter BuildPainter()
		{
			return new BitmapBorderPainter(this);
		}
		#endregion Method BuildPainter
	}

	/// <summary>
	/// Paints a border from positions and rectangles and caches the ImageAttributes used to tint
	/// masks.
	/// </summary>
	abstract class BorderPainter
	{
		/// <summary>
		/// The color that ColorAttributes was built for, compared on each UpdateColorAttributes
		/// call to decide whether a rebuild is needed.
		/// </summary>
		internal Color CachedColor;
		internal ImageAttributes ColorAttributes;
		#region Property Color
		/// <summary>
		/// The ambient frame color, when an ambient is attached, takes precedence over the stored
		/// base color.
		/// </summary>
		public virtual Color Color
		{
			get
			{
				if (FrameAmbient != null)
					return FrameAmbient.GetElementColor(EC.Frame, BaseColor);
				else
					return BaseColor;
			}
			// Dropping the cached attributes makes the next UpdateColorAttributes build them again
			// for the new color.
			set
			{
				BaseColor = value;
				if (ColorAttributes != null)
					ColorAttributes.Dispose();
				if (Adornment != null)
					Adornment.Color = value;
				ColorAttributes  = null;
			}
		}
		#endregion Property Color
		internal IAdornment Adornment;
		internal IFrameAmbient FrameAmbient;
		internal Color BaseColor;
		#region Interface IDisposable
		public virtual void Dispose()
		{
			if (ColorAttributes != null)
			{
				ColorAttributes.Dispose();
				ColorAttributes = null;
			}
		}
		#endregion Interface IDisposable

		public abstract void PaintBorder(ref PaintInfo pi, AdornmentPosition position, ref Rectangle wallpaper, ref Rectangle target, ref PaintState ctx);
		public abstract void PaintTiled(ref PaintInfo pi, AdornmentPosition position, ref Rectangle wallpaper, ref Rectangle target, int axisLine, bool reverseShadow, ref PaintState ctx);
		public abstract Size GetElementSize(AdornmentPosition position);
		public abstract void PaintCorners(ref PaintInfo pi, ref Rectangle target);

		public void ApplyStyle(BorderType type)
		{
			Adornment = new DefaultBorder(type);
		}

		/// <summary>
		/// Shrinks the target so that the span between the two corner images is a whole multiple of
		/// the tile step. For example, a width of 100 with corners 10 and 12 wide leaves 78; with a
		/// step of 8 the remainder is 6, so the width becomes 94.
		/// </summary>
		internal void AdjustForCorners(ref Rectangle target, BorderBase borderRes)
		{
			int delta;
			if (borderRes.ContentMargin.Top > 0)
			{
				delta = target.Width - GetElementSize(AdornmentPosition.TopLeft).Width - GetElementSize(AdornmentPosition.TopRight).Width;
				target.Width -= delta % borderRes.ContentMargin.Top;
			}
			if (borderRes.ContentMargin.Left > 0)
			{
				delta = target.Height - GetElementSize(AdornmentPosition.TopLeft).Height - GetElementSize(AdornmentPosition.BottomLeft).Height;
				target.Height -= delta % borderRes.ContentMargin.Left;
			}
		}

		/// <summary>
		/// For example, target (0, 0, 100, 50) with padding (2, 3, 4, 5) gives (2, 3, 94, 42).
		/// </summary>
		internal Rectangle InsetRectangle(ref Rectangle target, ref Rectangle padding)
		{
			return new Rectangle(
				target.Left   + padding.Left,
				target.Top    + padding.Top,
				target.Width  - padding.Left - padding.Width,
				target.Height - padding.Top - padding.Height
				);
		}

		/// <summary>
		/// Places each segment against the target's edges. Left-anchored segments start at target.X
		/// + left; with ScaleToRight they stretch to right pixels short of the right edge,
		/// otherwise they are right pixels wide. For target X 0 and width 100 with left 4 and right
		/// 6, ScaleToRight gives X 4 and width 90. The vertical axis works the same way with top
		/// and bottom.
		/// </summary>
		internal Rectangle[] ComputeSegmentRects(BorderSegment[] rects, Rectangle target)
		{
			if (rects == null)
				return null;
			int nCount = rects.Length;
			if (nCount == 0)
				return null;
			
			Rectangle[] destinations = new Rectangle[nCount];
			for (int i=0; i<nCount; i++)
			{
				if ((rects[i].flags & SegmentFlags.AreaLeft) != 0)
				{
					destinations[i].X = rects[i].left + target.X;
					if ((rects[i].flags & SegmentFlags.ScaleToRight) != 0)
						destinations[i].Width = target.Right - rects[i].right - destinations[i].X;
					else
						destinations[i].Width = rects[i].right;
				}
				else
				{
					// Right-anchored: left is the width and right the gap to the right edge, so
					// left 10 and right 5 on a 100-wide target give X 85 and width 10.
					destinations[i].X = target.Right - rects[i].right - rects[i].left;
					destinations[i].Width = rects[i].left;
				}

				if ((rects[i].flags & SegmentFlags.AreaTop) != 0)
				{
					destinations[i].Y = rects[i].top + target.Y;
					if ((rects[i].flags & SegmentFlags.ScaleToBottom) != 0)
						destinations[i].Height = target.Bottom - rects[i].bottom - destinations[i].Y;
					else
						destinations[i].Height = rects[i].bottom;
				}
				else
				{
					destinations[i].Y = target.Bottom - rects[i].bottom - rects[i].top;
					destinations[i].Height = rects[i].top;
				}
			}
			return destinations;
		}

        /// <summary>
        /// Scales only the red, green and blue channels by the color's components, so a white mask
        /// paints in exactly that color. The caller owns the returned object and must dispose it.
        /// </summary>
        internal static ImageAttributes CreateColorAttributes(Color background)
        {
			ImageAttributes attributes = new ImageAttributes();
			ColorMatrix matrix = new ColorMatrix();
			matrix.Matrix00 = background.R / 255.0f;
			matrix.Matrix11 = background.G / 255.0f;
			matrix.Matrix22 = background.B / 255.0f;
			attributes.SetWrapMode(WrapMode.Tile);
			attributes.SetColorMatrix(matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
			return attributes;
        }

		/// <summary>
		/// Picks the color by precedence: the external color when FixedByAmbient is set, then the
		/// ambient frame color, then BaseColor. The attributes are rebuilt only when that color
		/// differs from the cached one or none exist yet.
		/// </summary>
		internal void UpdateColorAttributes(BorderBase borderRes, ref AdornmentInfo ai)
		{
			Color newColor;
			if ((borderRes.Flags & BorderFlags.FixedByAmbient) != 0)
				newColor = ai.clrExternal;
			else if (FrameAmbient != null)
				newColor = FrameAmbient.GetElementColor(EC.Frame, BaseColor);
			else
				newColor = BaseColor;

			if (newColor != CachedColor && ColorAttributes != null)
			{
				ColorAttributes.Dispose();
				ColorAttributes = null;
			}

			if (ColorAttributes == null)
			{
				CachedColor = newColor;
				ColorAttributes = CreateColorAttributes(newColor);
			}
		}
		#region Method ApplyInset

		/// <summary>
		/// Returns true only when a nonzero right padding was applied; callers use false to fall
		/// back on their own inset.
		/// </summary>
		public virtual bool ApplyInset(ref Rectangle target, bool shrink, BorderBase borderRes)
		{
			if (shrink)
			    AdjustForCorners(ref target, borderRes);

			if (borderRes.Padding.Width != 0)
			{
				target = InsetRectangle(ref target, ref borderRes.Padding);
				return true;
			}
			return false;
		}
		#endregion Method ApplyInset
	}

	/// <summary>
	/// Paints using the image, size and mask arrays of one BitmapBorder, taken by reference, so
	/// they stay valid only until that border is disposed.
	/// </summary>
	sealed class BitmapBorderPainter : BorderPainter
	{
		BitmapBorder borderRes;
		
		internal Bitmap[] images;
		internal Size[] imageSizes;
		internal Bitmap[] maskImages;
		internal BorderFlags flags;

		#region Constructor
		/// <summary>
		/// The flags are copied as a value, so later changes to the border's flags do not reach
		/// this painter.
		/// </summary>
		public BitmapBorderPainter(BitmapBorder res)
		{
			borderRes = res;
			images = borderRes.Images;
			imageSizes = borderRes.ImageSizes;
			maskImages = borderRes.MaskImages;
			flags = borderRes.Flags;

			if ((flags & BorderFlags.FixedType) != 0)
			{
				ApplyStyle(borderRes.Style);
			}
		}
		#endregion Constructor

		#region Method Paint
		public override void PaintBorder(ref PaintInfo pi, AdornmentPosition position, ref Rectangle wallpaper,	ref Rectangle target, ref PaintState ctx)
		{
			// The masked position value is the slot number in the image, size and mask arrays.
			int nImage = (int)position & (int)AdornmentPosition.MaskImageIndex;

			// A paint state can suppress the background fill even when the border asks for it.
			if ((flags & BorderFlags.FillBackground) != 0 && (ctx.Flags & PaintStateFlags.DisableBackground) == 0)
			{
				BorderHelper.FillRectGr(ref pi, ref target, null, ctx.BackgroundColor, null);
			}

			Graphics gr = pi.graphics.Graphics;
			// The tinted mask is stretched over the whole target first, and then the bitmap is
			// drawn at its natural size at the target's top-left corner, on top of the mask.
			if (maskImages != null)
			{
				Bitmap bmpMask = maskImages[nImage];
				if (bmpMask != null)
					gr.DrawImage(bmpMask, target, 0, 0, imageSizes[nImage].Width, imageSizes[nImage].Height, GraphicsUnit.Pixel, ColorAttributes);
			}
			Bitmap bmp = images[nImage];
			if (bmp != null)
				gr.DrawImage(images[nImage], target.X, target.Y);
		}

		/// <summary>
		/// Repeats the slot image along one edge: horizontally when reverseShadow is true,
		/// vertically otherwise.
		/// </summary>
		public override void PaintTiled(ref PaintInfo pi, AdornmentPosition position, ref Rectangle wallpaper, ref Rectangle target, int axisLine, bool reverseShadow, ref PaintState ctx)
		{
			int nImage = (int)position & (int)AdornmentPosition.MaskImageIndex;
            Bitmap bmp = images[nImage];
			int width  = imageSizes[nImage].Width;
			int height = imageSizes[nImage].Height;
			bool bMask = false;

			Graphics gr = pi.graphics.Graphics;
			Bitmap bmpMask = null;
			axisLine = 1;
			if (maskImages != null)
			{
				bmpMask = maskImages[nImage];
				// With NeedMask, the mask is tiled the same way as the image below; otherwise it
				// is stretched once over the target.
				if ((flags & BorderFlags.NeedMask) != 0 && axisLine != 0)
				{
					bMask = true;
				}
				else
				{
					if (bmpMask != null)
						gr.DrawImage(bmpMask, target, 0, 0, width, height, GraphicsUnit.Pixel, ColorAttributes);
					else
						bMask = false;
				}
			}
			if (axisLine == 0)
			{
				if (bmp != null)
					gr.DrawImage(bmp, target);
			}
			else
			{
				int x = target.Left;
				int y = target.Top;
				int nBound;
				if (reverseShadow)
				{
					nBound = target.Right - width;
					if (bMask)
					{
						Image maskImage = maskImages[nImage];
						while (x <= nBound)
						{
							Rectangle rc = new Rectangle(x, y, width, height);
							gr.DrawImage(maskImage, rc, 0, 0, width, height, GraphicsUnit.Pixel, ColorAttributes);
							x += width;
						}
						// The final partial tile receives the whole source image squeezed into the
						// remaining space. For example, a 50-wide target with 16-wide tiles draws
						// full tiles at 0, 16 and 32, then fits the tile into the last 2 pixels.
						if (x < target.Right)
						{
							Rectangle rc = new Rectangle(x, y, target.Right - x, height);
							gr.DrawImage(maskImage, rc, 0, 0, width, height, GraphicsUnit.Pixel, ColorAttributes);
						}
						// Restarts at the left edge so that the image tiles line up with the mask
						// tiles drawn just before.
						x = target.Left;
					}
					if (bmp != null)
					{
						while (x <= nBound)
						{
							gr.DrawImage(bmp, x, y);
							x += width;
						}
						if (x < target.Right)
						{
							Rectangle rc = new Rectangle(x, y, target.Right - x, height);
							gr.DrawImage(bmp, rc, 0, 0, width, height, GraphicsUnit.Pixel);
						}
					}
				}
				else
				{
					nBound = target.Bottom - height;
					if (bMask)
					{
						Image maskImage = maskImages[nImage];
						while (y <= nBound)
						{
							Rectangle rc = new Rectangle(x, y, width, height);
							gr.DrawImage(maskImage, rc, 0, 0, width, height, GraphicsUnit.Pixel, ColorAttributes);
							y += height;
						}
						if (y < target.Bottom)
						{
							Rectangle rc = new Rectangle(x, y, width, target.Bottom - y);
							gr.DrawImage(maskImage, rc, 0, 0, width, height, GraphicsUnit.Pixel, ColorAttributes);
						}
						y = target.Top;
					}
					if (bmp != null)
					{
						while (y <= nBound)
						{
							gr.DrawImage(bmp, x, y);
							y += height;
						}
						if (y < target.Bottom)
						{
							Rectangle rc = new Rectangle(x, y, width, target.Bottom - y);
							gr.DrawImage(bmp, rc, 0, 0, width, height, GraphicsUnit.Pixel);
						}
					}
				}
			}
		}

		#region Corners
		/// <summary>
		/// Requires CornerImages, which exist only for HasExt borders. The four overlays are drawn,
		/// tinted with the external color, inside a rectangle running from the origin to the
		/// target's right and bottom edges, and the attributes built here are disposed at the end.
		/// </summary>
		public override void PaintCorners(ref PaintInfo pi, ref Rectangle target)
		{
			ImageAttributes attr = CreateColorAttributes(pi.adornmentInfo.clrExternal);
			Image bmp;
			Rectangle rc;
			Graphics gr = pi.graphics.Graphics;

			bmp = borderRes.CornerImages[0];
			rc = new Rectangle(0, 0, bmp.Width, bmp.Height);
			gr.DrawImage(bmp, rc, 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, attr);

			bmp = borderRes.CornerImages[1];
			rc = new Rectangle(target.Right - bmp.Width, 0, bmp.Width, bmp.Height);
			gr.DrawImage(bmp, rc, 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, attr);

			bmp = borderRes.CornerImages[2];
			rc = new Rectangle(0, target.Bottom - bmp.Height, bmp.Width, bmp.Height);
			gr.DrawImage(bmp, rc, 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, attr);

			bmp = borderRes.CornerImages[3];
			rc = new Rectangle(target.Right - bmp.Width, target.Bottom - bmp.Height, bmp.Width, bmp.Height);
			gr.DrawImage(bmp, rc, 0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, attr);
			attr.Dispose();
		}
		#endregion Corners

		#endregion Method Paint

		/// <summary>
		/// Without padding, the target shrinks by the edge element sizes; the result is always
		/// true.
		/// </summary>
		public override bool ApplyInset(ref Rectangle target, bool shrink, BorderBase borderRes)
		{
			if (!base.ApplyInset(ref target, shrink, borderRes))
			{
				Size sizeTop    = GetElementSize(AdornmentPosition.Top);
				Size sizeBottom = GetElementSize(AdornmentPosition.Bottom);
				Size sizeLeft   = GetElementSize(AdornmentPosition.Left);
				Size sizeRight  = GetElementSize(AdornmentPosition.Right);

				target.Y += sizeTop.Height;
				target.Height -= sizeTop.Height + sizeBottom.Height;

				target.X += sizeLeft.Width;
				target.Width -= sizeLeft.Width + sizeRight.Width;
			}
			return true;
		}

		#region Method GetSize
		/// <summary>
		/// Composite positions, whose slot is zero, report the larger width and the larger height
		/// of their two corner images. For example, Top with a 10x8 top-left and a 12x6 top-right
		/// gives 12x8. Any other zero-slot position gives an empty size.
		/// </summary>
		public override Size GetElementSize(AdornmentPosition position)
		{
			int nImage = (int)position & (int)AdornmentPosition.MaskImageIndex;
			if (nImage != 0)
				return imageSizes[nImage];

			Size size0, sizeMax;
			AdornmentPosition first, second;

			switch (position)
			{
			case AdornmentPosition.Top:
				first = AdornmentPosition.TopLeft;
				second = AdornmentPosition.TopRight;
				break;
			case AdornmentPosition.Middle:
				first = AdornmentPosition.MiddleLeft;
				second = AdornmentPosition.MiddleRight;
				break;
			case AdornmentPosition.Bottom:
				first = AdornmentPosition.BottomLeft;
				second = AdornmentPosition.BottomRight;
				break;
			case AdornmentPosition.Left:
				first = AdornmentPosition.TopLeft;
				second = AdornmentPosition.BottomLeft;
				break;
			case AdornmentPosition.Right:
				first = AdornmentPosition.TopRight;
				second = AdornmentPosition.BottomRight;
				break;
			default:
				return new Size(0, 0);
			}
			size0   = imageSizes[(int) first & (int) AdornmentPosition.MaskImageIndex];
			sizeMax = imageSizes[(int) second & (int) AdornmentPosition.MaskImageIndex];
			return new Size(
				Math.Max(size0.Width,   sizeMax.Width),
				Math.Max(size0.Height,  sizeMax.Height)
				);
		}
		#endregion Method GetSize

	}

	#region Class BorderElement
    /// <summary>
    /// An adornment element placed relative to a base rectangle, read from the border
    /// configuration.
    /// </summary>
    sealed class BorderElement
    {
        internal Rectangle Bounds;
        internal AdornmentElement Element;

        #region Constructor
        /// <summary>
        /// The stream holds the element kind first, then its four rectangle values.
        /// </summary>
        public BorderElement(ResourceExtractor resExtractor)
        {
            Element = (AdornmentElement) resExtractor.GetInteger();
            Bounds = BorderBase.ReadRectangle(resExtractor);
        }
        #endregion Constructor

        /// <summary>
        /// Asks the host to draw the element with no graphics object and an empty rectangle.
        /// </summary>
        public void Draw(IAdornmentHost container)
        {
            Rectangle rectNull = new Rectangle(0, 0, 0, 0);

            container.DrawElement(null, Element, ref rectNull);
        }

        #region Method Draw
        /// <summary>
        /// A negative width or height shrinks the base size by that amount, while a non-negative
        /// one replaces it. For example, a base 200 wide becomes 180 with Bounds.Width -20, or 30
        /// with Bounds.Width 30.
        /// </summary>
        public void DrawInBounds(IAdornmentHost container, IGraphicsEx graphics, ref Rectangle rcBase)
		{
			Rectangle rcElement = rcBase;
			rcElement.X += Bounds.X;
			rcElement.Y += Bounds.Y;
			if (Bounds.Width < 0)
				rcElement.Width += Bounds.Width;
			else
				rcElement.Width = Bounds.Width;
			if (Bounds.Height < 0)
				rcElement.Height += Bounds.Height;
			else
				rcElement.Height = Bounds.Height;
			container.DrawElement(graphics, Element, ref rcElement);
		}
        #endregion Methods Draw
    }
	#endregion Class BorderElement
}

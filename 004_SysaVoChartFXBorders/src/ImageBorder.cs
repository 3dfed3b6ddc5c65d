/*
 * ImageBorder paints chart borders from bitmap pieces. A constructor or SetType loads a BorderBase
 * prototype, either from embedded resources chosen by ImageBorderType or from a .resources, .bmp
 * or .txt file, and builds a per-instance BorderPainter from it. Prototypes loaded by type go into
 * a static cache with one slot per enum value, each paired with a Mutex that IAdornment.Draw holds
 * while painting; a registry value can turn this caching off. Draw and RecalcLayout dispatch on
 * AdornmentItem: Self draws or lays out the whole frame, Slice handles strips between inner areas,
 * and Mask handles the balance border. ResourceFileReader serves images, icons and
 * semicolon-commented text values from files relative to one directory.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Text;
using System.Threading;
using Microsoft.Win32;
using SysaVo.ChartFX.Base;
using SysaVo.ChartFX.Borders.Design;

namespace SysaVo.ChartFX.Borders
{
	/// <summary>
	/// This class provides additional properties for the ChartFX 3D Border.
	/// </summary>
	/// <include file="Samples/ImageBorder/ImageBorder.xml" path="doc/Sample1/*"></include>
	[TypeConverter(typeof(ImageBorder.ImageBorderConverter))]
	public sealed class ImageBorder : MarshalByRefObject, IAdornment, IDisposable, IPersistable, IBorderAdornment
	{
		#region Constants

		/// <summary>
		/// BorderBitmapName is the image name handed to BitmapBorder when loading by type and from
		/// .resources or .txt sources.
		/// </summary>
		internal const string BorderBitmapName = "border01.bmp";
		internal const string MaskBitmapName = "mask01.bmp";
		internal const string MaskExtBitmapName = "maskExt01.bmp";

		#endregion

		/// <summary>
		/// Per-instance painter built from m_prototype; it carries the colors and frame ambient and
		/// does all the actual painting.
		/// </summary>
		private BorderPainter m_border;
		/// <summary>
		/// Source of every metric and flag used below; for type-based borders this object may be
		/// the shared cache entry.
		/// </summary>
		private BorderBase m_prototype;
		/// <summary>
		/// True when the prototype came from SetType and may be shared through the cache, so
		/// Dispose leaves it alone; false for file-loaded prototypes, which this instance owns.
		/// </summary>
		private bool m_bAssigned;
		private ImageBorderType m_type;
		private IAdornmentHost m_host;
		/// <summary>
		/// Index into the static cache and mutex arrays, or -1 for file-loaded borders, which then
		/// draw without taking any mutex.
		/// </summary>
		private int m_copiedFrom;
		/// <summary>
		/// One slot per ImageBorderType value, filled lazily by SetType the first time a type is
		/// used while caching is on.
		/// </summary>
		private static BorderBase[] m_BorderCache;
		/// <summary>
		/// Parallel to m_BorderCache; a mutex is created only when its slot is cached, and Draw
		/// uses it so that instances sharing one prototype paint one at a time.
		/// </summary>
		private static Mutex[] m_BorderMutexes;
		private static bool m_bCacheBorders;

		#region Static
	
		// This stuff it used in managing image caching.
		//
		static ImageBorder()
		{
			// Caching defaults to on; a CacheBorders value of 0 under the Server subkey of
			// ChartInfo.RegistryPath in HKLM turns it off, and any registry error leaves the
			// default in place.
			m_bCacheBorders = true;
			// lets see if we want caching turned off.
			RegistryKey key;
			object keyVal;
			try
			{
				key = Registry.LocalMachine.OpenSubKey(String.Format(@"{0}\Server",ChartInfo.RegistryPath));
				if(key!=null)
				{
					try 
					{
						keyVal = key.GetValue("CacheBorders");
						// Only an int value is honoured (a REG_DWORD reads back as int); any other
						// value type keeps caching on.
						if(keyVal != null && keyVal is int)
						{
							m_bCacheBorders = (((int)keyVal) != 0);
						} 
					} 
					catch {}
				
					key.Close();
				}			
			} 
			catch {}
						
			// Both arrays are indexed by (int)type, which relies on the enum values running from 0
			// to this count minus one.
			int nAllTypes = Enum.GetValues(typeof(ImageBorderType)).Length;  // IMPORTANT, the number of different borders
			m_BorderCache = new BorderBase[nAllTypes];			
			m_BorderMutexes = new Mutex[nAllTypes];
		}

		#endregion
		#region Construction / Destruction

		/// <summary>
		/// Allow zero-argument construction for remoting
		/// </summary>
		public ImageBorder() : this(ImageBorderType.Emboss)
		{
		}

		/// <summary>
		/// When loading, the saved color is read straight into the current painter's BaseColor, and
		/// SetType then carries that BaseColor over to the rebuilt painter, so the order of these
		/// calls matters.
		/// </summary>
		void IPersistable.Serialize(bool bSaving, IPersistBase persist)
		{
			m_type = (ImageBorderType)persist.Serialize("Type", m_type, ImageBorderType.Emboss);
			persist.Serialize("Color", ref m_border.BaseColor, Color.Empty);
			if(!bSaving)
				SetType(m_type, true);
		}

		/// <summary>
		/// Constructs a new ImageBorder instance.
		/// </summary>
		/// <param name="type">The type of the image border.</param>
		public ImageBorder(ImageBorderType type) : this(type,Color.Empty)
		{}
		/// <summary>
		/// Constructs a new ImageBorder instance.
		/// </summary>
		/// <param name="type">The type of the image border.</param>
		/// <param name="color">Border color</param>
		public ImageBorder(ImageBorderType type,Color color)
		{
			// bDispose is false because no painter exists yet; the color is applied to the freshly
			// built painter afterwards.
			SetType(type, false);
			m_border.Color = color;
		}

		/// <summary>
		/// Constructs a new ImageBorder instance.
		/// </summary>
		/// <param name="fileName">Filename.</param>
		public ImageBorder(string fileName)
		{
			// -1 marks the border as file-loaded, so Draw skips the per-type mutex.
			m_copiedFrom = -1;
			BorderBase imageBorderInfo = null;
			// Path.GetExtension keeps the leading dot, and lower-casing makes the match
			// case-insensitive, so "Frame.BMP" is taken as ".bmp".
			string sExtension = Path.GetExtension(fileName).ToLower(CultureInfo.CurrentCulture);
			m_bAssigned = false;

			// A .resources file is read through a stock extractor, and the bitmap named
			// border01.bmp is taken from it.
			if(sExtension == ".resources")
			{
				ResourceExtractor extractor = new StockResourceExtractor(null, fileName);
				imageBorderInfo = new BitmapBorder(
					extractor, null, extractor, BorderBitmapName, null, null);
				extractor.Dispose();
			}
			else if(sExtension == ".bmp")
			{
				// For a .bmp the file itself is the border bitmap, so its own full name is passed
				// as the image name.
				ResourceFileReader extractor = new ResourceFileReader(fileName);
				imageBorderInfo = new BitmapBorder( extractor, null, extractor, fileName, null, null);
				extractor.Dispose();
			}
			else if(sExtension == ".txt") // file
			{
				// A .txt file describes the border: ReadFlags pulls a coordinate string from it,
				// MakeTextExtractor wraps the reader with those coordinates, and border01.bmp is
				// looked up in the text file's directory.
				string	sCoords;
				ResourceExtractor auxExtractor;
		
				ResourceFileReader fe = new ResourceFileReader(fileName);
				BorderBase.ReadFlags(fe, fileName, out sCoords);
				auxExtractor = BorderHelper.MakeTextExtractor(fe, sCoords);


				imageBorderInfo = new BitmapBorder(auxExtractor, null, fe, BorderBitmapName, fileName, null);

				fe.Dispose();
			}

			// Any other extension leaves imageBorderInfo null and the constructor throws; a
			// prototype built here is owned by this instance, because m_bAssigned stays false.
			if(imageBorderInfo != null)
			{
				m_border = imageBorderInfo.BuildPainter();
				m_prototype = imageBorderInfo;
			}

			else
				throw new Exception();
		}

		/// <summary>
		/// The painter is always disposed; the prototype is disposed only when this instance owns
		/// it, because a type-based prototype can sit in the shared cache.
		/// </summary>
		void IDisposable.Dispose()
		{
			m_border.Dispose();
			if(!m_bAssigned)
				m_prototype.Dispose();
		}

		#endregion

		#region Private stuff

		/// <summary>
		/// Rebuilds the painter for a border type. It keeps the old color and ambient, disposes the
		/// old painter when asked, reuses or loads the prototype, optionally caches it with a new
		/// mutex, and then restores color and ambient on the new painter.
		/// </summary>
		private void SetType(ImageBorderType type, bool bDispose)
		{
		
			string sResourceBase;
			bool   bTryToLoadFromFile;
			int iType = (int)type;


			BorderBase prototype = null;

			Color colorBackup = Color.Empty;
			IFrameAmbient frameAmbientBackup = null;

			// Keep back frame ambient and color.
			//
			if(m_border != null)
			{
				// m_border is null on the first call from a constructor, so the new painter then
				// starts with Color.Empty and a null ambient.
				colorBackup = m_border.BaseColor;
				frameAmbientBackup = m_border.FrameAmbient;
			}

			// This goes through IDisposable.Dispose, so the old painter is released, along with
			// the old prototype when it was file-loaded and owned.
			if(bDispose)
				((IDisposable)this).Dispose();

			m_type = type;
			m_copiedFrom = iType;

			// A cache hit shares one BorderBase among every instance of this type; with caching
			// off the slot stays null, and each call loads a fresh prototype.
			if(m_BorderCache[iType] != null)
			{
				prototype = m_BorderCache[iType];
			}
			else 
			{
				sResourceBase = type.ToString(CultureInfo.InvariantCulture);
				bTryToLoadFromFile = true;

				// Resources are looked up under the prefix "Res." with the enum name as the base,
				// so each type needs its own resource set.
				ResourceExtractor extraction = new StockResourceExtractor("Res." , sResourceBase);
				ResourceExtractor resExtractor = extraction;
				if(bTryToLoadFromFile)
				{
					string	sCoords;
					// border.txt inside that resource set may supply coordinates; when the string
					// is non-empty, a text extractor wrapping the stock one becomes BitmapBorder's
					// first extractor, while the stock one stays the third.
					BorderBase.ReadFlags(extraction, "border.txt", out sCoords);
					if(sCoords != null && sCoords.Length > 0)
						resExtractor = BorderHelper.MakeTextExtractor(extraction, sCoords);
				}

				prototype = new BitmapBorder(resExtractor, null, extraction, BorderBitmapName, null, null);

				// The mutex is created only together with a cached prototype, so Draw finds a null
				// mutex and locks nothing when caching is off.
				if(m_bCacheBorders)
				{
					m_BorderCache[iType] = prototype;		
					m_BorderMutexes[iType] = new Mutex();
				}

				// The identity check stops the same extractor from being disposed twice when no
				// text extractor was made.
				extraction.Dispose();
				if(resExtractor != extraction)
					resExtractor.Dispose();
			}

			m_border = prototype.BuildPainter();
			m_prototype = prototype;

			// Marks the prototype as not owned, whether or not it was actually cached, so Dispose
			// never releases it.
			m_bAssigned = true;

			m_border.BaseColor = colorBackup;
			m_border.FrameAmbient = frameAmbientBackup;

		}

		/// <summary>
		/// Paints one horizontal edge as left corner, tiled middle and right corner. Source rows
		/// start at m_rawHeightIn and destination rows at m_depth; for FromBottom pieces each piece
		/// is lifted by its own height but never above m_maxHeightIn. For example, with m_depth
		/// 200, corner height 12 and m_maxHeightIn 20, rDst.Y = max(188, 20) = 188. The method
		/// returns the left and right corner heights and, under calcMaxWidth, widens
		/// m_depthIn/m_depthOut.
		/// </summary>
		private void AppendInfo(ref PaintInfo paintInfo, ref Rectangle rcInternal, ref PaintState additional,
			AdornmentPosition type, AdornmentPosition typeExt, AdornmentPosition typeInside,
			out int nMaxHeightIn, out int nMaxHeightOut)
		{
			Size szThis = m_border.GetElementSize(type);
			Size szThisExt = m_border.GetElementSize(typeExt);
			Size szThisInside = m_border.GetElementSize(typeInside);
			bool bFromBottom = (type & AdornmentPosition.FromBottom) != 0; 
			int left = szThis.Width;
			int hin = szThis.Height;
			int depthInState = additional.m_depth;


			Rectangle rSrc = new Rectangle(0, additional.m_rawHeightIn, left, hin);
			Rectangle rDst = new Rectangle(rcInternal.Left, depthInState, left, hin);
			if(bFromBottom) 
				rDst.Y = Math.Max(depthInState-szThis.Height , additional.m_maxHeightIn);
			
			m_border.PaintBorder(ref paintInfo, type, ref rSrc, ref rDst, ref additional);

			
			// The middle piece is read one left-corner width to the right of the left corner in
			// the source bitmap.
			rSrc.Offset(left,0);
			rDst.Offset(left , 0);
			// The middle piece spans the width left between the corners, e.g. 300 - 10 - 12 = 278
			// for corners 10 and 12 wide.
			rDst.Width = rcInternal.Width - left - szThisInside.Width;
			rDst.Height = szThisExt.Height;
			if(bFromBottom) 
				rDst.Y = Math.Max(depthInState-szThisExt.Height , additional.m_maxHeightIn);

			// The tiling offset is ContentMargin.Width for bottom edges and ContentMargin.Top for
			// top edges.
			m_border.PaintTiled(ref paintInfo, typeExt, ref rSrc, ref rDst, 
				bFromBottom ? m_prototype.ContentMargin.Width : m_prototype.ContentMargin.Top, true, ref additional);

			// The source moves by the left corner's width again, not the middle's, so the right
			// corner is read two left-corner widths from the start.
			rSrc.Offset(left , 0);
			rDst.X = rDst.Right;
			rDst.Size = szThisInside;
			if(bFromBottom) 
				rDst.Y = Math.Max(depthInState-szThisInside.Height , additional.m_maxHeightIn);
		
			m_border.PaintBorder(ref paintInfo, typeInside, ref rSrc, ref rDst, ref additional);


			nMaxHeightIn = hin;
			nMaxHeightOut = szThisInside.Height;

			// Only PaintState callers that set calcMaxWidth collect the widest corners; DrawBorder
			// and DrawBalanceBorder leave it unset.
			if((additional.m_flags & PaintStateFlags.calcMaxWidth) != 0)
			{
				additional.m_depthIn = Math.Max(additional.m_depthIn, left);
				additional.m_depthOut = Math.Max(additional.m_depthOut, szThisInside.Width);
			}
		}
		/// <summary>
		/// Tiles one vertical side piece into rc, reading source rows from depth. A ReverseX piece
		/// is shifted left by its width, so a strip anchored at the right edge is drawn inside it.
		/// The method returns the element height even when rc.Height is zero or negative and
		/// nothing is painted.
		/// </summary>
		private int AppendSideElementValue(ref PaintInfo paintInfo, ref Rectangle rc, int depth, AdornmentPosition type, ref PaintState additional)
		{
			int position;
			Size szElement = m_border.GetElementSize(type);
			if(rc.Height > 0)
			{
				Rectangle rSrc = new Rectangle(0, depth, szElement.Width, szElement.Height);
				switch(type)
				{
					// Only the left strip tiles from ContentMargin.Left; every other side element
					// uses ContentMargin.Width.
					case AdornmentPosition.LeftValueText:
						position = m_prototype.ContentMargin.Left;
						break;
					default:
						position = m_prototype.ContentMargin.Width;
						break;
				}
				if((type & AdornmentPosition.ReverseX) != 0)
					rc.X -= szElement.Width;
				rc.Width = szElement.Width;
				m_border.PaintTiled(ref paintInfo, type, ref rSrc, ref rc, position, false, ref additional);
			}
			return szElement.Height;
		}

		/// <summary>
		/// Draws the full frame: it trims rcInternal for corners, paints the top edge, the left and
		/// right strips between the corners, and then the bottom edge. m_maxHeightIn is stored
		/// before the bottom edge so that bottom pieces cannot rise into the top band, and
		/// m_maxHeightOut is recorded afterwards.
		/// </summary>
		private void BuildBorder(ref PaintInfo paintInfo, ref Rectangle rcInternal, ref PaintState additional)
		{
			Rectangle rcExt = new Rectangle(0, 0, 0, 0);

			m_border.AdjustForCorners(ref rcInternal,m_prototype);

			int maxHeightInTop;
			int maxHeightInBottom;
			AppendInfo(ref paintInfo, ref rcInternal, ref additional,
				additional.m_topLeft, additional.m_topValue, additional.m_topRight,
				out maxHeightInTop, out maxHeightInBottom);

			int maxHeightIn = Math.Max(maxHeightInTop, maxHeightInBottom);
			additional.m_maxHeightIn = maxHeightIn;
			rcExt.X = rcInternal.Left;
			rcExt.Y = rcInternal.Top + maxHeightInTop;
			// The strip runs between the corners, e.g. internal height 200, top-left 15 and
			// bottom-left 10 give a strip 175 high starting 15 down.
			rcExt.Height = rcInternal.Height - (maxHeightInTop + m_border.GetElementSize(additional.m_bottomLeft).Height);

			int szLeftVal = AppendSideElementValue(ref paintInfo, ref rcExt, maxHeightInTop, additional.m_leftValue, ref additional);

			rcExt.X = rcInternal.Right;
			rcExt.Y = rcInternal.Top + maxHeightInBottom;
			rcExt.Height = rcInternal.Height - (maxHeightInBottom + m_border.GetElementSize(additional.m_bottomRight).Height);
			
			// The right strip also reads its source from maxHeightInTop, the top-left corner's
			// height, and not from the right corner's.
			AppendSideElementValue(ref paintInfo, ref rcExt, maxHeightInTop, additional.m_rightValue, ref additional);

			// The bottom edge reads source rows below the top corner and the left strip, e.g. 15 +
			// 4 = 19, and paints from rcInternal.Bottom upward.
			maxHeightInTop += szLeftVal;
			additional.m_rawHeightIn = maxHeightInTop; 
			additional.m_depth = rcInternal.Bottom;

			AppendInfo(ref paintInfo, ref rcInternal, ref additional,
				additional.m_bottomLeft, additional.m_bottomValue, additional.m_bottomRight,
				out maxHeightInTop, out maxHeightInBottom);
			additional.m_maxHeightOut = Math.Max(maxHeightInTop , maxHeightInBottom);
		}
		/// <summary>
		/// Draws the Self frame in order: an optional gradient under the segments (drawBefore),
		/// color setup, fills with clrExternal outside the OuterBounds margins, an optional
		/// background frame inset by InnerBounds, the image pieces, the 3D elements, and finally an
		/// inset that leaves rcInternal as the inner area for the caller.
		/// </summary>
		private void DrawBorder(ref AdornmentInfo adornmentInfo, ref PaintInfo paintInfo, 
			ref Rectangle rcInternal, bool bTryToDraw3DValues)
		{
			Rectangle rc;
			Brush brush;
			// adornedBackground keeps the rectangle as it was before AdjustForCorners;
			// difWidth/difHeight measure the shrink, and the right and bottom fills grow by it.
			// Width 400 trimmed to 390 gives difWidth 10, so the right fill starts at Right -
			// Width - 10 and is Width + 10 wide.
			Rectangle adornedBackground = rcInternal;
			IGraphicsEx ex = paintInfo.gx;


			if((m_prototype.Flags & BorderFlags.drawBefore) != 0)
			{
				Rectangle[] arr = m_border.ComputeSegmentRects(m_prototype.GradientSegments, rcInternal);
				if(arr != null)
				{
					Color color1 = m_border.FrameAmbient.GetElementColor(ElementColor.Graph,m_border.BaseColor);
					Color color2 = m_border.FrameAmbient.GetElementColor(m_prototype.ColorKind,Color.Empty);
					Brush bgBrush = new System.Drawing.Drawing2D.LinearGradientBrush(
						adornedBackground, color1, color2, m_prototype.GradientMode);
					paintInfo.gx.FillRectangles(bgBrush , arr);
					bgBrush.Dispose();
				}
			}

			m_border.UpdateColorAttributes(m_prototype, ref adornmentInfo);
			m_border.AdjustForCorners(ref rcInternal,m_prototype);
			int difWidth = adornedBackground.Width - rcInternal.Width;
            int difHeight = adornedBackground.Height - rcInternal.Height;
			// A transparent external color skips all outer fills, and with them the
			// partialExtended corner painting.
			if(adornmentInfo.clrExternal != Color.Transparent)
			{
				brush = new SolidBrush(adornmentInfo.clrExternal);

				// OuterBounds is used as four margins: Top and Left as the top and left
				// thicknesses, Height as the bottom and Width as the right; a zero margin draws
				// nothing.
				Rectangle maskClip = m_prototype.OuterBounds;

				if(maskClip.Top != 0)
				{
					rc = new Rectangle(adornedBackground.Left, adornedBackground.Top, 
						adornedBackground.Width, maskClip.Top);
					ex.FillRectangle(brush , rc);
				}
				if(maskClip.Left != 0)
				{
					rc = new Rectangle(adornedBackground.Left, adornedBackground.Top, 
						maskClip.Left, adornedBackground.Height);
					ex.FillRectangle(brush , rc);
				}
				if(maskClip.Height != 0)
				{
					rc = new Rectangle(adornedBackground.Left, 
						adornedBackground.Bottom-maskClip.Height-difHeight, 
						adornedBackground.Width, maskClip.Height+difHeight);
					ex.FillRectangle(brush , rc);
				}
				if(maskClip.Width != 0)
				{
					rc = new Rectangle(adornedBackground.Right-maskClip.Width-difWidth, 
						adornedBackground.Top, maskClip.Width+difWidth,
						adornedBackground.Height);
					ex.FillRectangle(brush , rc);
				}
				
				brush.Dispose();
				if((m_prototype.Flags & BorderFlags.partialExtended) != 0)
					m_border.PaintCorners(ref paintInfo, ref adornedBackground);
			}


			// The background rectangle is saved in rBack even when bNoBack skips painting, because
			// DrawBorderForSliceInt later carves slices out of it.
			rc = m_border.InsetRectangle(ref rcInternal, ref m_prototype.InnerBounds);

			if(!adornmentInfo.bNoBack)
				BorderHelper.DrawFrame(ref paintInfo, ref rc, adornmentInfo.adornmentBack, adornmentInfo.clrBack, null);
			
			adornmentInfo.rBack = rc;

			// m_flags is 0 here, so neither calcMaxWidth nor gradBack applies to the Self frame.
			PaintState addInfo = new PaintState();

			addInfo.m_flags = 0;
			addInfo.m_rawHeightIn = 0;
			addInfo.m_depth       = rcInternal.Top;

			addInfo.m_clrBack       = adornmentInfo.clrBack;
			addInfo.m_clrExternal   = adornmentInfo.clrExternal;

			addInfo.m_topLeft       = AdornmentPosition.TopLeft;
			addInfo.m_topValue      = AdornmentPosition.TopValueText;
			addInfo.m_topRight      = AdornmentPosition.TopRight;
			addInfo.m_bottomLeft    = AdornmentPosition.BottomLeft;
			addInfo.m_bottomValue   = AdornmentPosition.BottomValueText;
			addInfo.m_bottomRight   = AdornmentPosition.BottomRight;
			addInfo.m_leftValue     = AdornmentPosition.LeftValueText;
			addInfo.m_rightValue    = AdornmentPosition.RightValueText;

			BuildBorder(ref paintInfo, ref rcInternal, ref addInfo);

			// DrawBorderForSliceInt passes false, so border elements are drawn only for the Self
			// frame.
			if(bTryToDraw3DValues)
			{
				if(adornmentInfo.host != null && m_prototype.Elements != null)
				{
					foreach(BorderElement element in m_prototype.Elements)
						element.DrawInBounds(adornmentInfo.host, paintInfo.gx , ref rcInternal);
				}
			}

			m_border.ApplyInset(ref rcInternal,false,m_prototype);
		}

		/// <summary>
		/// Draws a slice between inner areas; bit 0x200 of placement marks a vertical slice. With
		/// noMask, a Weight- or Gap-thick strip is cut from rIner, filled with clrExternal, and a
		/// full frame without elements is drawn in the rest. Otherwise the slice's share is cut
		/// from rBack and its background painted, the slice images are drawn, and rIner shrinks by
		/// the same amount DrawInternal uses.
		/// </summary>
		private void DrawBorderForSliceInt(ref PaintInfo paintInfo, ref Rectangle rIner,
			InternalBorder placement, ref AdornmentInfo adornmentInfo) 
		{
			int dimInternal, dimExternal;

			if((m_prototype.Flags & BorderFlags.noMask) != 0) // SLICE
			{

				if(((int)placement & 0x200) != 0)
				{
					// For RIGHT the strip takes the old left edge and rIner moves past it: X 100,
					// width 300 and Weight 8 give a strip at 100 of width 8 and rIner at 108 of
					// width 292. Any other vertical placement puts the strip at the right edge.
					dimExternal  = m_prototype.Weight; 
					rIner.Width -= dimExternal; 
					if(placement == InternalBorder.RIGHT)
					{
						dimInternal = rIner.X;
						rIner.X += dimExternal;
					}
					else
						dimInternal = rIner.Right;

					Rectangle rExt = new Rectangle(dimInternal , rIner.Y, dimExternal , rIner.Height);

					BorderHelper.DrawFrame(ref paintInfo, ref rExt, null, adornmentInfo.clrExternal, null);

				}
				else
				{
					// Horizontal slices use Gap as thickness; for BOTTOM the strip sits at the old
					// top and rIner moves down.
					dimExternal  = m_prototype.Gap; 
					rIner.Height-= dimExternal; 
					if(placement == InternalBorder.BOTTOM)
					{
						dimInternal = rIner.Y;
						rIner.Y += dimExternal;
					}
					else
						dimInternal = rIner.Bottom;
										
					Rectangle rExt = new Rectangle(rIner.X , dimInternal , rIner.Width, dimExternal);
					BorderHelper.DrawFrame(ref paintInfo, ref rExt, null, adornmentInfo.clrExternal, null);
					
				}

				DrawBorder(ref adornmentInfo, ref paintInfo, ref rIner, false);
			}
			else // EMBOSS OR MASK
			{
				Rectangle rcExt = new Rectangle(0,0,0,0);
				Rectangle rcBorder = adornmentInfo.rBack;
				PaintState add = new PaintState();
				int increment;

				// For LEFT with drawAfter set, the background piece reaches rIner's right edge:
				// rBack.Left 10 and rIner X 50, width 100 give width 140. rBack then moves past
				// the piece, plus ClipBounds.Left when drawAfter is clear, so the next slice
				// starts after it.
				if(((int)placement & 0x200) != 0)
				{
					if(placement == InternalBorder.LEFT) // Change sizes
					{
						if((m_prototype.Flags & BorderFlags.drawAfter) == 0)
						{
							rcBorder.Width = rcBorder.Left - rIner.Left + rIner.Width;
							rcBorder.Width += m_prototype.ContentBounds.Left;
							increment = rcBorder.Width + m_prototype.ClipBounds.Left;
						} 
						else
						{
							rcBorder.Width = rIner.Left - rcBorder.Left + rIner.Width;
							increment = rcBorder.Width;
						}
						adornmentInfo.rBack.X += increment;
					}
					else
					{
						// The right piece is rBack.Right - rIner.Left - ContentBounds.Width wide
						// and sits flush with rBack's right edge; rBack then loses that width plus
						// ClipBounds.Width.
						rcBorder.Width =  rcBorder.Right - rIner.Right + rIner.Width - m_prototype.ContentBounds.Width;
						rcBorder.X = adornmentInfo.rBack.Right - rcBorder.Width;
						increment = rcBorder.Width + m_prototype.ClipBounds.Width;
					}
					adornmentInfo.rBack.Width -= increment;
				}
				else
				{
					if(placement == InternalBorder.TOP) // Change sizes
					{
						if((m_prototype.Flags & BorderFlags.drawAfter) == 0)
						{
							rcBorder.Height = rcBorder.Top - rIner.Top + rIner.Height;
							rcBorder.Height += m_prototype.ContentBounds.Top;
							increment = rcBorder.Height + m_prototype.ClipBounds.Top;
						} 
						else
						{
							rcBorder.Height = rIner.Top - rcBorder.Top + rIner.Height;
							increment = rcBorder.Height;
						}
						adornmentInfo.rBack.Y += increment;
					}
					else
					{
						// Mirror of the right-hand case for the bottom: the piece is aligned to
						// rBack's bottom and rBack loses its height plus ClipBounds.Height.
						rcBorder.Height =  rcBorder.Bottom - rIner.Bottom + rIner.Height - m_prototype.ContentBounds.Height;
						rcBorder.Y = adornmentInfo.rBack.Bottom - rcBorder.Height;
						increment = rcBorder.Height + m_prototype.ClipBounds.Height;
					}
					
					adornmentInfo.rBack.Height -= increment;
				}
				
				if(!adornmentInfo.bNoBack)
					BorderHelper.DrawFrame(ref paintInfo, ref rcBorder, adornmentInfo.adornmentBack, adornmentInfo.clrBack, adornmentInfo.host);

				rcBorder = rIner;
				// The foreground is a top cap, a tiled middle and a bottom cap. LEFT aligns them
				// Weight in from rIner's right with normal alignment; RIGHT offsets them by
				// GapBounds.Left with inverted alignment.
				if(((int)placement & 0x200) != 0)
				{
					if(!adornmentInfo.bNoAdornment)
					{
						// foreground
						Size szTopValText = m_border.GetElementSize(AdornmentPosition.VerticalSliceTop);
						Size szBottomValText = m_border.GetElementSize(AdornmentPosition.VerticalSliceBottom);
						
						if(placement == InternalBorder.LEFT) 
						{
							rcBorder.X = rcBorder.Right - m_prototype.Weight;
							add.m_invertAlign = false;

						}
						else
						{
							rcBorder.X += m_prototype.GapBounds.Left;
							add.m_invertAlign = true;
						}

						rcBorder.Y -= m_prototype.GapBounds.Top;

						rcBorder.Size = szTopValText;
						m_border.PaintBorder(ref paintInfo , AdornmentPosition.VerticalSliceTop, ref rcExt, ref rcBorder, ref add);

						rcBorder.Y += szTopValText.Height;
						// The middle fills the rest of the height extended by both GapBounds
						// margins, e.g. 200 + 4 + 4 - (10 + 10) = 188.
						rcBorder.Height = rIner.Height + m_prototype.GapBounds.Top + m_prototype.GapBounds.Height
							-(szTopValText.Height+szBottomValText.Height);
						rcBorder.Width = m_border.GetElementSize(AdornmentPosition.VerticalSlice).Width;

						m_border.PaintTiled(ref paintInfo, AdornmentPosition.VerticalSlice, ref rcExt, ref rcBorder, 
							m_prototype.ContentMargin.Left, false, ref add);

						rcBorder.Y = rIner.Bottom-szBottomValText.Height+m_prototype.GapBounds.Height;
						rcBorder.Size = szBottomValText;

						m_border.PaintBorder(ref paintInfo, AdornmentPosition.VerticalSliceBottom, ref rcExt, ref rcBorder, ref add);

					}

					// This shrink matches the GapBounds.Width that DrawInternal takes off
					// rcObserver for masked vertical slices, keeping painting and layout in step.
					dimInternal = m_prototype.GapBounds.Width;
					if(placement == InternalBorder.RIGHT)
						rIner.X += dimInternal;
					rIner.Width -= dimInternal;
				}
				else
				{
					Size szLeftVal;
					Size szRightVal;

					if(!adornmentInfo.bNoAdornment)
					{
						// foreground
						szLeftVal = m_border.GetElementSize(AdornmentPosition.HorizontalSliceLeft);
						szRightVal = m_border.GetElementSize(AdornmentPosition.HorizontalSliceRight);
						
						// Horizontal counterpart: TOP places the pieces Gap above rIner's bottom;
						// BOTTOM offsets them by ShadowBounds.Top with inverted alignment.
						if(placement == InternalBorder.TOP) 
						{
							rcBorder.Y = rcBorder.Bottom - m_prototype.Gap;
							add.m_invertAlign = false;

						}
						else
						{
							rcBorder.Y += m_prototype.ShadowBounds.Top;
							add.m_invertAlign = true;
						}

						rcBorder.X -= m_prototype.ShadowBounds.Left;

						rcBorder.Size = szLeftVal;

						m_border.PaintBorder(ref paintInfo , AdornmentPosition.HorizontalSliceLeft , ref rcExt, ref rcBorder, ref add);

						rcBorder.X += szLeftVal.Width;
						// As in the vertical case, the tiled middle spans rIner's width widened by
						// both ShadowBounds margins, minus the two end caps.
						rcBorder.Width = rIner.Width + m_prototype.ShadowBounds.Left + m_prototype.ShadowBounds.Width
							-(szLeftVal.Width + szRightVal.Width);
						rcBorder.Height = m_border.GetElementSize(AdornmentPosition.HorizontalSlice).Height;

						m_border.PaintTiled(ref paintInfo, AdornmentPosition.HorizontalSlice, ref rcExt, ref rcBorder, 
							m_prototype.ContentMargin.Left, true, ref add);

						rcBorder.X = rIner.Right-szRightVal.Width+m_prototype.ShadowBounds.Width;
						rcBorder.Size = szRightVal;

						m_border.PaintBorder(ref paintInfo, AdornmentPosition.HorizontalSliceRight, ref rcExt, ref rcBorder, ref add);

					}

					// This matches the ShadowBounds.Height that DrawInternal uses for masked
					// horizontal slices.
					dimInternal = m_prototype.ShadowBounds.Height;
					if(placement == InternalBorder.BOTTOM)
						rIner.Y += dimInternal;
					rIner.Height -= dimInternal;
				}
			}
		}

		/// <summary>
		/// Draws the balance border. When the painter carries its own adornment, drawing is
		/// delegated with clrExternal temporarily swapped for the painter Color and then restored.
		/// Otherwise mask pieces are used, switching to the InvAlign pieces under invertVAlign; the
		/// segments get a solid fill when the back color differs from the external one and is not
		/// transparent. The frame is then built and rcInternal is shrunk through CalcBalanceBorder.
		/// </summary>
		private void DrawBalanceBorder(ref PaintInfo paintInfo, ref Rectangle rcInternal, ref AdornmentInfo adornmentInfo)
		{
			AdornmentPosition typeTopValue, typeLeftValue, typeRightValue, typeBottomValue;
			
			
			IAdornment balanceBorder = m_border.Adornment;
			if(balanceBorder != null)
			{
				Color bodyBackup = adornmentInfo.clrExternal;
				adornmentInfo.clrExternal = m_border.Color;
				balanceBorder.Draw(
					AdornmentItem.Self, paintInfo.gx, ref rcInternal, ref adornmentInfo, ref paintInfo);
				adornmentInfo.clrExternal = bodyBackup;
				return;
			}
			
			m_border.AdjustForCorners(ref rcInternal,m_prototype);

			if((m_prototype.Flags & BorderFlags.invertVAlign) == 0)
			{
				typeTopValue = AdornmentPosition.HorizontalSlice;
				typeLeftValue = AdornmentPosition.VerticalSlice;
				typeRightValue = AdornmentPosition.VerticalSlice;
				typeBottomValue = AdornmentPosition.HorizontalSlice;
			}
			else
			{
				typeTopValue = AdornmentPosition.MaskTopInvAlign;
				typeLeftValue = AdornmentPosition.MaskLeftInvAlign;
				typeRightValue = AdornmentPosition.MaskRightInvAlign;
				typeBottomValue = AdornmentPosition.MaskBottomInvAlign;
			}

			PaintState addInfo = new PaintState();

			// The state flag is set here but not in DrawBorder, so the shared painter can tell
			// balance painting from Self painting.
			addInfo.m_flags = PaintStateFlags.state;
			if(adornmentInfo.clrBack != adornmentInfo.clrExternal && adornmentInfo.clrBack != Color.Transparent) 
				addInfo.m_flags |= PaintStateFlags.gradBack;
			addInfo.m_rawHeightIn = 0;
			addInfo.m_depth       = rcInternal.Top;
			addInfo.m_clrBack       = adornmentInfo.clrBack;
			addInfo.m_clrExternal   = adornmentInfo.clrExternal;

			addInfo.m_topLeft       = AdornmentPosition.MaskTopLeft;
			addInfo.m_topValue      = typeTopValue;
			addInfo.m_topRight      = AdornmentPosition.MaskTopRight;
			addInfo.m_bottomLeft    = AdornmentPosition.MaskBottomLeft;
			addInfo.m_bottomValue   = typeBottomValue;
			addInfo.m_bottomRight   = AdornmentPosition.MaskBottomRight;
			addInfo.m_leftValue     = typeLeftValue;
			addInfo.m_rightValue    = typeRightValue;

			// Draw Gradients/Background
			if((addInfo.m_flags & PaintStateFlags.gradBack) != 0)
			{
				Rectangle[] arr = m_border.ComputeSegmentRects(m_prototype.Segments, rcInternal);
				if(arr != null)
				{
					Brush bgBrush = new SolidBrush(adornmentInfo.clrBack);
					paintInfo.gx.FillRectangles(bgBrush , arr);
					bgBrush.Dispose();
				}
			}

			BuildBorder(ref paintInfo , ref rcInternal, ref addInfo);


	
			CalcBalanceBorder(ref rcInternal);
		}
			
		/// <summary>
		/// Layout counterpart of DrawBorderForSliceInt. rcObserver loses the slice thickness
		/// (Weight or Gap for noMask, GapBounds.Width or ShadowBounds.Height otherwise), and
		/// rcInternal loses the matching ClipBounds side. For example, a noMask RIGHT slice with
		/// Weight 8 and ClipBounds.Width 3 moves rcObserver right by 8 and rcInternal right by 3,
		/// shrinking each by the same amount.
		/// </summary>
		private void DrawInternal(ref Rectangle rcObserver, ref Rectangle rcInternal, InternalBorder placement)
		{
			int adjustingAdd;
			int adjustingSub=0;

			bool bDynamic = ((m_prototype.Flags & BorderFlags.noMask) != 0);
			
			// Only noMask borders are first inset; masked borders keep rcObserver as given.
			if(bDynamic) // TYPE NORMAL or FLAT
				m_border.ApplyInset(ref rcObserver,true, m_prototype);

			if(((int)placement & 0x200) != 0) 
			{
				if(bDynamic) 
					adjustingAdd = m_prototype.Weight;
				else 
					adjustingAdd = m_prototype.GapBounds.Width; 

				if(placement == InternalBorder.RIGHT) 
				{
					adjustingSub = m_prototype.ClipBounds.Width;

					rcObserver.X += adjustingAdd;
					rcInternal.X += adjustingSub;
				} 
				else adjustingSub = m_prototype.ClipBounds.Left;

				rcObserver.Width -= adjustingAdd; 
				rcInternal.Width -= adjustingSub; 
			} 
			else
			{
				if(bDynamic) 
					adjustingAdd = m_prototype.Gap; 
				else 
					adjustingAdd = m_prototype.ShadowBounds.Height;
		
				if(placement == InternalBorder.BOTTOM) 
				{
					adjustingSub = m_prototype.ClipBounds.Height;
				
					rcObserver.Y += adjustingAdd;
					rcInternal.Y += adjustingSub;
				} 
				else adjustingSub = m_prototype.ClipBounds.Top;

				rcObserver.Height -= adjustingAdd; 
				rcInternal.Height -= adjustingSub; 
			} 
		}

		/// <summary>
		/// A delegated adornment recalculates rc in place, using a throwaway copy as its inner
		/// rectangle and param 0; otherwise rc is inset by ClipInset.
		/// </summary>
		private void CalcBalanceBorder(ref Rectangle rc)
		{
			IAdornment balanceBorder = m_border.Adornment;
			if(balanceBorder != null)
			{
				Rectangle rcInternal = rc;
				balanceBorder.RecalcLayout(AdornmentItem.Self,
					ref rc, ref rcInternal, 0);
			}
			else
				rc = m_border.InsetRectangle(ref rc, ref m_prototype.ClipInset);
		}


		#endregion

		#region Styles & properties

		/// <summary>
		/// Gets or sets the AssemblyName property.
		/// <note>The property's value is ignored.</note>
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		public string AssemblyName
		{
			get { return "ChartFX.Borders"; }
			set
			{}
		}

		[EldevexDescription("ImageBorder.Color")]
		[NotifyParentProperty(true)]
		public Color Color
		{
			// The color lives on the painter; changing it notifies the host with both flags false.
			get { return m_border.Color; }
			set 
			{ 
				m_border.Color = value;
				if(m_host != null)
				{
					m_host.OnAdornmentDirty(false,false);
				}
			}
		}

		[DefaultValue(ImageBorderType.Emboss)]
		[NotifyParentProperty(true)]
		[EldevexDescription("ImageBorder.Type")]
		public ImageBorderType Type
		{
			// Setting the same type is a no-op; otherwise SetType rebuilds the painter while
			// keeping color and ambient, and the host is notified with both flags true.
			get { return m_type; }
			set
			{
				if(m_type == value)
					return;

				SetType(value, true);

				if(m_host != null)
					m_host.OnAdornmentDirty(true,true);
			}
		}

		/// <summary>
		/// Please not that this method is only used by internally by the software,
		/// and should not be called by your application.
		/// </summary>
		/// <returns>
		/// Returns a value that indicates if serialization should serialize the color property or not.
		/// </returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeColor()
		{
			// Serialization checks BaseColor, not the Color getter, so a color loaded by
			// IPersistable.Serialize is what decides.
			return (this.m_border.BaseColor != Color.Empty);
		}

		/// <summary>
		/// Please not that this method is only used by internally by the software,
		/// and should not be called by your application.
		/// </summary>
		/// <returns>
		/// Returns a value that indicates if serialization should serialize the AssemblyName property or not.
		/// </returns>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeAssemblyName()
		{
			return false;
		}

		/// <summary>
		/// Please not that this method is only used by internally by the software,
		/// and should not be called by your application.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetColor()
		{
			// Goes through the property so that the host is notified as well.
			this.Color = Color.Empty;
		}

		#endregion
		#region Methods

		/// <summary>
		/// Draws the border exactly as it would be drawn by an actual Chart.
		/// </summary>
		/// <param name="g">Graphics context.</param>
		/// <param name="r">Bounding rectangle for the drawing area.</param>
		/// <param name="clrExternal">Border color (equivalent to Border.Color).</param>
		/// <include file="Samples/ImageBorder/ImageBorder.xml" path="doc/Sample2/*"></include>
		public void Draw(Graphics g, Rectangle r, Color clrExternal)
		{
			// Paints only the Self frame with no background (bNoBack); gx.Graphics is cleared
			// afterwards so the wrapper drops the caller's Graphics.
			GraphicsEx gx = new GraphicsEx(g);
			AdornmentInfo adornmentInfo = new AdornmentInfo();
			adornmentInfo.bNoBack=true;
			adornmentInfo.clrExternal = clrExternal;
			PaintInfo paintInfo = new PaintInfo();
			paintInfo.adornment = this;
			paintInfo.gx = gx;
			((IAdornment)this).Draw(AdornmentItem.Self , gx, ref r, ref adornmentInfo, ref paintInfo);
			gx.Graphics = null;
		}

		AdornmentFlags IAdornment.Draw(AdornmentItem adornmentItem, IGraphicsEx gx, ref Rectangle rcInternal, 
			ref AdornmentInfo adornmentInfo, ref PaintInfo paintInfo)
		{
			// Smoothing is switched off while the pieces are painted and restored before
			// returning.
			SmoothFlags backupSmoothing = gx.Smooth;
			gx.Smooth = SmoothFlags.None;
			Mutex mtx = null;

			// Only cached, type-based borders lock, using their type's mutex, so all instances
			// sharing one prototype paint one at a time; finally releases it even when painting
			// throws.
			if((m_bCacheBorders==true) && (m_copiedFrom != -1))
			{
				mtx = m_BorderMutexes[m_copiedFrom];

				if(mtx != null)
					mtx.WaitOne();
			}

			try
			{
				switch(adornmentItem)
				{
					case AdornmentItem.Self:
						DrawBorder(ref adornmentInfo, ref paintInfo, ref rcInternal, true);
						break;

					case AdornmentItem.Slice:
						// For slices, nParam carries the InternalBorder placement.
						DrawBorderForSliceInt(ref paintInfo, ref rcInternal, (InternalBorder)adornmentInfo.nParam, ref adornmentInfo);
						break;

					case AdornmentItem.Mask:
						// Mask drawing happens only for prototypes flagged drawBefore, matching
						// the Mask branch of RecalcLayout.
						if((m_prototype.Flags & BorderFlags.drawBefore) != 0)
							DrawBalanceBorder(ref paintInfo, ref rcInternal, ref adornmentInfo);
						break;
				}
			}
			finally
			{
				if(mtx != null)
					mtx.ReleaseMutex();
			}
			gx.Smooth = backupSmoothing;
			return AdornmentFlags.debug1;
		}

		/// <summary>
		/// For Self, elements act on the host; with noMask, rcObserver is inset only when param is
		/// non-zero, while masked borders set rcInternal to the InnerBounds inset and inset
		/// rcObserver only when param is zero. Slice forwards param as the placement, and Mask
		/// recalculates only for drawBefore prototypes.
		/// </summary>
		void IAdornment.RecalcLayout(AdornmentItem adornmentItem, 
			ref Rectangle rcObserver	/*	Bound rectangle of mask			*/, 
			ref Rectangle rcInternal	/*	Rectangle of inner space		*/, 
			int param
			)
		{
			switch(adornmentItem)
			{
				case AdornmentItem.Self:
					if(m_host != null && m_prototype.Elements != null)
					{
						foreach(BorderElement element in m_prototype.Elements)
							element.Draw(m_host);
					}
			
					if((m_prototype.Flags & BorderFlags.noMask) != 0)
					{
						if(param != 0)
							m_border.ApplyInset(ref rcObserver, true, m_prototype);
					}
					else 
					{
						rcInternal = m_border.InsetRectangle(ref rcObserver, ref m_prototype.InnerBounds);
						if(param == 0)
							m_border.ApplyInset(ref rcObserver, true, m_prototype);
					}
					break;

				case AdornmentItem.Slice:
					DrawInternal(ref rcObserver, ref rcInternal ,(InternalBorder)param);

					break;
						
				case AdornmentItem.Mask:
					if((m_prototype.Flags & BorderFlags.drawBefore) != 0)
						CalcBalanceBorder(ref rcObserver);
					break;

			}
		}
		void IAdornment.GetInternalOffset(IAdornment host,
			InternalBorder placement, out int offset, out int depth)
		{
			// Vertical placements report GapBounds Top/Height as offset/depth, and horizontal ones
			// report Left/Width.
			if(((int)placement & 0x200) != 0) // Vertical
			{
				offset = m_prototype.GapBounds.Top;
				depth = m_prototype.GapBounds.Height;
			}
			else
			{
				offset = m_prototype.GapBounds.Left;
				depth = m_prototype.GapBounds.Width;
			}
		}

		/// <summary>
		/// Gets <see cref="SysaVo.ChartFX.AdornmentFlags">flags</see>.
		/// </summary>
		/// <value>
		/// Flags.
		/// </value>
		AdornmentFlags IAdornment.Flags
		{
			get
			{
				// Ambient is always reported; the other flags follow the prototype, with
				// MaskBorders set whenever noMask is clear.
				AdornmentFlags flags = AdornmentFlags.Ambient;
				if((m_prototype.Flags & BorderFlags.lites3D) != 0)
					flags |= AdornmentFlags.Needs3DGraphics;
				if((m_prototype.Flags & BorderFlags.noMask) == 0)
					flags |= AdornmentFlags.MaskBorders;
				if((m_prototype.Flags & BorderFlags.drawAfter) != 0)
					flags |= AdornmentFlags.DrawPlanes;
				return flags;
			}
		}

		/// <summary>
		/// Gets <see cref="SysaVo.ChartFX.IAdornmentHost">host</see>.
		/// </summary>
		/// <value>
		/// Value.
		/// </value>
		IAdornmentHost IAdornment.Host
		{
			get
			{
				return m_host;
			}
			set
			{
				// The host's FrameAmbient is copied into the painter, so a null host is not
				// accepted here.
				m_host = value;
				m_border.FrameAmbient = value.FrameAmbient;
			}
		}
		#endregion



		#region Border Painters

		/// <summary>
		/// Lets designers serialize an ImageBorder as a call to the ImageBorderType constructor;
		/// the color is not part of that call, and isComplete false leaves other properties to be
		/// set separately.
		/// </summary>
		public class ImageBorderConverter : TypeConverter
		{
			/// <include file="Samples/ImageBorder/ImageBorder.xml" path="doc/Sample3/*" />
			public override bool CanConvertTo (ITypeDescriptorContext context, Type destinationType)
			{
				if(destinationType == typeof(InstanceDescriptor)) 
					return true;

				return base.CanConvertTo(context,destinationType);
			}
			
			public override object ConvertTo(ITypeDescriptorContext context,
				CultureInfo culture, object value, Type destinationType)
			{
				if (destinationType == typeof (System.ComponentModel.Design.Serialization.InstanceDescriptor))
				{
					ImageBorder obj        = (ImageBorder) value;
					ConstructorInfo info = typeof (ImageBorder).GetConstructor(new Type[] { typeof(ImageBorderType) });
					object[] objArray    = new object[] { obj.Type};
					
					return new InstanceDescriptor(info, objArray, false);
				}

				return base.ConvertTo(context,culture,value,destinationType);
			}

			/// include file="Samples/ImageBorder/ImageBorder.xml" path="doc/Sample3/*" />
			public override PropertyDescriptorCollection GetProperties(ITypeDescriptorContext context, object value, Attribute[] attributes)
			{
				// Exposing the object's own properties lets a property grid expand the border.
				return TypeDescriptor.GetProperties(value, attributes);
			}

			/// <include file="Samples/ImageBorder/ImageBorder.xml" path="doc/Sample3/*" />
			public override bool GetPropertiesSupported(ITypeDescriptorContext context)
			{
				return true;
			}
		}

		#endregion
	}


	/// <summary>
	/// Resolves every name against the directory of the path it was built with. Images and icons
	/// come back null on any load failure, and OpenData opens a text file whose non-comment lines
	/// GetInteger and GetString consume in order.
	/// </summary>
	internal sealed class ResourceFileReader : ResourceExtractor, IDisposable
	{
		StreamReader m_sr;
		string m_sParent;
		CultureInfo m_ci;
		public ResourceFileReader(string sPath)
		{
			m_sParent = Path.GetDirectoryName(sPath);
			m_ci = CultureInfo.InvariantCulture;
		}

		public Icon GetIcon(string sName)
		{
			sName = Path.Combine(m_sParent , sName);
			try
			{
				return new Icon(sName);
			}
			catch
			{
			}
			return null;
		}
		
		public Image GetImage(string sName)
		{
			sName = Path.Combine(m_sParent , sName);
			try
			{
				return Image.FromFile(sName);
			}
			catch
			{
			}
			return null;
		}

		public int GetInteger()
		{
			// Parsed with the invariant culture; a non-numeric line throws.
			return Int32.Parse(GetConvData() , m_ci);
		}

		public string GetString()
		{
			string s = GetConvData();
			// A leading '=' is stripped, so "=Frame" yields "Frame".
			if(s[0] == '=')
				return s.Substring(1);
			return s;
		}
		
		public bool OpenData(string sName)
		{
			// Any previously opened file is closed first; failure to open returns false and leaves
			// no reader.
			CloseData();
			sName = Path.Combine(m_sParent , sName);
			try
			{
				m_sr = new StreamReader(sName);
			}
			catch
			{
				return false;
			}
			return true;
		}
		
		public void CloseData()
		{
			if(m_sr != null)
			{
				m_sr.Close();
				m_sr = null;
			}
		}

		/// <summary>
		/// Builds a file-name pattern. For sBase null, sFull "img\border01.bmp", a null extension
		/// and printNumber only, "img\" is kept, the trailing "01" is cut, and "{0:d2}" plus ".bmp"
		/// are added, giving "img\border{0:d2}.bmp".
		/// </summary>
		public string GetNameMask(string sBase, string sFull, string sExtension, NameMaskOptions flags)
		{
			string sFileName = Path.GetFileNameWithoutExtension(sFull);
			string sPath = Path.GetDirectoryName(sFull);
			StringBuilder sb = new StringBuilder(128);
			if((flags & NameMaskOptions.dontKeepPath) == 0)
			{
				if(sBase != null)
				{
					
					string sb_dirName = Path.GetDirectoryName(sBase);
					if(sb_dirName!=null && sb_dirName.Length>0)
					{
						sb.Append(sb_dirName);
						sb.Append(Path.DirectorySeparatorChar);
					}
				}
				if(sPath.Length > 0)
				{
					sb.Append(sPath);
					sb.Append(Path.DirectorySeparatorChar);
				}
			}
			sb.Append(sFileName);
			if((flags & NameMaskOptions.maskWithoutNum) == 0)
			{
				if(sFileName.EndsWith("01"))
					sb.Length -= 2;
			}
			if((flags & NameMaskOptions.printNumber) != 0)
				sb.Append("{0:d2}");
			
			sb.Append( sExtension  == null ? Path.GetExtension(sFull) : sExtension );
		
			return sb.ToString();
		}
		public ResourceExtractor GetExtractor(string sName)
		{
			// "." returns this same reader; any other name gives a new reader rooted at that
			// name's directory under m_sParent.
			if(sName == ".")
				return this;

			string sFull = Path.Combine(m_sParent , sName);
			return new ResourceFileReader(sFull);
		}
		private string GetConvData()
		{
			string s;
			do
			{
				// Lines beginning with ';' are comments and are skipped.
				s = m_sr.ReadLine();
			}
			while(s.StartsWith(";"));
			return s;
		}
		/// <summary>
		/// Disposing only closes any open data file; the reader can still resolve names afterwards.
		/// </summary>
		public void Dispose()
		{
			CloseData();
		}
	}

}

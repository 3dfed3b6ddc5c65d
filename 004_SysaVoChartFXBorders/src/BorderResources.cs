using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Text;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Borders
{
	/// <summary>
	/// The stock image borders. Each value names a folder of embedded resources (Res.&lt;name&gt;:
	/// border.txt and its bitmaps); the values must run 0..n-1.
	/// </summary>
	public enum ImageBorderType
	{
		Emboss
	}

	/// <summary>
	/// One rectangle of a segment table: left/top are offsets from the target's left/top edge when
	/// AreaLeft/AreaTop is set (else widths measured back from the right/bottom edge).
	/// </summary>
	internal struct BorderSegment
	{
		internal SegmentFlags flags;
		internal int left;
		internal int top;
		internal int right;
		internal int bottom;
	}

	internal static class ChartInfo
	{
		/// <summary>The charting library's key under HKEY_LOCAL_MACHINE.</summary>
		internal const string RegistryPath = @"SOFTWARE\SysaVo\ChartFX";
	}

	/// <summary>
	/// A source of border resources: bitmaps by name, and config data read one value a line (lines
	/// starting with ';' are comments).
	/// </summary>
	internal interface ResourceExtractor : IDisposable
	{
		Icon GetIcon(string sName);
		Image GetImage(string sName);
		int GetInteger();
		string GetString();
		bool OpenData(string sName);
		void CloseData();
		string GetNameMask(string sBase, string sFull, string sExtension, NameMaskOptions flags);
		ResourceExtractor GetExtractor(string sName);
	}

	/// <summary>
	/// Reads border resources embedded in this assembly under "Res.&lt;name&gt;." (prefix "Res."),
	/// or, with no prefix, the entries of a .resources file.
	/// </summary>
	internal sealed class StockResourceExtractor : ResourceExtractor
	{
		readonly string m_prefix;
		readonly string m_name;
		readonly Hashtable m_file;
		StringReader m_data;

		public StockResourceExtractor(string prefix, string name)
		{
			m_prefix = prefix;
			m_name = name;
			if (prefix == null)
			{
				m_file = new Hashtable();
				using (ResourceReader reader = new ResourceReader(name))
					foreach (DictionaryEntry entry in reader)
						m_file[entry.Key] = entry.Value;
			}
		}

		object GetResource(string sName)
		{
			if (m_file != null)
				return m_file[sName];
			Stream stream = typeof(StockResourceExtractor).Assembly.GetManifestResourceStream(
				typeof(StockResourceExtractor).Namespace + "." + m_prefix + m_name + "." + sName);
			if (stream == null)
				return null;
			using (stream)
			{
				MemoryStream copy = new MemoryStream();
				stream.CopyTo(copy);
				copy.Position = 0;
				return copy;
			}
		}

		public Icon GetIcon(string sName)
		{
			object res = GetResource(sName);
			return res is Icon ? (Icon)res : res is Stream ? new Icon((Stream)res) : null;
		}

		public Image GetImage(string sName)
		{
			object res = GetResource(sName);
			if (res is Image)
				return new Bitmap((Image)res);
			if (res is Stream)
				using (Image img = Image.FromStream((Stream)res))
					return new Bitmap(img);
			return null;
		}

		public bool OpenData(string sName)
		{
			CloseData();
			object res = GetResource(sName);
			if (res is string)
				m_data = new StringReader((string)res);
			else if (res is Stream)
				m_data = new StringReader(new StreamReader((Stream)res).ReadToEnd());
			return m_data != null;
		}

		public void CloseData()
		{
			if (m_data != null)
				m_data.Dispose();
			m_data = null;
		}

		string GetLine()
		{
			string s;
			do
				s = m_data.ReadLine();
			while (s.StartsWith(";"));
			return s.Trim();
		}

		public int GetInteger()
		{
			return Int32.Parse(GetLine(), CultureInfo.InvariantCulture);
		}

		/// <summary>A leading '=' is dropped, so "=" alone stands for an empty string.</summary>
		public string GetString()
		{
			string s = GetLine();
			return s.StartsWith("=") ? s.Substring(1) : s;
		}

		/// <summary>Resources have no path: the name, less a trailing "01" unless maskWithoutNum, then "{0:d2}" for printNumber, then the extension.</summary>
		public string GetNameMask(string sBase, string sFull, string sExtension, NameMaskOptions flags)
		{
			StringBuilder sb = new StringBuilder(Path.GetFileNameWithoutExtension(sFull));
			if ((flags & NameMaskOptions.maskWithoutNum) == 0 && sb.ToString().EndsWith("01"))
				sb.Length -= 2;
			if ((flags & NameMaskOptions.printNumber) != 0)
				sb.Append("{0:d2}");
			sb.Append(sExtension == null ? Path.GetExtension(sFull) : sExtension);
			return sb.ToString();
		}

		public ResourceExtractor GetExtractor(string sName)
		{
			if (sName == ".")
				return this;
			return new StockResourceExtractor(m_prefix, sName);
		}

		public void Dispose()
		{
			CloseData();
		}
	}

	/// <summary>
	/// Cuts the numbered border pieces out of one bitmap. The coordinates resource lists the bitmap
	/// name, the number of pieces, then x, y, width and height of each piece in turn; piece n answers
	/// to any name that ends in its two-digit number. Everything else is read from the source.
	/// </summary>
	internal sealed class TextCoordsExtractor : ResourceExtractor
	{
		readonly ResourceExtractor m_source;
		readonly Bitmap m_bitmap;
		readonly Rectangle[] m_pieces;

		public TextCoordsExtractor(ResourceExtractor source, string sCoords)
		{
			m_source = source;
			if (!source.OpenData(sCoords))
				throw new FileNotFoundException("Border coordinates not found.", sCoords);
			m_bitmap = (Bitmap)source.GetImage(source.GetString());
			m_pieces = new Rectangle[source.GetInteger()];
			for (int i = 0; i < m_pieces.Length; i++)
				m_pieces[i] = new Rectangle(source.GetInteger(), source.GetInteger(), source.GetInteger(), source.GetInteger());
			source.CloseData();
		}

		public Image GetImage(string sName)
		{
			string stem = Path.GetFileNameWithoutExtension(sName);
			int n;
			if (m_bitmap != null && stem.Length >= 2 && Int32.TryParse(stem.Substring(stem.Length - 2), out n) && n >= 1 && n <= m_pieces.Length)
				return m_bitmap.Clone(m_pieces[n - 1], m_bitmap.PixelFormat);
			return m_source.GetImage(sName);
		}

		public Icon GetIcon(string sName) { return m_source.GetIcon(sName); }
		public int GetInteger() { return m_source.GetInteger(); }
		public string GetString() { return m_source.GetString(); }
		public bool OpenData(string sName) { return m_source.OpenData(sName); }
		public void CloseData() { m_source.CloseData(); }
		public string GetNameMask(string sBase, string sFull, string sExtension, NameMaskOptions flags) { return m_source.GetNameMask(sBase, sFull, sExtension, flags); }
		public ResourceExtractor GetExtractor(string sName) { return sName == "." ? this : m_source.GetExtractor(sName); }

		public void Dispose()
		{
			if (m_bitmap != null)
				m_bitmap.Dispose();
		}
	}

	internal static class BorderHelper
	{
		public static ResourceExtractor MakeTextExtractor(ResourceExtractor source, string sCoords)
		{
			return new TextCoordsExtractor(source, sCoords);
		}

		/// <summary>The extractor for a resource folder named in a border config ("." is the config's own).</summary>
		public static ResourceExtractor Create(ResourceExtractor config, string sName)
		{
			return config.GetExtractor(sName);
		}

		/// <summary>Fills rc with the back adornment when there is one, else with the colour.</summary>
		public static void DrawFrame(ref PaintInfo paintInfo, ref Rectangle rc, IAdornment back, Color color, IAdornmentHost host)
		{
			if (back != null)
			{
				AdornmentInfo info = new AdornmentInfo();
				info.clrBack = info.clrExternal = color;
				info.bNoBack = true;
				info.host = host;
				Rectangle r = rc;
				back.Draw(AdornmentItem.Self, paintInfo.gx, ref r, ref info, ref paintInfo);
			}
			else if (color != Color.Transparent && !color.IsEmpty)
			{
				using (Brush brush = new SolidBrush(color))
					paintInfo.gx.FillRectangle(brush, rc);
			}
		}

		public static void FillRectGr(ref PaintInfo paintInfo, ref Rectangle rc, IAdornment gradient, Color color, IAdornmentHost host)
		{
			DrawFrame(ref paintInfo, ref rc, gradient, color, host);
		}
	}
}

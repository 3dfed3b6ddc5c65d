using System;
using System.Drawing;
using System.Windows.Forms;

namespace EvmeLix.Windows.Interop {
	public enum SystemImageListSize {LargeIcons, SmallIcons}

	/// <summary>
	///  The icons of the listed items. The Windows system image list is not to be had, so every
	///  item gets the same blank placeholder icon of the list's size.
	/// </summary>
	public class SystemImageList {
		private SystemImageListSize _size;
		private ImageList _imageList = new ImageList();

		public SystemImageList(SystemImageListSize size) {
			_size = size;
			int pixels = (size == SystemImageListSize.SmallIcons) ? 16 : 32;
			_imageList.ImageSize = new Size(pixels, pixels);
			_imageList.Images.Add(new Bitmap(pixels, pixels));
		}

		public SystemImageListSize Size {
			get { return _size; }
		}

		public ImageList ImageList {
			get { return _imageList; }
		}

		public int IconIndex(String path, bool forceLoadFromDisk) {
			return 0;
		}
	}

	public class SystemImageListHelper {
		/// <summary>
		///  Gives the list view the image list as its state images, or as its small or large icons
		///  by the list's size.
		/// </summary>
		public static void SetListViewImageList(ListView listView, SystemImageList sysImageList, bool forStateImages) {
			if(forStateImages) {
				listView.StateImageList = sysImageList.ImageList;
			} else if(sysImageList.Size == SystemImageListSize.SmallIcons) {
				listView.SmallImageList = sysImageList.ImageList;
			} else {
				listView.LargeImageList = sysImageList.ImageList;
			}
		}
	}
}

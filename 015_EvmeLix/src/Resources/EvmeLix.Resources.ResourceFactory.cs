using System;
using System.Resources;

namespace EvmeLix.Resources {
	/// <summary>
	///  Reads the labels (Labels.resx) that the list views show, by the keys in the *Labels classes.
	/// </summary>
	internal class ResourceFactory {
		private static readonly ResourceManager _labels = new ResourceManager("EvmeLix.Resources.Labels", typeof(ResourceFactory).Assembly);

		public static String GetLabel(String key) {
			return _labels.GetString(key);
		}
	}
}

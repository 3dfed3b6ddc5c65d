using System;

namespace EvmeLix.Resources {
	/// <summary>
	///  A set of labels which might be used for customized ListViews.
	/// </summary>
	internal class ExplorerListViewLabels {
		/// <summary>
		/// Values are resource keys passed to ResourceFactory.GetLabel, not display text; each must
		/// match a resource name.
		/// </summary>
		public const String NameColumn = "BaseExplorerListView_NameColumn";
		public const String TypenameColumn = "BaseExplorerListView_TypenameColumn";
		public const String SizeColumn = "BaseExplorerListView_SizeColumn";
		public const String DateModifiedColumn = "BaseExplorerListView_DateModifiedColumn";
	}
}

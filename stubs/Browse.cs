// Stand-in for the application framework's browse dialog (MicroFour.StrataFrame.UI), which no
// registry serves: search fields, a results list laid out by BrowseResultsLayout, and OK fills the
// business object to populate.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using MicroFour.StrataFrame.Business;

namespace MicroFour.StrataFrame.UI {
	public enum ListViewColumnPopulationType { FormattedString = 0 }
	public enum BrowseDialogAllSearchTypes { StartsWith = 0, Contains = 1, EndsWith = 2, EqualTo = 3 }
}

namespace MicroFour.StrataFrame.UI.Windows.Forms {
	public class BrowseColumnItem {
		public string ColumnHeaderText { get; set; }
		public int ColumnHeaderWidth { get; set; }
		public HorizontalAlignment ColumnTextAlignment { get; set; }
		public SortOrder DefaultSort { get; set; }
		public string FormatString { get; set; }
		public ListViewColumnPopulationType PopulationType { get; set; }
		public string RegExPattern { get; set; }
		public string RegExReplacementValue { get; set; }
	}

	public class BrowseResultsPopulationSettings {
		public List<BrowseColumnItem> BrowseColumns { get; } = new List<BrowseColumnItem>();
		public List<string> DisplayFieldNames { get; } = new List<string>();
	}

	public class SearchFieldItem {
		public bool AllowAdvanced { get; set; }
		public BrowseDialogAllSearchTypes DefaultSearchStyle { get; set; }
		public string EnumType { get; set; }
		public string FieldLabelText { get; set; }
		public string FieldMask { get; set; }
		public string FieldName { get; set; }
		public string InitialValue { get; set; }
		public bool Visible { get; set; }
	}
}

namespace MicroFour.StrataFrame.UI.Windows.Forms.DevEx {
	public class BrowseDialog : Component {
		public BrowseDialog(IContainer container) { container.Add(this); }
		public BrowseResultsPopulationSettings BrowseResultsLayout { get; set; }
		public BusinessLayer BusinessObjectToPopulate { get; set; }
		public string BusinessObjectType { get; set; }
		public List<SearchFieldItem> SearchFields { get; } = new List<SearchFieldItem>();
	}
}

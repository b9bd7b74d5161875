// Stand-in for the application framework's browse dialog (MicroFour.StrataFrame.UI), which no
// registry serves: search fields, a results list laid out by BrowseResultsLayout, and OK fills the
// business object to populate.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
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

		/// <summary>Searches the table of BusinessObjectType; OK loads the results into BusinessObjectToPopulate.</summary>
		public DialogResult ShowDialog() {
			Type type = AppDomain.CurrentDomain.GetAssemblies().Select(a => a.GetType(BusinessObjectType)).First(t => t != null);
			var results = new List<DataRow>();
			using (var businessObject = (BusinessLayer)Activator.CreateInstance(type))
			using (var form = new Form { Name = "BrowseDialog", Text = "Browse", Size = new Size(480, 360), StartPosition = FormStartPosition.CenterParent }) {
				var criteria = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
				var list = new ListView { Name = "Results", Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, MultiSelect = false, HideSelection = false };
				var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, AutoSize = true, FlowDirection = FlowDirection.RightToLeft };
				var search = new Button { Name = "Search", Text = "Search" };
				var ok = new Button { Name = "OK", Text = "OK", DialogResult = DialogResult.OK };
				var cancel = new Button { Name = "Cancel", Text = "Cancel", DialogResult = DialogResult.Cancel };
				var fields = new List<(SearchFieldItem Item, ComboBox Style, TextBox Text)>();
				foreach (SearchFieldItem item in SearchFields.Where(f => f.Visible)) {
					criteria.Controls.Add(new Label { Text = item.FieldLabelText, AutoSize = true, Margin = new Padding(3, 7, 3, 3) });
					ComboBox style = null;
					if (item.AllowAdvanced) {
						style = new ComboBox { Name = item.FieldName + "Style", DropDownStyle = ComboBoxStyle.DropDownList };
						style.Items.AddRange(Enum.GetValues(typeof(BrowseDialogAllSearchTypes)).Cast<object>().ToArray());
						style.SelectedItem = item.DefaultSearchStyle;
						criteria.Controls.Add(style);
					}
					var text = new TextBox { Name = item.FieldName, Text = item.InitialValue, Width = 160 };
					criteria.Controls.Add(text);
					fields.Add((item, style, text));
				}
				criteria.Controls.Add(search);
				foreach (BrowseColumnItem column in BrowseResultsLayout.BrowseColumns)
					list.Columns.Add(column.ColumnHeaderText, column.ColumnHeaderWidth, column.ColumnTextAlignment);
				buttons.Controls.AddRange(new Control[] { cancel, ok });
				form.Controls.AddRange(new Control[] { list, criteria, buttons });
				form.AcceptButton = search;
				form.CancelButton = cancel;

				search.Click += (sender, e) => {
					var where = new List<string>();
					var values = new List<object>();
					foreach (var field in fields.Where(f => f.Text.Text.Length > 0)) {
						var style = (BrowseDialogAllSearchTypes)(field.Style?.SelectedItem ?? field.Item.DefaultSearchStyle);
						where.Add($"\"{field.Item.FieldName}\" ILIKE @p{values.Count}");
						values.Add((style == BrowseDialogAllSearchTypes.Contains || style == BrowseDialogAllSearchTypes.EndsWith ? "%" : "") + field.Text.Text
							+ (style == BrowseDialogAllSearchTypes.Contains || style == BrowseDialogAllSearchTypes.StartsWith ? "%" : ""));
					}
					businessObject.Fill(where.Count == 0 ? "" : "WHERE " + string.Join(" AND ", where), values);
					var rows = businessObject.Table.Rows.Cast<DataRow>().Select(row => (Row: row, Texts: BrowseResultsLayout.BrowseColumns
						.Select(c => string.Format(c.FormatString, BrowseResultsLayout.DisplayFieldNames.Select(n => row[n]).ToArray())).ToArray())).ToList();
					int sorted = BrowseResultsLayout.BrowseColumns.FindIndex(c => c.DefaultSort != SortOrder.None);
					if (sorted >= 0) {
						rows.Sort((a, b) => string.Compare(a.Texts[sorted], b.Texts[sorted], StringComparison.CurrentCulture));
						if (BrowseResultsLayout.BrowseColumns[sorted].DefaultSort == SortOrder.Descending) rows.Reverse();
					}
					results = rows.Select(r => r.Row).ToList();
					list.Items.Clear();
					list.Items.AddRange(rows.Select(r => new ListViewItem(r.Texts)).ToArray());
				};

				DialogResult result = form.ShowDialog();
				if (result == DialogResult.OK && list.SelectedIndices.Count > 0)
					BusinessObjectToPopulate.Load(results, list.SelectedIndices[0]);
				return result;
			}
		}
	}
}

// Stand-in for the application framework's Windows Forms parts (MicroFour.StrataFrame.UI,
// .Messaging) and the control suite (DevExpress.*), which no registry serves: only the controls
// and members that frmBusinessMaintForm uses, drawn with plain Windows Forms controls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using MicroFour.StrataFrame.Business;

namespace DevExpress.XtraBars {
	/// <summary>
	/// An empty control in this stub, unlike DevExpress, where BarDockControl is the site along a
	/// form edge in which a bar manager docks its bars; here MaintenanceFormBarManager docks the
	/// first one at the top itself and puts a plain ToolStrip in it.
	/// </summary>
	public class BarDockControl : Control { }
}

namespace DevExpress.XtraEditors {
	public class PanelControl : Panel, ISupportInitialize {
		public void BeginInit() { }
		public void EndInit() { }
	}

	/// <summary>An editor's settings; none is set here.</summary>
	public class EditorProperties : ISupportInitialize {
		public void BeginInit() { }
		public void EndInit() { }
	}
}

namespace MicroFour.StrataFrame.Messaging {
	public static class MessageForm {
		/// <summary>Shows the message in a modal window with an OK button.</summary>
		public static void ShowMessage(string message) {
			using (var form = new Form { Name = "MessageForm", Text = Application.ProductName, Size = new Size(360, 150), StartPosition = FormStartPosition.CenterParent }) {
				var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
				form.Controls.Add(new Label { Text = message, Dock = DockStyle.Fill, Padding = new Padding(10) });
				form.Controls.Add(ok);
				form.AcceptButton = ok;
				form.ShowDialog();
			}
		}
	}
}

namespace MicroFour.StrataFrame.UI.Windows.Forms {
	using MicroFour.StrataFrame.Messaging;

	[AttributeUsage(AttributeTargets.Property)]
	public class BusinessFieldDisplayInEditorAttribute : Attribute { }

	public class StandardForm : Form {
		public event Action<ErrorSavingByFormEventArgs> ErrorSaving;
		public BusinessLayer PrimaryBusinessObject { get; set; }
		public Control FocusControlOnAdd { get; set; }
		public Control FocusControlOnEdit { get; set; }

		public void Add() {
			PrimaryBusinessObject.Add();
			FocusControlOnAdd?.Focus();
		}

		public void Edit() {
			PrimaryBusinessObject.Edit();
			FocusControlOnEdit?.Focus();
		}

		/// <summary>Saves; shows the broken rules, or raises ErrorSaving when the database refused a row.</summary>
		public void Save() {
			if (PrimaryBusinessObject.Save()) return;
			if (PrimaryBusinessObject.BrokenRules.Count > 0)
				MessageForm.ShowMessage(string.Join(Environment.NewLine, PrimaryBusinessObject.BrokenRules));
			else
				ErrorSaving?.Invoke(new ErrorSavingByFormEventArgs());
		}
	}
}

namespace MicroFour.StrataFrame.UI.Windows.Forms.DevEx {
	public class GradientFormHeader : Control {
		public GradientFormHeader(IContainer container) {
			container.Add(this);
			SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
		}
		public string Title { get; set; }
		public string DetailText { get; set; }
		public string PropertyToLocalize { get; set; }

		protected override void OnPaint(PaintEventArgs e) {
			using (var brush = new LinearGradientBrush(ClientRectangle, Color.White, Color.LightSteelBlue, 0f))
				e.Graphics.FillRectangle(brush, ClientRectangle);
			using (var bold = new Font(Font.FontFamily, 12f, FontStyle.Bold))
				e.Graphics.DrawString(Title, bold, Brushes.Black, 10, 8);
			e.Graphics.DrawString(DetailText, Font, Brushes.Black, 20, 34);
		}
	}

	public class GroupControl : GroupBox, ISupportInitialize {
		public ContainerControl ParentContainer { get; set; }
		public void BeginInit() { }
		public void EndInit() { }
	}

	/// <summary>A text box that shows and edits one field of its business object's current row.</summary>
	public class TextEdit : TextBox {
		private BusinessLayer _businessObject;
		public string BindingField { get; set; }
		public bool BusinessObjectEvaluated { get; set; }
		public DevExpress.XtraEditors.EditorProperties Properties { get; } = new DevExpress.XtraEditors.EditorProperties();

		public BusinessLayer BusinessObject {
			get { return _businessObject; }
			set {
				_businessObject = value;
				value.Changed += (sender, e) => ShowField();
				ShowField();
			}
		}

		private PropertyDescriptor Field => _businessObject.PropertyDescriptors[BindingField];
		private string FieldText => _businessObject.Count > 0 ? Convert.ToString(Field.GetValue(_businessObject)) : "";

		private void ShowField() {
			ReadOnly = !_businessObject.Editing;
			Text = FieldText;
		}

		protected override void OnTextChanged(EventArgs e) {
			base.OnTextChanged(e);
			if (_businessObject?.Editing == true && _businessObject.Count > 0 && Text != FieldText)
				Field.SetValue(_businessObject, Text);
		}
	}

	/// <summary>Docks the maintenance toolbar in the first dock control and runs its buttons on the form.</summary>
	public class MaintenanceFormBarManager : Component, ISupportInitialize {
		private static readonly string[] Buttons = { "New", "Edit", "Delete", "Save", "Undo", "Browse", "First", "Previous", "Next", "Last" };
		private readonly ToolStrip _toolbar = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden };

		public MaintenanceFormBarManager(IContainer container) { container.Add(this); }
		public bool AllowCustomization { get; set; }
		public bool AllowMoveBarOnToolbar { get; set; }
		public bool AllowQuickCustomization { get; set; }
		public bool AllowShowToolbarsPopup { get; set; }
		public BrowseDialog BrowseDialog { get; set; }
		public List<DevExpress.XtraBars.BarDockControl> DockControls { get; } = new List<DevExpress.XtraBars.BarDockControl>();
		public StandardForm Form { get; set; }
		public int MaxItemId { get; set; }
		public ContainerControl ParentContainer { get; set; }

		public void BeginInit() { }

		public void EndInit() {
			foreach (string name in Buttons) {
				var button = new ToolStripButton(name) { Name = name };
				button.Click += (sender, e) => Run(name);
				_toolbar.Items.Add(button);
			}
			DockControls[0].Dock = DockStyle.Top;
			DockControls[0].Height = _toolbar.PreferredSize.Height;
			DockControls[0].Controls.Add(_toolbar);
			Form.PrimaryBusinessObject.Changed += (sender, e) => EnableButtons();
			EnableButtons();
		}

		private void Run(string button) {
			BusinessLayer businessObject = Form.PrimaryBusinessObject;
			switch (button) {
				case "New": Form.Add(); break;
				case "Edit": Form.Edit(); break;
				case "Save": Form.Save(); break;
				case "Undo": businessObject.Undo(); break;
				case "Delete": businessObject.DeleteCurrentRow(); break;
				case "Browse": BrowseDialog.ShowDialog(); break;
				case "First": businessObject.MoveAbsolute(0); break;
				case "Previous": businessObject.MoveAbsolute(businessObject.CurrentRowIndex - 1); break;
				case "Next": businessObject.MoveAbsolute(businessObject.CurrentRowIndex + 1); break;
				case "Last": businessObject.MoveAbsolute(businessObject.Count - 1); break;
			}
		}

		/// <summary>Save and Undo only while editing; the others only while not, and those that act on a row only with one.</summary>
		private void EnableButtons() {
			BusinessLayer businessObject = Form.PrimaryBusinessObject;
			foreach (ToolStripItem item in _toolbar.Items)
				item.Enabled = item.Name == "Save" || item.Name == "Undo" ? businessObject.Editing
					: !businessObject.Editing && (item.Name == "New" || item.Name == "Browse" || businessObject.Count > 0);
		}
	}
}

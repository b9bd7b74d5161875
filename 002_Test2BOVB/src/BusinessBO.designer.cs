using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Runtime.CompilerServices;

using Microsoft.VisualBasic.CompilerServices;
using MicroFour.StrataFrame;
using MicroFour.StrataFrame.Business;

namespace Test2BO_VB {
	[Serializable()]
	public class BusinessBO : BusinessLayer {
		#region Private Fields

		private System.ComponentModel.IContainer components;
		private static string[] _PrimaryKeyFields = {"BusinessId"};
		private CheckFieldSecurityEventHandler CheckFieldSecurityEvent;
		private static List<string> _AllFieldsList;
		private static Dictionary<string, DbType> _FieldDbTypes;
		private static BusinessLayerFieldEnumDictionary _FieldEnums;
		private static Dictionary<string, int> _FieldLengths;
		private static Dictionary<string, int> _FieldNativeDbTypes;
		private static Dictionary<string, string> _FieldPermissionKeys;
		private static bool _AreCustomDescriptorsEvaluated = false;
		private static PropertyDescriptorDictionary _PropertyDescriptors;
		private static Type _ComponentType = typeof(BusinessBO);
		#endregion

		#region Enumerations and Delegates
		public enum BusinessBOFieldNames : int {
			BusinessId = 0,
			Name = 1,
			CUSTOM_FIELD = 2
		}

		public delegate void CheckFieldSecurityEventHandler(object sender, CheckFieldSecurityEventArgs<BusinessBOFieldNames> e);
		#endregion

		#region Constructors
		static BusinessBO() {
			_PropertyDescriptors = new PropertyDescriptorDictionary(2);
			_PropertyDescriptors.Add("BusinessId", new Field_BusinessId_Descriptor());
			_PropertyDescriptors.Add("Name", new Field_Name_Descriptor());

			_AllFieldsList = new List<string>(2);
			_AllFieldsList.Add("BusinessId");
			_AllFieldsList.Add("Name");

			_FieldDbTypes = new Dictionary<string, DbType>(2);
			_FieldDbTypes.Add("BusinessId", DbType.Int32);
			_FieldDbTypes.Add("Name", DbType.String);

			_FieldEnums = new BusinessLayerFieldEnumDictionary(3);
			_FieldEnums.Add("BusinessId", BusinessBOFieldNames.BusinessId);
			_FieldEnums.Add("Name", BusinessBOFieldNames.Name);
			_FieldEnums.Add("CUSTOM_FIELD", BusinessBOFieldNames.CUSTOM_FIELD);

			_FieldLengths = new Dictionary<string, int>(2);
			_FieldLengths.Add("BusinessId", 0);
			_FieldLengths.Add("Name", 200);

			_FieldNativeDbTypes = new Dictionary<string, int>(2);
			_FieldNativeDbTypes.Add("BusinessId", (int)SqlDbType.Int);
			_FieldNativeDbTypes.Add("Name", (int)SqlDbType.NVarChar);

			_FieldPermissionKeys = new Dictionary<string, string>(2);
			_FieldPermissionKeys.Add("BusinessId", string.Empty);
			_FieldPermissionKeys.Add("Name", string.Empty);
		}

		[System.Diagnostics.DebuggerNonUserCode()]
		public BusinessBO() {
			InitializeComponent();
			AddHandlers();
		}

		[System.Diagnostics.DebuggerNonUserCode()]
		public BusinessBO(System.ComponentModel.IContainer Container) {
			Container.Add(this);
			InitializeComponent();
			AddHandlers();
		}

		protected BusinessBO(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) {
			InitializeComponent();
			AddHandlers();
		}
		#endregion

		#region Public Methods and Functions

		#region Designer generated code
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing) {
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		[System.Diagnostics.DebuggerNonUserCode()]
		//Required by the Component Designer
		private void InitializeComponent() {
			//NOTE: The following procedure is required by the Component Designer
			//It can be modified using the Component Designer.  Do not modify it using the code editor.
		}
		#endregion
		#endregion

		#region Base Class Overrides
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override RequiredFieldsCollection RequiredFields {
			get {
				return base.RequiredFields;
			}
			set {
				base.RequiredFields = value;
			}
		}
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override IBusinessParentRelationship ParentRelationship {
			get {
				return base.ParentRelationship;
			}
			set {
				base.ParentRelationship = value;
			}
		}
		protected override string AllFieldNames {
			get {
				return "[BusinessId],[Name]";
			}
		}
		public override string Database {
			get {
				return "Test2_VB";
			}
		}
		public override string[] PrimaryKeyFields {
			get {
				return _PrimaryKeyFields;
			}
		}
		public override string TableName {
			get {
				return "Business";
			}
		}
		public override string TableSchema {
			get {
				return "dbo";
			}
		}
		protected override System.Data.DataColumn[] CreateTableSchema() {
			return new System.Data.DataColumn[] { new System.Data.DataColumn("BusinessId", typeof(int)), new System.Data.DataColumn("Name", typeof(string)) };
		}
		protected void AddBrokenRule(BusinessBOFieldNames Field, string ErrorMessage) {
			base.AddBrokenRule(Field, ErrorMessage);
		}
		protected void AddBrokenRule(string FieldName, string ErrorMessage) {
			base.AddBrokenRule(FieldName, ErrorMessage);
		}
		protected void AddBrokenRuleByKey(BusinessBOFieldNames Field, string ErrorMessageKey) {
			base.AddBrokenRuleByKey(Field, ErrorMessageKey);
		}
		protected void AddBrokenRuleByKey(string FieldName, string ErrorMessageKey) {
			base.AddBrokenRuleByKey(FieldName, ErrorMessageKey);
		}
		public override System.Collections.Generic.List<string> AllFieldsList {
			get {
				return _AllFieldsList;
			}
		}
		public override System.Collections.Generic.Dictionary<string, DbType> FieldDbTypes {
			get {
				return _FieldDbTypes;
			}
		}
		public override BusinessLayerFieldEnumDictionary FieldEnums {
			get {
				return _FieldEnums;
			}
		}
		public override System.Collections.Generic.Dictionary<string, int> FieldLengths {
			get {
				return _FieldLengths;
			}
		}
		public override System.Collections.Generic.Dictionary<string, int> FieldNativeDbTypes {
			get {
				return _FieldNativeDbTypes;
			}
		}
		public override System.Collections.Generic.Dictionary<string, string> FieldPermissionKeys {
			get {
				return _FieldPermissionKeys;
			}
		}
		protected override bool AreCustomDescriptorsEvaluated {
			get {
				bool evaluated = _AreCustomDescriptorsEvaluated;
				_AreCustomDescriptorsEvaluated = true;
				return evaluated;
			}
		}
		protected override PropertyDescriptorDictionary PropertyDescriptors {
			get {
				return _PropertyDescriptors;
			}
		}
		[Description("BusinessId")]
		[MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor]
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int BusinessId {
			get {
				return Conversions.ToInteger(CurrentRow["BusinessId"]);
			}
			set {
				CurrentRow["BusinessId"] = value;
			}
		}
		[Description("Name")]
		[MicroFour.StrataFrame.UI.Windows.Forms.BusinessFieldDisplayInEditor]
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public string Name {
			get {
				return Conversions.ToString(CurrentRow["Name"]);
			}
			set {
				CurrentRow["Name"] = value;
			}
		}
		public override System.Type GetFieldEnumType() {
			return typeof(BusinessBOFieldNames);
		}

		protected override CheckFieldSecurityEventArgsBase CreateNewFieldSecurityEventArgs(System.Enum Field, string CustomField, MicroFour.StrataFrame.Security.Permission Perm) {
			return new CheckFieldSecurityEventArgs<BusinessBOFieldNames>(Field, CustomField, Perm);
		}
		#endregion

		#region Events
		public event CheckFieldSecurityEventHandler CheckFieldSecurity {
			[System.Diagnostics.DebuggerNonUserCode()]
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {
				this.CheckFieldSecurityEvent = (CheckFieldSecurityEventHandler)System.Delegate.Combine(this.CheckFieldSecurityEvent, value);
			}
			[System.Diagnostics.DebuggerNonUserCode()]
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {
				this.CheckFieldSecurityEvent = (CheckFieldSecurityEventHandler)System.Delegate.Remove(this.CheckFieldSecurityEvent, value);
			}
		}
		protected override void OnCheckFieldSecurity(CheckFieldSecurityEventArgsBase e) {
			CheckFieldSecurityEventHandler handler = this.CheckFieldSecurityEvent;
			if (handler != null) {
				handler(this, (CheckFieldSecurityEventArgs<BusinessBOFieldNames>)e);
			}
		}

		#endregion

		#region Handlers
		private void AddHandlers() {
			CheckRulesOnCurrentRow += BusinessBO_CheckRulesOnCurrentRow;
			SetDefaultValues += BusinessBO_SetDefaultValues;
		}

		private void BusinessBO_CheckRulesOnCurrentRow(CheckRulesEventArgs e) {
		}

		private void BusinessBO_SetDefaultValues() {
		}
		#endregion

		#region Descriptors
		private class Field_BusinessId_Descriptor : FieldPropertyDescriptor {
			private Type _PropertyType;

			public Field_BusinessId_Descriptor() : base("BusinessId") {
				_PropertyType = typeof(int);
			}
			public override System.Object GetValue(object component) {
				return ((BusinessBO)(component)).BusinessId;
			}
			public override void SetValue(object component, object Value) {
				((BusinessBO)(component)).BusinessId = Conversions.ToInteger(Value);
			}
			public override Type PropertyType {
				get {
					return this._PropertyType;
				}
			}
			public override Type ComponentType {
				get {
					return _ComponentType;
				}
			}
		}
		private class Field_Name_Descriptor : FieldPropertyDescriptor {
			private Type _PropertyType;

			public Field_Name_Descriptor() : base("Name") {
				_PropertyType = typeof(string);
			}
			public override System.Object GetValue(object component) {
				return ((BusinessBO)(component)).Name;
			}
			public override void SetValue(object component, object Value) {
				((BusinessBO)(component)).Name = Conversions.ToString(Value);
			}
			public override Type PropertyType {
				get {
					return this._PropertyType;
				}
			}
			public override Type ComponentType {
				get {
					return _ComponentType;
				}
			}
		}
		#endregion
	}
}

// Stand-in for the application framework's business layer (MicroFour.StrataFrame.Business and
// .Security), which no registry serves: only what BusinessBO and the forms use. Its data work goes
// to PostgreSQL through Npgsql, with the connection string that the program's config names after
// the business object's Database.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Runtime.Serialization;
using System.Windows.Forms;

namespace MicroFour.StrataFrame.Security {
	public class Permission { }
}

namespace MicroFour.StrataFrame.Business {
	using MicroFour.StrataFrame.Security;

	public enum AcceptRowChangesOptions { AfterEachRowSaved = 0, AfterAllRowsSaved = 1 }
	public enum ErrorSavingOptions { StopSaving = 0, ContinueSaving = 1 }
	public interface IBusinessParentRelationship { }
	public class RequiredFieldsCollection : List<string> { }
	public class CheckRulesEventArgs : EventArgs { }
	public class ErrorSavingByFormEventArgs : EventArgs { }
	public class ErrorSavingEventArgs : EventArgs {
		public ErrorSavingEventArgs(Exception exception) { Exception = exception; }
		public Exception Exception { get; }
	}
	public class CheckFieldSecurityEventArgsBase : EventArgs { }
	public class CheckFieldSecurityEventArgs<T> : CheckFieldSecurityEventArgsBase {
		public CheckFieldSecurityEventArgs(Enum field, string customField, Permission permission) { }
	}
	public class BusinessLayerFieldEnumDictionary : Dictionary<string, Enum> {
		public BusinessLayerFieldEnumDictionary(int capacity) : base(capacity) { }
	}
	public class PropertyDescriptorDictionary : Dictionary<string, FieldPropertyDescriptor> {
		public PropertyDescriptorDictionary(int capacity) : base(capacity) { }
	}
	public abstract class FieldPropertyDescriptor : PropertyDescriptor {
		protected FieldPropertyDescriptor(string name) : base(name, null) { }
		public override bool CanResetValue(object component) => false;
		public override void ResetValue(object component) { }
		public override bool ShouldSerializeValue(object component) => false;
		public override bool IsReadOnly => false;
	}

	/// <summary>Holds the rows of one table, the current row and the editing state.</summary>
	[Serializable]
	public abstract class BusinessLayer : Component, ISerializable {
		private DataTable _table;
		private int _index;

		protected BusinessLayer() { }
		protected BusinessLayer(SerializationInfo info, StreamingContext context) {
			_table = (DataTable)info.GetValue("Rows", typeof(DataTable));
			_index = info.GetInt32("Index");
		}
		public virtual void GetObjectData(SerializationInfo info, StreamingContext context) {
			info.AddValue("Rows", Table);
			info.AddValue("Index", _index);
		}

		public event Action<CheckRulesEventArgs> CheckRulesOnCurrentRow;
		public event Action SetDefaultValues;
		public event Action<ErrorSavingEventArgs> ErrorSaving;
		/// <summary>Raised after every move, add, edit, undo, delete, save or fill.</summary>
		internal event EventHandler Changed;

		public virtual RequiredFieldsCollection RequiredFields { get; set; } = new RequiredFieldsCollection();
		public virtual IBusinessParentRelationship ParentRelationship { get; set; }
		public AcceptRowChangesOptions AcceptRowChangesMode { get; set; }
		public ErrorSavingOptions ErrorSavingMode { get; set; }
		public ContainerControl ParentContainer { get; set; }
		public ISynchronizeInvoke SynchronizingObject { get; set; }
		public List<string> BrokenRules { get; } = new List<string>();
		public bool Editing { get; }
		public int Count => Table.Rows.Count;
		public int CurrentRowIndex => _index;
		public DataRow CurrentRow => Table.Rows[_index];

		protected internal abstract string AllFieldNames { get; }
		public abstract string Database { get; }
		public abstract string[] PrimaryKeyFields { get; }
		public abstract string TableName { get; }
		public abstract string TableSchema { get; }
		protected abstract DataColumn[] CreateTableSchema();
		public abstract List<string> AllFieldsList { get; }
		public abstract Dictionary<string, DbType> FieldDbTypes { get; }
		public abstract BusinessLayerFieldEnumDictionary FieldEnums { get; }
		public abstract Dictionary<string, int> FieldLengths { get; }
		public abstract Dictionary<string, int> FieldNativeDbTypes { get; }
		public abstract Dictionary<string, string> FieldPermissionKeys { get; }
		protected abstract bool AreCustomDescriptorsEvaluated { get; }
		protected internal abstract PropertyDescriptorDictionary PropertyDescriptors { get; }
		public abstract Type GetFieldEnumType();
		protected abstract CheckFieldSecurityEventArgsBase CreateNewFieldSecurityEventArgs(Enum Field, string CustomField, Permission Perm);
		protected abstract void OnCheckFieldSecurity(CheckFieldSecurityEventArgsBase e);

		internal DataTable Table {
			get {
				if (_table == null) {
					_table = new DataTable(TableName);
					_table.Columns.AddRange(CreateTableSchema());
				}
				return _table;
			}
		}

		protected void AddBrokenRule(Enum Field, string ErrorMessage) { AddBrokenRule(Field.ToString(), ErrorMessage); }
		protected void AddBrokenRule(string FieldName, string ErrorMessage) { BrokenRules.Add(ErrorMessage); }
		protected void AddBrokenRuleByKey(Enum Field, string ErrorMessageKey) { AddBrokenRule(Field, ErrorMessageKey); }
		protected void AddBrokenRuleByKey(string FieldName, string ErrorMessageKey) { AddBrokenRule(FieldName, ErrorMessageKey); }

		public void MoveAbsolute(int index) {
			_index = Math.Max(0, Math.Min(index, Count - 1));
			Changed?.Invoke(this, EventArgs.Empty);
		}
	}
}

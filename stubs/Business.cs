// Stand-in for the application framework's business layer (MicroFour.StrataFrame.Business and
// .Security), which no registry serves: only what BusinessBO and the forms use. Its data work goes
// to PostgreSQL through Npgsql, with the connection string that the program's config names after
// the business object's Database.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Linq;
using System.Runtime.Serialization;
using System.Windows.Forms;
using Npgsql;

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
	public class ErrorSavingEventArgs : EventArgs { }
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
		public bool Editing { get; private set; }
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

		/// <summary>Adds a row of non-null values, current and in edit, then raises SetDefaultValues.</summary>
		public void Add() {
			DataRow row = Table.NewRow();
			foreach (DataColumn column in Table.Columns)
				row[column] = column.DataType == typeof(string) ? "" : Activator.CreateInstance(column.DataType);
			Table.Rows.Add(row);
			Editing = true;
			_index = Count - 1;
			SetDefaultValues?.Invoke();
			MoveAbsolute(_index);
		}

		public void Edit() {
			Editing = true;
			MoveAbsolute(_index);
		}

		public void Undo() {
			Table.RejectChanges();
			Editing = false;
			MoveAbsolute(_index);
		}

		/// <summary>Removes the current row from the database at once.</summary>
		public void DeleteCurrentRow() {
			DataRow row = CurrentRow;
			if (row.RowState != DataRowState.Added)
				using (NpgsqlConnection connection = Connect())
					Command(connection, $"DELETE FROM {QuotedTable} WHERE {Assignments(PrimaryKeyFields, 0, " AND ")}",
						PrimaryKeyFields.Select(f => row[f])).ExecuteNonQuery();
			Table.Rows.Remove(row);
			MoveAbsolute(_index);
		}

		/// <summary>
		/// Checks the rules of every added or changed row, then writes them; BusinessId comes back
		/// from the database. Returns false when a rule is broken or the database refuses a row, after
		/// raising ErrorSaving; AcceptRowChangesMode AfterAllRowsSaved saves all rows or none.
		/// </summary>
		public bool Save() {
			List<DataRow> rows = Table.Rows.Cast<DataRow>()
				.Where(r => r.RowState == DataRowState.Added || r.RowState == DataRowState.Modified).ToList();
			int current = _index;
			BrokenRules.Clear();
			foreach (DataRow row in rows) {
				_index = Table.Rows.IndexOf(row);
				foreach (string field in RequiredFields)
					if (string.IsNullOrEmpty(Convert.ToString(row[field])))
						AddBrokenRule(field, field + " is required.");
				CheckRulesOnCurrentRow?.Invoke(new CheckRulesEventArgs());
			}
			_index = current;
			if (BrokenRules.Count > 0) return false;

			bool failed = false;
			try {
				using (NpgsqlConnection connection = Connect())
				using (NpgsqlTransaction transaction = AcceptRowChangesMode == AcceptRowChangesOptions.AfterAllRowsSaved ? connection.BeginTransaction() : null) {
					foreach (DataRow row in rows) {
						try {
							transaction?.Save("row");
							Write(connection, row);
							if (transaction == null) row.AcceptChanges();
						} catch (NpgsqlException) {
							failed = true;
							transaction?.Rollback("row");
							ErrorSaving?.Invoke(new ErrorSavingEventArgs());
							if (ErrorSavingMode == ErrorSavingOptions.StopSaving) break;
						}
					}
					if (failed) transaction?.Rollback();
					else if (transaction != null) {
						transaction.Commit();
						rows.ForEach(r => r.AcceptChanges());
					}
				}
			} catch (Exception ex) when (!failed && (ex is NpgsqlException || ex is System.Net.Sockets.SocketException)) {
				failed = true;
				ErrorSaving?.Invoke(new ErrorSavingEventArgs());
			}
			Editing = failed;
			MoveAbsolute(_index);
			return !failed;
		}

		private void Write(NpgsqlConnection connection, DataRow row) {
			string[] fields = AllFieldsList.Except(PrimaryKeyFields).ToArray();
			if (row.RowState == DataRowState.Added)
				row[PrimaryKeyFields[0]] = Command(connection, $"INSERT INTO {QuotedTable} ({string.Join(", ", fields.Select(f => $"\"{f}\""))}) VALUES ({string.Join(", ", fields.Select((f, i) => "@p" + i))}) RETURNING \"{PrimaryKeyFields[0]}\"",
					fields.Select(f => row[f])).ExecuteScalar();
			else
				Command(connection, $"UPDATE {QuotedTable} SET {Assignments(fields, 0, ", ")} WHERE {Assignments(PrimaryKeyFields, fields.Length, " AND ")}",
					fields.Concat(PrimaryKeyFields).Select(f => row[f])).ExecuteNonQuery();
		}

		/// <summary>Loads the rows that match a WHERE clause with parameters @p0, @p1, ...</summary>
		internal void Fill(string where, IEnumerable<object> values) {
			using (NpgsqlConnection connection = Connect()) {
				Table.Clear();
				new NpgsqlDataAdapter(Command(connection, $"SELECT {AllFieldNames.Replace('[', '"').Replace(']', '"')} FROM {QuotedTable} {where}", values)).Fill(Table);
			}
		}

		/// <summary>Takes the given rows as its own, current on one of them.</summary>
		internal void Load(IEnumerable<DataRow> rows, int current) {
			Table.Clear();
			foreach (DataRow row in rows) Table.ImportRow(row);
			MoveAbsolute(current);
		}

		private string QuotedTable => $"\"{TableSchema}\".\"{TableName}\"";

		private static string Assignments(IEnumerable<string> fields, int first, string separator) =>
			string.Join(separator, fields.Select((f, i) => $"\"{f}\" = @p{first + i}"));

		private NpgsqlConnection Connect() {
			var connection = new NpgsqlConnection(ConfigurationManager.ConnectionStrings[Database].ConnectionString);
			connection.Open();
			return connection;
		}

		private static NpgsqlCommand Command(NpgsqlConnection connection, string sql, IEnumerable<object> values) {
			var command = new NpgsqlCommand(sql, connection);
			int i = 0;
			foreach (object value in values) command.Parameters.AddWithValue("p" + i++, value);
			return command;
		}
	}
}

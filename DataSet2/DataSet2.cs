/*
 * A typed DataSet with one QuoteTran table of quote lines (Discount, ProductID, Qty and SeqID),
 * where SeqID is the unique primary key. DataSet2 builds that layout in InitClass. When
 * deserialized or read from XML, it instead recreates the table as the typed class and merges the
 * stored schema into it. InitVars then rebinds the cached table and column fields that the
 * QuoteTranRow properties index by, and it is rerun after Clone, deserialization and any table or
 * relation removal. QuoteTranDataTable makes every new row a QuoteTranRow and re-raises the base
 * row events as typed events carrying a QuoteTranRowChangeEvent.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Xml;
using System.Xml.Schema;

namespace Quote
{
	[Serializable]
	[DesignerCategory("code")]
	[ToolboxItem(true)]
	[DebuggerStepThrough]
	public class DataSet2 : DataSet
	{
		/// <summary>
		/// Shared by all four typed row events; the sender is the QuoteTranDataTable whose On*
		/// override raised it.
		/// </summary>
		public delegate void QuoteTranRowChangeEventHandler(object sender, QuoteTranRowChangeEvent e);

		[DebuggerStepThrough]
		public class QuoteTranDataTable : DataTable, IEnumerable
		{
			/// <summary>
			/// Backing delegates for the typed events; each stays null until a handler subscribes,
			/// and the On* overrides check for that before invoking.
			/// </summary>
			private QuoteTranRowChangeEventHandler QuoteTranRowDeletingEvent;

			private QuoteTranRowChangeEventHandler QuoteTranRowChangingEvent;

			private QuoteTranRowChangeEventHandler QuoteTranRowChangedEvent;

			private QuoteTranRowChangeEventHandler QuoteTranRowDeletedEvent;

			/// <summary>
			/// Cached column objects, set by InitClass for a new table or by InitVars after Clone
			/// or Merge; the row properties look values up through these.
			/// </summary>
			private DataColumn columnDiscount;

			private DataColumn columnProductID;

			private DataColumn columnQty;

			private DataColumn columnSeqID;

			public virtual event QuoteTranRowChangeEventHandler QuoteTranRowChanged
			{
				// Synchronized locks the table instance, so concurrent add and remove calls cannot
				// lose each other's Delegate.Combine result.
				[MethodImpl(MethodImplOptions.Synchronized)]
				add
				{
					QuoteTranRowChangedEvent = (QuoteTranRowChangeEventHandler)Delegate.Combine(QuoteTranRowChangedEvent, value);
				}
				[MethodImpl(MethodImplOptions.Synchronized)]
				remove
				{
					QuoteTranRowChangedEvent = (QuoteTranRowChangeEventHandler)Delegate.Remove(QuoteTranRowChangedEvent, value);
				}
			}

			public virtual event QuoteTranRowChangeEventHandler QuoteTranRowChanging
			{
				[MethodImpl(MethodImplOptions.Synchronized)]
				add
				{
					QuoteTranRowChangingEvent = (QuoteTranRowChangeEventHandler)Delegate.Combine(QuoteTranRowChangingEvent, value);
				}
				[MethodImpl(MethodImplOptions.Synchronized)]
				remove
				{
					QuoteTranRowChangingEvent = (QuoteTranRowChangeEventHandler)Delegate.Remove(QuoteTranRowChangingEvent, value);
				}
			}

			public virtual event QuoteTranRowChangeEventHandler QuoteTranRowDeleted
			{
				[MethodImpl(MethodImplOptions.Synchronized)]
				add
				{
					QuoteTranRowDeletedEvent = (QuoteTranRowChangeEventHandler)Delegate.Combine(QuoteTranRowDeletedEvent, value);
				}
				[MethodImpl(MethodImplOptions.Synchronized)]
				remove
				{
					QuoteTranRowDeletedEvent = (QuoteTranRowChangeEventHandler)Delegate.Remove(QuoteTranRowDeletedEvent, value);
				}
			}

			public virtual event QuoteTranRowChangeEventHandler QuoteTranRowDeleting
			{
				[MethodImpl(MethodImplOptions.Synchronized)]
				add
				{
					QuoteTranRowDeletingEvent = (QuoteTranRowChangeEventHandler)Delegate.Combine(QuoteTranRowDeletingEvent, value);
				}
				[MethodImpl(MethodImplOptions.Synchronized)]
				remove
				{
					QuoteTranRowDeletingEvent = (QuoteTranRowChangeEventHandler)Delegate.Remove(QuoteTranRowDeletingEvent, value);
				}
			}

			[Browsable(false)]
			public int Count
			{
				get
				{
					return Rows.Count;
				}
			}

			internal DataColumn DiscountColumn
			{
				get
				{
					return columnDiscount;
				}
			}

			internal DataColumn ProductIDColumn
			{
				get
				{
					return columnProductID;
				}
			}

			internal DataColumn QtyColumn
			{
				get
				{
					return columnQty;
				}
			}

			internal DataColumn SeqIDColumn
			{
				get
				{
					return columnSeqID;
				}
			}

			/// <summary>
			/// The cast holds because NewRowFromBuilder creates each of this table's rows as a
			/// QuoteTranRow; an out-of-range index throws from Rows.
			/// </summary>
			public QuoteTranRow this[int index]
			{
				get
				{
					return (QuoteTranRow)Rows[index];
				}
			}

			internal QuoteTranDataTable() : base("QuoteTran")
			{
				InitClass();
			}

			/// <summary>
			/// Used on deserialization, and adds no columns itself: they arrive when the DataSet
			/// merges the stored schema, after which InitVars binds the fields. Case sensitivity,
			/// locale and namespace are copied only where they differ from the source DataSet, so
			/// otherwise they keep following the owning DataSet.
			/// </summary>
			internal QuoteTranDataTable(DataTable table) : base(table.TableName)
			{
				if (table.CaseSensitive != table.DataSet.CaseSensitive)
				{
					CaseSensitive = table.CaseSensitive;
				}
				if (table.Locale.ToString() != table.DataSet.Locale.ToString())
				{
					Locale = table.Locale;
				}
				if (table.Namespace != table.DataSet.Namespace)
				{
					Namespace = table.Namespace;
				}
				Prefix = table.Prefix;
				MinimumCapacity = table.MinimumCapacity;
				DisplayExpression = table.DisplayExpression;
			}

			public void AddQuoteTranRow(QuoteTranRow row)
			{
				Rows.Add(row);
			}

			/// <summary>
			/// Values map by position to the column order from InitClass: Discount, ProductID, Qty,
			/// SeqID. Rows.Add throws when SeqID is null or already present in the table.
			/// </summary>
			public QuoteTranRow AddQuoteTranRow(decimal Discount, string ProductID, int Qty, string SeqID)
			{
				QuoteTranRow quoteTranRow = (QuoteTranRow)NewRow();
				quoteTranRow.ItemArray = new object[]
				{
					Discount,
					ProductID,
					Qty,
					SeqID
				};
				Rows.Add(quoteTranRow);
				return quoteTranRow;
			}

			/// <summary>
			/// Rows.Find searches the primary key, which the constraint in InitClass sets to SeqID;
			/// it returns null when no row matches.
			/// </summary>
			public QuoteTranRow FindBySeqID(string SeqID)
			{
				return (QuoteTranRow)Rows.Find(new object[]
				{
					SeqID
				});
			}

			public IEnumerator GetEnumerator()
			{
				return Rows.GetEnumerator();
			}

			/// <summary>
			/// base.Clone builds the copy through CreateInstance and then adds the columns, so the
			/// copy's cached column fields are bound only by the InitVars call here.
			/// </summary>
			public override DataTable Clone()
			{
				QuoteTranDataTable quoteTranDataTable = (QuoteTranDataTable)base.Clone();
				quoteTranDataTable.InitVars();
				return quoteTranDataTable;
			}

			protected override DataTable CreateInstance()
			{
				return new QuoteTranDataTable();
			}

			/// <summary>
			/// Looks columns up by name; a column that is absent leaves its field null.
			/// </summary>
			internal void InitVars()
			{
				columnDiscount = Columns["Discount"];
				columnProductID = Columns["ProductID"];
				columnQty = Columns["Qty"];
				columnSeqID = Columns["SeqID"];
			}

			private void InitClass()
			{
				columnDiscount = new DataColumn("Discount", typeof(decimal), null, MappingType.Element);
				Columns.Add(columnDiscount);
				columnProductID = new DataColumn("ProductID", typeof(string), null, MappingType.Element);
				Columns.Add(columnProductID);
				columnQty = new DataColumn("Qty", typeof(int), null, MappingType.Element);
				Columns.Add(columnQty);
				columnSeqID = new DataColumn("SeqID", typeof(string), null, MappingType.Element);
				Columns.Add(columnSeqID);
				
				// The final true makes SeqID the primary key, which FindBySeqID depends on; while
				// EnforceConstraints is on, duplicate SeqID values are rejected.
				Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[]{columnSeqID}, true));
				// SeqID has no default, so a row from NewQuoteTranRow needs SeqID set before it is
				// added.
				columnSeqID.AllowDBNull = false;
				columnSeqID.Unique = true;
			}

			/// <summary>
			/// The row returned is detached; it joins the table only through AddQuoteTranRow or
			/// Rows.Add.
			/// </summary>
			public QuoteTranRow NewQuoteTranRow()
			{
				return (QuoteTranRow)NewRow();
			}

			/// <summary>
			/// NewRow calls this, so every row the table creates is a QuoteTranRow; the casts in
			/// the indexer and event overrides rely on it.
			/// </summary>
			protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
			{
				return new QuoteTranRow(builder);
			}

			protected override Type GetRowType()
			{
				return typeof(QuoteTranRow);
			}

			/// <summary>
			/// Base handlers run first, then the typed event gets the same row and action; the
			/// other three overrides follow the same order.
			/// </summary>
			protected override void OnRowChanged(DataRowChangeEventArgs e)
			{
				base.OnRowChanged(e);
				if (QuoteTranRowChangedEvent != null)
				{
					QuoteTranRowChangedEvent(this, new QuoteTranRowChangeEvent((QuoteTranRow)e.Row, e.Action));
				}
			}

			protected override void OnRowChanging(DataRowChangeEventArgs e)
			{
				base.OnRowChanging(e);
				if (QuoteTranRowChangingEvent != null)
				{
					QuoteTranRowChangingEvent(this, new QuoteTranRowChangeEvent((QuoteTranRow)e.Row, e.Action));
				}
			}

			protected override void OnRowDeleted(DataRowChangeEventArgs e)
			{
				base.OnRowDeleted(e);
				if (QuoteTranRowDeletedEvent != null)
				{
					QuoteTranRowDeletedEvent(this, new QuoteTranRowChangeEvent((QuoteTranRow)e.Row, e.Action));
				}
			}

			protected override void OnRowDeleting(DataRowChangeEventArgs e)
			{
				base.OnRowDeleting(e);
				if (QuoteTranRowDeletingEvent != null)
				{
					QuoteTranRowDeletingEvent(this, new QuoteTranRowChangeEvent((QuoteTranRow)e.Row, e.Action));
				}
			}

			public void RemoveQuoteTranRow(QuoteTranRow row)
			{
				Rows.Remove(row);
			}
		}

		[DebuggerStepThrough]
		public class QuoteTranRow : DataRow
		{
			/// <summary>
			/// Owning table captured at construction and used only for its cached column objects.
			/// </summary>
			private QuoteTranDataTable tableQuoteTran;

			public decimal Discount
			{
				get
				{
					try
					{
						// A DBNull value makes the conversion throw InvalidCastException, rethrown
						// as StrongTypingException; call IsDiscountNull first to avoid it.
						// ProductID and Qty behave the same way.
						return Conversions.ToDecimal(this[tableQuoteTran.DiscountColumn]);
					}
					catch (InvalidCastException ex)
					{
						throw new StrongTypingException("Cannot get value because it is DBNull.", ex);
					}
				}
				set
				{
					this[tableQuoteTran.DiscountColumn] = value;
				}
			}

			public string ProductID
			{
				get
				{
					try
					{
						return Conversions.ToString(this[tableQuoteTran.ProductIDColumn]);
					}
					catch (InvalidCastException ex)
					{
						throw new StrongTypingException("Cannot get value because it is DBNull.", ex);
					}
				}
				set
				{
					this[tableQuoteTran.ProductIDColumn] = value;
				}
			}

			public int Qty
			{
				get
				{
					try
					{
						return Conversions.ToInteger(this[tableQuoteTran.QtyColumn]);
					}
					catch (InvalidCastException ex)
					{
						throw new StrongTypingException("Cannot get value because it is DBNull.", ex);
					}
				}
				set
				{
					this[tableQuoteTran.QtyColumn] = value;
				}
			}

			public string SeqID
			{
				get
				{
					// Unlike the other properties, this one has no catch and no IsNull/SetNull
					// pair, matching the AllowDBNull = false setting on the column.
					return Conversions.ToString(this[tableQuoteTran.SeqIDColumn]);
				}
				set
				{
					this[tableQuoteTran.SeqIDColumn] = value;
				}
			}

			internal QuoteTranRow(DataRowBuilder rb) : base(rb)
			{
				// Table comes from the builder, so the cast holds for rows built by
				// QuoteTranDataTable.NewRowFromBuilder.
				tableQuoteTran = (QuoteTranDataTable)Table;
			}

			public bool IsDiscountNull()
			{
				return IsNull(tableQuoteTran.DiscountColumn);
			}

			public void SetDiscountNull()
			{
				// Stores DBNull rather than null, which is what IsDiscountNull detects and what
				// makes the Discount getter throw.
				this[tableQuoteTran.DiscountColumn] = Convert.DBNull;
			}

			public bool IsProductIDNull()
			{
				return IsNull(tableQuoteTran.ProductIDColumn);
			}

			public void SetProductIDNull()
			{
				this[tableQuoteTran.ProductIDColumn] = Convert.DBNull;
			}

			public bool IsQtyNull()
			{
				return IsNull(tableQuoteTran.QtyColumn);
			}

			public void SetQtyNull()
			{
				this[tableQuoteTran.QtyColumn] = Convert.DBNull;
			}
		}

		[DebuggerStepThrough]
		public class QuoteTranRowChangeEvent : EventArgs
		{
			private QuoteTranRow eventRow;

			private DataRowAction eventAction;

			public QuoteTranRow Row
			{
				get
				{
					return eventRow;
				}
			}

			public DataRowAction Action
			{
				get
				{
					return eventAction;
				}
			}

			/// <summary>
			/// Carries the row and the action copied from the base DataRowChangeEventArgs, for
			/// example Add, Change or Delete.
			/// </summary>
			public QuoteTranRowChangeEvent(QuoteTranRow row, DataRowAction action)
			{
				eventRow = row;
				eventAction = action;
			}
		}

		/// <summary>
		/// Cached typed table, refreshed by InitVars; it is null when the table was removed or was
		/// absent from the read schema.
		/// </summary>
		private QuoteTranDataTable tableQuoteTran;

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public QuoteTranDataTable QuoteTran
		{
			get
			{
				return tableQuoteTran;
			}
		}

		/// <summary>
		/// Builds the schema before subscribing, so the Tables.Add inside InitClass happens before
		/// SchemaChanged is attached.
		/// </summary>
		public DataSet2()
		{
			InitClass();
			CollectionChangeEventHandler value = SchemaChanged;
			Tables.CollectionChanged += value;
			Relations.CollectionChanged += value;
		}

		protected DataSet2(SerializationInfo info, StreamingContext context)
		{
			// When the stored state carries an XmlSchema string, the schema is read into a scratch
			// DataSet and its QuoteTran table is recreated as the typed class; otherwise the
			// default InitClass layout is used.
			string text = Conversions.ToString(info.GetValue("XmlSchema", typeof(string)));
			if (text != null)
			{
				DataSet dataSet = new DataSet();
				dataSet.ReadXmlSchema(new XmlTextReader(new StringReader(text)) { XmlResolver = null });
				if (dataSet.Tables["QuoteTran"] != null)
				{
					Tables.Add(new QuoteTranDataTable(dataSet.Tables["QuoteTran"]));
				}
				DataSetName = dataSet.DataSetName;
				Prefix = dataSet.Prefix;
				Namespace = dataSet.Namespace;
				Locale = dataSet.Locale;
				CaseSensitive = dataSet.CaseSensitive;
				EnforceConstraints = dataSet.EnforceConstraints;
				// With MissingSchemaAction.Add, the merge supplies the columns and constraints the
				// typed table was created without; passing false for preserveChanges lets incoming
				// values overwrite current ones.
				Merge(dataSet, false, MissingSchemaAction.Add);
				InitVars();
			}
			else
			{
				InitClass();
			}
			// Data rows are loaded only after the schema exists in either branch.
			GetSerializationData(info, context);
			CollectionChangeEventHandler value = SchemaChanged;
			Tables.CollectionChanged += value;
			Relations.CollectionChanged += value;
		}

		public override DataSet Clone()
		{
			DataSet2 dataSet = (DataSet2)base.Clone();
			dataSet.InitVars();
			return dataSet;
		}

		/// <summary>
		/// Returning false here and in the two members below keeps designer serialization from
		/// writing Tables, Relations and QuoteTran as separate members.
		/// </summary>
		protected override bool ShouldSerializeTables()
		{
			return false;
		}

		protected override bool ShouldSerializeRelations()
		{
			return false;
		}

		protected override void ReadXmlSerializable(XmlReader reader)
		{
			// Reset clears the current tables and data, so everything is rebuilt from the reader
			// as in the deserialization constructor; if the XML has no QuoteTran table, InitVars
			// leaves tableQuoteTran null.
			Reset();
			DataSet dataSet = new DataSet();
			dataSet.ReadXml(reader);
			if (dataSet.Tables["QuoteTran"] != null)
			{
				Tables.Add(new QuoteTranDataTable(dataSet.Tables["QuoteTran"]));
			}
			DataSetName = dataSet.DataSetName;
			Prefix = dataSet.Prefix;
			Namespace = dataSet.Namespace;
			Locale = dataSet.Locale;
			CaseSensitive = dataSet.CaseSensitive;
			EnforceConstraints = dataSet.EnforceConstraints;
			Merge(dataSet, false, MissingSchemaAction.Add);
			InitVars();
		}

		protected override XmlSchema GetSchemaSerializable()
		{
			MemoryStream memoryStream = new MemoryStream();
			WriteXmlSchema(new XmlTextWriter(memoryStream, null));
			// The stream is rewound to position 0 so that XmlSchema.Read starts at the beginning
			// of what was just written.
			memoryStream.Position = 0L;
			return XmlSchema.Read(new XmlTextReader(memoryStream), null);
		}

		internal void InitVars()
		{
			// The cast yields null when no table is named QuoteTran, and column binding is then
			// skipped.
			tableQuoteTran = (QuoteTranDataTable)Tables["QuoteTran"];
			if (tableQuoteTran != null)
			{
				tableQuoteTran.InitVars();
			}
		}

		/// <summary>
		/// Table-level locale and case sensitivity are inherited from the values set here, because
		/// the parameterless table constructor does not override them.
		/// </summary>
		private void InitClass()
		{
			DataSetName = "DataSet2";
			Prefix = "";
			Namespace = "http://www.tempuri.org/DataSet2.xsd";
			Locale = new System.Globalization.CultureInfo("en-US");
			CaseSensitive = false;
			EnforceConstraints = true;
			tableQuoteTran = new QuoteTranDataTable();
			Tables.Add(tableQuoteTran);
		}

		private bool ShouldSerializeQuoteTran()
		{
			return false;
		}

		private void SchemaChanged(object sender, CollectionChangeEventArgs e)
		{
			// Only removals trigger a rebind; for example, removing the QuoteTran table makes
			// tableQuoteTran null, while additions leave the cached fields unchanged.
			if (e.Action == CollectionChangeAction.Remove)
			{
				InitVars();
			}
		}
	}
}

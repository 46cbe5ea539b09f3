/*
 * Holds a typed ADO.NET DataSet with one product table. The table has five columns, and ProductID
 * is its unique, non-null primary key. DsProduct builds that table itself or rebuilds it from a
 * serialized schema or from XML. After any rebuild, InitVars must run so the cached table and
 * column fields point at the live objects. ProductListRow reads and writes its values through the
 * column references cached on its owning ProductListDataTable. The table raises typed row events
 * that wrap the standard DataRowChangeEventArgs.
 */
namespace Quote
{
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Data;
    using System.Diagnostics;
    using System.Globalization;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Runtime.Serialization;
    using System.Xml;
    using System.Xml.Schema;

    [Serializable, DesignerCategory("code"), DebuggerStepThrough, ToolboxItem(true)]
    public class DsProduct : DataSet
    {
        /// <summary>
        /// Cached reference to the ProductList table in base.Tables. InitVars refreshes it and
        /// SchemaChanged resets it, so it can be null once that table is removed.
        /// </summary>
        private ProductListDataTable tableProductList;

        public DsProduct()
        {
            // Builds the default schema first, then subscribes SchemaChanged, so only later
            // collection changes reach the handler.
            this.InitClass();
            CollectionChangeEventHandler handler = new CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += handler;
            base.Relations.CollectionChanged += handler;
        }

        /// <summary>
        /// Deserialization constructor. When the info carries an "XmlSchema" string, the schema is
        /// loaded into a scratch DataSet and copied over; otherwise the default schema is built. In
        /// both cases the row data is then read by GetSerializationData.
        /// </summary>
        protected DsProduct(SerializationInfo info, StreamingContext context)
        {
            string s = (string) info.GetValue("XmlSchema", typeof(string));
            if (s != null)
            {
                DataSet dataSet = new DataSet();
                XmlTextReader schemaReader = new XmlTextReader(new StringReader(s));
                // With no resolver, the reader resolves no external references while it loads the
                // schema text.
                schemaReader.XmlResolver = null;
                dataSet.ReadXmlSchema(schemaReader);
                // Only a table named ProductList becomes a typed table here; any other table in
                // the schema arrives untyped through Merge below.
                if (dataSet.Tables["ProductList"] != null)
                {
                    // The copying constructor takes only table-level settings and adds no columns;
                    // the columns come from the scratch table during Merge.
                    base.Tables.Add(new ProductListDataTable(dataSet.Tables["ProductList"]));
                }
                base.DataSetName = dataSet.DataSetName;
                base.Prefix = dataSet.Prefix;
                base.Namespace = dataSet.Namespace;
                base.Locale = dataSet.Locale;
                base.CaseSensitive = dataSet.CaseSensitive;
                base.EnforceConstraints = dataSet.EnforceConstraints;
                // With MissingSchemaAction.Add, the merge copies the columns, constraints and any
                // other tables that are missing from this set, and preserveChanges false lets
                // incoming values win.
                this.Merge(dataSet, false, MissingSchemaAction.Add);
                // Must follow Merge: the typed table built above has no columns until the merge,
                // so its column fields would stay null.
                this.InitVars();
            }
            else
            {
                this.InitClass();
            }
            // Loads the serialized rows into the schema that was just set up.
            this.GetSerializationData(info, context);
            CollectionChangeEventHandler handler = new CollectionChangeEventHandler(this.SchemaChanged);
            base.Tables.CollectionChanged += handler;
            base.Relations.CollectionChanged += handler;
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ProductListDataTable ProductList
        {
            get
            {
                return this.tableProductList;
            }
        }

        public override DataSet Clone()
        {
            // InitVars rebinds the clone's cached fields to its own ProductList table, so the
            // typed property on the clone returns the clone's table.
            DsProduct product = (DsProduct) base.Clone();
            product.InitVars();
            return product;
        }

        protected override bool ShouldSerializeTables()
        {
            // Reports Tables as not needing serialization; the constructors and InitClass rebuild
            // the table from the schema instead.
            return false;
        }

        protected override bool ShouldSerializeRelations()
        {
            return false;
        }

        protected override void ReadXmlSerializable(XmlReader reader)
        {
            // Reset empties this set first, so the tables read from the XML replace the current
            // ones rather than adding beside them.
            this.Reset();
            DataSet dataSet = new DataSet();
            // The scratch DataSet takes in both the schema and the data from the reader; the steps
            // after it match the deserialization constructor.
            dataSet.ReadXml(reader);
            if (dataSet.Tables["ProductList"] != null)
            {
                base.Tables.Add(new ProductListDataTable(dataSet.Tables["ProductList"]));
            }
            base.DataSetName = dataSet.DataSetName;
            base.Prefix = dataSet.Prefix;
            base.Namespace = dataSet.Namespace;
            base.Locale = dataSet.Locale;
            base.CaseSensitive = dataSet.CaseSensitive;
            base.EnforceConstraints = dataSet.EnforceConstraints;
            this.Merge(dataSet, false, MissingSchemaAction.Add);
            this.InitVars();
        }

        protected override XmlSchema GetSchemaSerializable()
        {
            // Serializes this set's schema to memory and parses it back as an XmlSchema object.
            MemoryStream stream = new MemoryStream();
            this.WriteXmlSchema(new XmlTextWriter(stream, null));
            // Rewinds to the start, since writing leaves the position at the end and
            // XmlSchema.Read would otherwise find nothing to read.
            stream.Position = 0L;
            return XmlSchema.Read(new XmlTextReader(stream), null);
        }

        internal void InitVars()
        {
            // Looks the table up by name; if there is none, the field becomes null, the table's
            // own InitVars is skipped, and ProductList returns null.
            this.tableProductList = (ProductListDataTable) base.Tables["ProductList"];
            if (this.tableProductList != null)
            {
                this.tableProductList.InitVars();
            }
        }

        private void InitClass()
        {
            // Default schema: en-US locale, case-insensitive string comparison and enforced
            // constraints, with a single ProductList table.
            base.DataSetName = "DsProduct";
            base.Prefix = "";
            base.Namespace = "http://www.tempuri.org/DsProduct.xsd";
            base.Locale = new CultureInfo("en-US");
            base.CaseSensitive = false;
            base.EnforceConstraints = true;
            this.tableProductList = new ProductListDataTable();
            base.Tables.Add(this.tableProductList);
        }

        private bool ShouldSerializeProductList()
        {
            // Keeps the ProductList property out of designer-generated serialization, matching
            // ShouldSerializeTables.
            return false;
        }

        private void SchemaChanged(object sender, CollectionChangeEventArgs e)
        {
            // Only removals trigger a rebind; for example, removing the ProductList table leaves
            // the ProductList property null. Additions never update the cached field.
            if (e.Action == CollectionChangeAction.Remove)
            {
                this.InitVars();
            }
        }

        [DebuggerStepThrough]
        public class ProductListDataTable : DataTable, IEnumerable
        {
            /// <summary>
            /// Backing delegates for the four typed events; each stays null until something
            /// subscribes, and the OnRow overrides check for that.
            /// </summary>
            private DsProduct.ProductListRowChangeEventHandler ProductListRowDeletingEvent;
            private DsProduct.ProductListRowChangeEventHandler ProductListRowDeletedEvent;
            private DsProduct.ProductListRowChangeEventHandler ProductListRowChangingEvent;
            private DsProduct.ProductListRowChangeEventHandler ProductListRowChangedEvent;
            private DataColumn columnDimensions;
            private DataColumn columnPrice;
            private DataColumn columnProduct_Type;
            private DataColumn columnProductDescription;
            private DataColumn columnProductID;

            public virtual event DsProduct.ProductListRowChangeEventHandler ProductListRowChanged
            {
                // Synchronized locks on the table instance, so concurrent add and remove calls on
                // these events run one at a time.
                [MethodImpl(MethodImplOptions.Synchronized)]
                add
                {
                    this.ProductListRowChangedEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove
                {
                    this.ProductListRowChangedEvent -= value;
                }
            }

            public virtual event DsProduct.ProductListRowChangeEventHandler ProductListRowChanging
            {
                [MethodImpl(MethodImplOptions.Synchronized)]
                add
                {
                    this.ProductListRowChangingEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove
                {
                    this.ProductListRowChangingEvent -= value;
                }
            }

            public virtual event DsProduct.ProductListRowChangeEventHandler ProductListRowDeleted
            {
                [MethodImpl(MethodImplOptions.Synchronized)]
                add
                {
                    this.ProductListRowDeletedEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove
                {
                    this.ProductListRowDeletedEvent -= value;
                }
            }

            public virtual event DsProduct.ProductListRowChangeEventHandler ProductListRowDeleting
            {
                [MethodImpl(MethodImplOptions.Synchronized)]
                add
                {
                    this.ProductListRowDeletingEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove
                {
                    this.ProductListRowDeletingEvent -= value;
                }
            }

            internal ProductListDataTable() : base("ProductList")
            {
                // Adds the five columns and the primary-key constraint.
                this.InitClass();
            }

            /// <summary>
            /// Expects a table that belongs to a DataSet, since it reads table.DataSet. It copies
            /// no columns or rows.
            /// </summary>
            internal ProductListDataTable(DataTable table) : base(table.TableName)
            {
                // Case sensitivity, locale and namespace are copied only when they differ from the
                // source's DataSet; otherwise this table takes them from the DataSet it joins. For
                // example, a case-sensitive table in a case-insensitive set stays case-sensitive
                // here.
                if (table.CaseSensitive != table.DataSet.CaseSensitive)
                {
                    this.CaseSensitive = table.CaseSensitive;
                }
                // Locales are compared by culture name, so two CultureInfo objects for the same
                // culture count as equal.
                if (table.Locale.ToString() != table.DataSet.Locale.ToString())
                {
                    this.Locale = table.Locale;
                }
                if (table.Namespace != table.DataSet.Namespace)
                {
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
                this.DisplayExpression = table.DisplayExpression;
            }

            public void AddProductListRow(DsProduct.ProductListRow row)
            {
                base.Rows.Add(row);
            }

            /// <summary>
            /// The ItemArray order must match the column order in InitClass: Dimensions, Price,
            /// Product Type, ProductDescription, ProductID. Rows.Add applies the key rules, so a
            /// duplicate ProductID throws ConstraintException and a null one throws
            /// NoNullAllowedException.
            /// </summary>
            public DsProduct.ProductListRow AddProductListRow(string Dimensions, decimal Price, string Product_Type, string ProductDescription, string ProductID)
            {
                DsProduct.ProductListRow row = (DsProduct.ProductListRow) this.NewRow();
                object[] objArray1 = new object[] { Dimensions, Price, Product_Type, ProductDescription, ProductID };
                row.ItemArray = objArray1;
                this.Rows.Add(row);
                return row;
            }

            public DsProduct.ProductListRow FindByProductID(string ProductID)
            {
                // Rows.Find searches on the primary key set in InitClass and returns null when no
                // row has this ProductID.
                return (DsProduct.ProductListRow) this.Rows.Find(new object[] { ProductID });
            }

            public IEnumerator GetEnumerator()
            {
                // Enumerates every entry in Rows, including rows marked Deleted that have not been
                // accepted yet.
                return this.Rows.GetEnumerator();
            }

            public override DataTable Clone()
            {
                DsProduct.ProductListDataTable table = (DsProduct.ProductListDataTable) base.Clone();
                table.InitVars();
                return table;
            }

            protected override DataTable CreateInstance()
            {
                // Lets the base Clone and Copy create a ProductListDataTable instead of a plain
                // DataTable.
                return new DsProduct.ProductListDataTable();
            }

            internal void InitVars()
            {
                // Binds the column fields by name after a clone or merge; a missing column leaves
                // its field null. "Product Type" contains a space, unlike the other column names.
                this.columnDimensions = base.Columns["Dimensions"];
                this.columnPrice = base.Columns["Price"];
                this.columnProduct_Type = base.Columns["Product Type"];
                this.columnProductDescription = base.Columns["ProductDescription"];
                this.columnProductID = base.Columns["ProductID"];
            }

            private void InitClass()
            {
                this.columnDimensions = new DataColumn("Dimensions", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnDimensions);
                this.columnPrice = new DataColumn("Price", typeof(decimal), null, MappingType.Element);
                base.Columns.Add(this.columnPrice);
                this.columnProduct_Type = new DataColumn("Product Type", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnProduct_Type);
                this.columnProductDescription = new DataColumn("ProductDescription", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnProductDescription);
                this.columnProductID = new DataColumn("ProductID", typeof(string), null, MappingType.Element);
                base.Columns.Add(this.columnProductID);
                // The final true makes this constraint the primary key, which FindByProductID
                // relies on.
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] { this.columnProductID }, true));
                // Together with the constraint, a row can be added only if it has a ProductID and
                // no other row already uses it.
                this.columnProductID.AllowDBNull = false;
                this.columnProductID.Unique = true;
            }

            public DsProduct.ProductListRow NewProductListRow()
            {
                return (DsProduct.ProductListRow) this.NewRow();
            }

            protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
            {
                // Every row this table creates is a ProductListRow, which is why the casts in
                // NewProductListRow, AddProductListRow and the event overrides succeed.
                return new DsProduct.ProductListRow(builder);
            }

            protected override Type GetRowType()
            {
                return typeof(DsProduct.ProductListRow);
            }

            protected override void OnRowChanged(DataRowChangeEventArgs e)
            {
                // The standard DataTable event is raised first, and the typed event follows with
                // the same row and action.
                base.OnRowChanged(e);
                if (this.ProductListRowChangedEvent != null)
                {
                    this.ProductListRowChangedEvent(this, new DsProduct.ProductListRowChangeEvent((DsProduct.ProductListRow) e.Row, e.Action));
                }
            }

            protected override void OnRowChanging(DataRowChangeEventArgs e)
            {
                base.OnRowChanging(e);
                if (this.ProductListRowChangingEvent != null)
                {
                    this.ProductListRowChangingEvent(this, new DsProduct.ProductListRowChangeEvent((DsProduct.ProductListRow) e.Row, e.Action));
                }
            }

            protected override void OnRowDeleted(DataRowChangeEventArgs e)
            {
                base.OnRowDeleted(e);
                if (this.ProductListRowDeletedEvent != null)
                {
                    this.ProductListRowDeletedEvent(this, new DsProduct.ProductListRowChangeEvent((DsProduct.ProductListRow) e.Row, e.Action));
                }
            }

            protected override void OnRowDeleting(DataRowChangeEventArgs e)
            {
                base.OnRowDeleting(e);
                if (this.ProductListRowDeletingEvent != null)
                {
                    this.ProductListRowDeletingEvent(this, new DsProduct.ProductListRowChangeEvent((DsProduct.ProductListRow) e.Row, e.Action));
                }
            }

            public void RemoveProductListRow(DsProduct.ProductListRow row)
            {
                // Rows.Remove takes the row out of the collection right away, rather than only
                // marking it Deleted as DataRow.Delete does.
                this.Rows.Remove(row);
            }

            [Browsable(false)]
            public int Count
            {
                get
                {
                    // Counts every entry in Rows, including rows in the Deleted state.
                    return this.Rows.Count;
                }
            }

            internal DataColumn DimensionsColumn
            {
                get
                {
                    return this.columnDimensions;
                }
            }

            internal DataColumn PriceColumn
            {
                get
                {
                    return this.columnPrice;
                }
            }

            internal DataColumn Product_TypeColumn
            {
                get
                {
                    return this.columnProduct_Type;
                }
            }

            internal DataColumn ProductDescriptionColumn
            {
                get
                {
                    return this.columnProductDescription;
                }
            }

            internal DataColumn ProductIDColumn
            {
                get
                {
                    return this.columnProductID;
                }
            }

            public DsProduct.ProductListRow this[int index]
            {
                get
                {
                    // An index outside 0 to Count - 1 throws, as Rows does.
                    return (DsProduct.ProductListRow) this.Rows[index];
                }
            }
        }

        [DebuggerStepThrough]
        public class ProductListRow : DataRow
        {
            private DsProduct.ProductListDataTable tableProductList;

            internal ProductListRow(DataRowBuilder rb) : base(rb)
            {
                // The cast holds because rows reach this constructor only through
                // ProductListDataTable.NewRowFromBuilder.
                this.tableProductList = (DsProduct.ProductListDataTable) base.Table;
            }

            public bool IsDimensionsNull()
            {
                return this.IsNull(this.tableProductList.DimensionsColumn);
            }

            public bool IsPriceNull()
            {
                return this.IsNull(this.tableProductList.PriceColumn);
            }

            public bool IsProduct_TypeNull()
            {
                return this.IsNull(this.tableProductList.Product_TypeColumn);
            }

            public bool IsProductDescriptionNull()
            {
                return this.IsNull(this.tableProductList.ProductDescriptionColumn);
            }

            public void SetDimensionsNull()
            {
                // Convert.DBNull stores a database null, so IsDimensionsNull then returns true and
                // the Dimensions getter throws.
                this[this.tableProductList.DimensionsColumn] = Convert.DBNull;
            }

            public void SetPriceNull()
            {
                this[this.tableProductList.PriceColumn] = Convert.DBNull;
            }

            public void SetProduct_TypeNull()
            {
                this[this.tableProductList.Product_TypeColumn] = Convert.DBNull;
            }

            public void SetProductDescriptionNull()
            {
                this[this.tableProductList.ProductDescriptionColumn] = Convert.DBNull;
            }

            public string Dimensions
            {
                get
                {
                    try
                    {
                        // A null cell holds DBNull, and casting it to string throws
                        // InvalidCastException; check IsDimensionsNull before reading.
                        return (string) this[this.tableProductList.DimensionsColumn];
                    }
                    catch (InvalidCastException exception)
                    {
                        // Turns the cast failure into the StrongTypingException that typed
                        // DataSets use, keeping the original exception as the inner one.
                        throw new StrongTypingException("Cannot get value because it is DBNull.", exception);
                    }
                }
                set
                {
                    this[this.tableProductList.DimensionsColumn] = value;
                }
            }

            public decimal Price
            {
                get
                {
                    try
                    {
                        // Unboxing DBNull to decimal fails the same way, so a null Price throws
                        // StrongTypingException rather than returning zero.
                        return (decimal) this[this.tableProductList.PriceColumn];
                    }
                    catch (InvalidCastException exception)
                    {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", exception);
                    }
                }
                set
                {
                    this[this.tableProductList.PriceColumn] = value;
                }
            }

            public string Product_Type
            {
                get
                {
                    try
                    {
                        return (string) this[this.tableProductList.Product_TypeColumn];
                    }
                    catch (InvalidCastException exception)
                    {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", exception);
                    }
                }
                set
                {
                    this[this.tableProductList.Product_TypeColumn] = value;
                }
            }

            public string ProductDescription
            {
                get
                {
                    try
                    {
                        return (string) this[this.tableProductList.ProductDescriptionColumn];
                    }
                    catch (InvalidCastException exception)
                    {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", exception);
                    }
                }
                set
                {
                    this[this.tableProductList.ProductDescriptionColumn] = value;
                }
            }

            public string ProductID
            {
                get
                {
                    // No null guard here: the column does not allow nulls, so rows stored in the
                    // table always have a ProductID.
                    return (string) this[this.tableProductList.ProductIDColumn];
                }
                set
                {
                    this[this.tableProductList.ProductIDColumn] = value;
                }
            }
        }

        [DebuggerStepThrough]
        public class ProductListRowChangeEvent : EventArgs
        {
            private DsProduct.ProductListRow eventRow;
            private DataRowAction eventAction;

            public ProductListRowChangeEvent(DsProduct.ProductListRow row, DataRowAction action)
            {
                this.eventRow = row;
                this.eventAction = action;
            }

            public DsProduct.ProductListRow Row
            {
                get
                {
                    return this.eventRow;
                }
            }

            public DataRowAction Action
            {
                get
                {
                    return this.eventAction;
                }
            }
        }

        /// <summary>
        /// Signature shared by the four typed row events of ProductListDataTable.
        /// </summary>
        public delegate void ProductListRowChangeEventHandler(object sender, DsProduct.ProductListRowChangeEvent e);
    }
}

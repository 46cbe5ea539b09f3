/*
 * Defines a strongly typed DataSet that holds one table, QuoteDoc. Its rows are keyed by a unique,
 * non-null QuoteRef string, and the file also supplies a typed row class, an event-args class and
 * a delegate for row events. DsQdoc builds the table with InitClass when created fresh, or
 * rebuilds it from a schema string or from XML when deserialized. After a rebuild, InitVars must
 * run so the cached table and column fields point at the live objects. Typed row accessors read
 * values through those cached DataColumn fields. The table's overridden row hooks pass each base
 * DataRow event on to a typed event that carries a QuoteDocRow.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Xml;
using System.Collections;
using System.Xml.Schema;
using System.IO;

namespace Quote {
    [DesignerCategoryAttribute("code"), ToolboxItem(true), Serializable(), DebuggerStepThrough()]
    public class DsQdoc : DataSet {
        /// <summary>
        /// Cached reference to the QuoteDoc table. InitClass or InitVars sets it, and it becomes
        /// null if a loaded schema lacks the table or the table is later removed.
        /// </summary>
        private QuoteDocDataTable tableQuoteDoc;

        /// <summary>
        /// Builds the default schema first. It then subscribes to changes in the table and relation
        /// collections so that removals refresh the cached table field.
        /// </summary>
        public DsQdoc() {
            InitClass();
            CollectionChangeEventHandler schemaChangedHandler1 = new CollectionChangeEventHandler(SchemaChanged);
            Tables.CollectionChanged += schemaChangedHandler1;
            Relations.CollectionChanged += schemaChangedHandler1;
        }

        /// <summary>
        /// Deserialization constructor. If the payload carries an XmlSchema string, that schema is
        /// read into a plain DataSet and copied over; otherwise InitClass supplies the default
        /// schema. Row data is loaded afterwards by GetSerializationData, once the schema is in
        /// place.
        /// </summary>
        protected DsQdoc(SerializationInfo info, StreamingContext context) {
            string strSchema = ((string)(info.GetValue("XmlSchema", typeof(string))));
            if ((strSchema != null)) {
                DataSet ds = new DataSet();
                XmlTextReader schemaReader = new XmlTextReader(new System.IO.StringReader(strSchema));
                // A null resolver stops the schema reader from fetching any external documents
                // that the schema refers to.
                schemaReader.XmlResolver = null;
                ds.ReadXmlSchema(schemaReader);
                if ((ds.Tables["QuoteDoc"] != null)) {
                    // The typed table built here copies only table-level settings and has no
                    // columns yet. The Merge below adds its columns, constraints and any other
                    // tables found in ds.
                    Tables.Add(new QuoteDocDataTable(ds.Tables["QuoteDoc"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                // With preserveChanges false and MissingSchemaAction.Add, the merge adds every
                // table, column and constraint that this DataSet lacks.
                this.Merge(ds, false, System.Data.MissingSchemaAction.Add);
                // Binds tableQuoteDoc and the column fields to the merged objects. Without this
                // step the typed row accessors would read through null columns.
                this.InitVars();
            }
            else {
                this.InitClass();
            }
            this.GetSerializationData(info, context);
            // Handlers are attached only after loading, so schema changes made while rebuilding
            // never reach SchemaChanged.
            CollectionChangeEventHandler schemaChangedHandler1 = new CollectionChangeEventHandler(SchemaChanged);
            Tables.CollectionChanged += schemaChangedHandler1;
            Relations.CollectionChanged += schemaChangedHandler1;
        }

        /// <summary>
        /// Hidden from property grids; design-time serialization writes the table's contents rather
        /// than the reference.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public QuoteDocDataTable QuoteDoc {
            get {
                return this.tableQuoteDoc;
            }
        }

        /// <summary>
        /// The base clone copies the schema into a new DsQdoc. InitVars then points the copy's
        /// cached table and column fields at the copy's own objects.
        /// </summary>
        public override DataSet Clone() {
            DsQdoc cln = ((DsQdoc)(base.Clone()));
            cln.InitVars();
            return cln;
        }

        /// <summary>
        /// Returning false keeps the Tables collection out of design-time serialization, as the
        /// next override does for Relations.
        /// </summary>
        protected override bool ShouldSerializeTables() {
            return false;
        }

        protected override bool ShouldSerializeRelations() {
            return false;
        }

        /// <summary>
        /// Rebuilds this DataSet from an XML document, schema and data included. Reset first clears
        /// the existing tables. The steps then match the deserialization constructor: add the
        /// columnless typed table, merge in columns and rows, and rebind with InitVars.
        /// </summary>
        protected override void ReadXmlSerializable(XmlReader reader) {
            this.Reset();
            DataSet ds = new DataSet();
            ds.ReadXml(reader);
            if ((ds.Tables["QuoteDoc"] != null)) {
                Tables.Add(new QuoteDocDataTable(ds.Tables["QuoteDoc"]));
            }
            this.DataSetName = ds.DataSetName;
            this.Prefix = ds.Prefix;
            this.Namespace = ds.Namespace;
            this.Locale = ds.Locale;
            this.CaseSensitive = ds.CaseSensitive;
            this.EnforceConstraints = ds.EnforceConstraints;
            this.Merge(ds, false, System.Data.MissingSchemaAction.Add);
            this.InitVars();
        }

        /// <summary>
        /// Writes this DataSet's schema to a memory stream and parses it back into an XmlSchema.
        /// Position must return to 0 because the writer leaves the stream at its end, where the
        /// reader would find nothing. With a null validation handler, schema errors throw.
        /// </summary>
        protected override global::System.Xml.Schema.XmlSchema GetSchemaSerializable() {
            MemoryStream stream = new MemoryStream();
            WriteXmlSchema(new XmlTextWriter(stream, null));
            stream.Position = 0;
            return XmlSchema.Read(new XmlTextReader(stream), null);
        }

        /// <summary>
        /// Looks the table up by name instead of trusting the field, so the result is correct after
        /// a clone, merge or removal. If QuoteDoc is absent, the field becomes null and column
        /// binding is skipped.
        /// </summary>
        internal void InitVars() {
            this.tableQuoteDoc = ((QuoteDocDataTable)(Tables["QuoteDoc"]));
            if ((this.tableQuoteDoc != null)) {
                this.tableQuoteDoc.InitVars();
            }
        }

        /// <summary>
        /// Default schema for a new instance: dataset name, en-US locale, case-insensitive
        /// comparisons, enforced constraints and one freshly built QuoteDoc table.
        /// </summary>
        private void InitClass() {
            this.DataSetName = "DsQdoc";
            this.Prefix = "";
            this.Namespace = "http://www.tempuri.org/DsQdoc.xsd";
            this.Locale = new System.Globalization.CultureInfo("en-US");
            this.CaseSensitive = false;
            this.EnforceConstraints = true;
            this.tableQuoteDoc = new QuoteDocDataTable();
            Tables.Add(this.tableQuoteDoc);
        }

        /// <summary>
        /// False keeps the QuoteDoc property out of design-time serialization.
        /// </summary>
        private bool ShouldSerializeQuoteDoc() {
            return false;
        }

        /// <summary>
        /// Only removals trigger a rebind. After a table or relation is removed, InitVars refreshes
        /// or clears tableQuoteDoc; additions leave the cached field unchanged.
        /// </summary>
        private void SchemaChanged(object sender, System.ComponentModel.CollectionChangeEventArgs e) {
            if ((e.Action == System.ComponentModel.CollectionChangeAction.Remove)) {
                this.InitVars();
            }
        }

        [DebuggerStepThrough()]
        public class QuoteDocDataTable : DataTable, IEnumerable {
            /// <summary>
            /// Backing delegates for the four typed events. Each stays null until a handler is
            /// added, which the null checks in the On* overrides rely on.
            /// </summary>
            private QuoteDocRowChangeEventHandler QuoteDocRowDeletingEvent;
            private QuoteDocRowChangeEventHandler QuoteDocRowDeletedEvent;
            private QuoteDocRowChangeEventHandler QuoteDocRowChangingEvent;
            private QuoteDocRowChangeEventHandler QuoteDocRowChangedEvent;
            /// <summary>
            /// Cached column references used by every QuoteDocRow accessor. InitClass creates them,
            /// and InitVars re-reads them by name after a schema is copied in.
            /// </summary>
            private DataColumn columnCustomerID;
            private DataColumn columnQuoteDate;
            private DataColumn columnQuoteRef;
            private DataColumn columnSeqID;
            private DataColumn columnTermsID;

            /// <summary>
            /// Used for a fresh table and by CreateInstance; builds every column and the QuoteRef
            /// key.
            /// </summary>
            internal QuoteDocDataTable() : 
                    base("QuoteDoc") {
                this.InitClass();
            }

            /// <summary>
            /// Copies only table-level settings from a schema-only table; no columns are created,
            /// so the caller must merge columns in and then call InitVars. The source table must
            /// belong to a DataSet. CaseSensitive and Namespace are set only where the source
            /// differs from its DataSet, and Locale only where its name differs.
            /// </summary>
            internal QuoteDocDataTable(DataTable table) : 
                    base(table.TableName) {
                if ((table.CaseSensitive != table.DataSet.CaseSensitive)) {
                    this.CaseSensitive = table.CaseSensitive;
                }
                // Locales are compared by name, case-sensitively.
                if ((table.Locale.ToString() != table.DataSet.Locale.ToString())) {
                    this.Locale = table.Locale;
                }
                if ((table.Namespace != table.DataSet.Namespace)) {
                    this.Namespace = table.Namespace;
                }
                this.Prefix = table.Prefix;
                this.MinimumCapacity = table.MinimumCapacity;
                this.DisplayExpression = table.DisplayExpression;
            }

            /// <summary>
            /// Same value as Rows.Count, which still includes rows marked Deleted until changes are
            /// accepted.
            /// </summary>
            [Browsable(false)]
            public int Count {
                get {
                    return this.Rows.Count;
                }
            }

            internal DataColumn CustomerIDColumn {
                get {
                    return this.columnCustomerID;
                }
            }

            internal DataColumn QuoteDateColumn {
                get {
                    return this.columnQuoteDate;
                }
            }

            internal DataColumn QuoteRefColumn {
                get {
                    return this.columnQuoteRef;
                }
            }

            internal DataColumn SeqIDColumn {
                get {
                    return this.columnSeqID;
                }
            }

            internal DataColumn TermsIDColumn {
                get {
                    return this.columnTermsID;
                }
            }

            /// <summary>
            /// Casts the row at the given position. Rows[index] throws IndexOutOfRangeException for
            /// a position outside 0 to Count - 1.
            /// </summary>
            public QuoteDocRow this[int index] {
                get {
                    return ((QuoteDocRow)(this.Rows[index]));
                }
            }

            public virtual event QuoteDocRowChangeEventHandler QuoteDocRowChanged {
                // Synchronized accessors lock on the table instance while the handler list
                // changes; the other three events follow the same pattern.
                [MethodImpl(MethodImplOptions.Synchronized)]
                add {
                    this.QuoteDocRowChangedEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove {
                    this.QuoteDocRowChangedEvent -= value;
                }
            }

            public virtual event QuoteDocRowChangeEventHandler QuoteDocRowChanging {
                [MethodImpl(MethodImplOptions.Synchronized)]
                add {
                    this.QuoteDocRowChangingEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove {
                    this.QuoteDocRowChangingEvent -= value;
                }
            }

            public virtual event QuoteDocRowChangeEventHandler QuoteDocRowDeleted {
                [MethodImpl(MethodImplOptions.Synchronized)]
                add {
                    this.QuoteDocRowDeletedEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove {
                    this.QuoteDocRowDeletedEvent -= value;
                }
            }

            public virtual event QuoteDocRowChangeEventHandler QuoteDocRowDeleting {
                [MethodImpl(MethodImplOptions.Synchronized)]
                add {
                    this.QuoteDocRowDeletingEvent += value;
                }
                [MethodImpl(MethodImplOptions.Synchronized)]
                remove {
                    this.QuoteDocRowDeletingEvent -= value;
                }
            }

            /// <summary>
            /// Adds a row made by NewQuoteDocRow. Rows.Add rejects a row whose QuoteRef is null or
            /// already present, because of the key built in InitClass.
            /// </summary>
            public void AddQuoteDocRow(QuoteDocRow row) {
                this.Rows.Add(row);
            }

            /// <summary>
            /// Creates, fills and adds a row in one call. The array order must match the column
            /// order from InitClass. The null in the SeqID slot leaves that column at its
            /// auto-increment value; with the default seed and step, successive rows get 0, 1, 2.
            /// </summary>
            public QuoteDocRow AddQuoteDocRow(string CustomerID, System.DateTime QuoteDate, string QuoteRef, string TermsID) {
                QuoteDocRow rowQuoteDocRow = ((QuoteDocRow)(this.NewRow()));
                rowQuoteDocRow.ItemArray = new object[] {
                        CustomerID,
                        QuoteDate,
                        QuoteRef,
                        null,
                        TermsID};
                this.Rows.Add(rowQuoteDocRow);
                return rowQuoteDocRow;
            }

            /// <summary>
            /// Searches with the primary key set up in InitClass; returns null when no row has this
            /// QuoteRef.
            /// </summary>
            public QuoteDocRow FindByQuoteRef(string QuoteRef) {
                return ((QuoteDocRow)(this.Rows.Find(new object[] {
                            QuoteRef})));
            }

            public IEnumerator GetEnumerator() {
                return this.Rows.GetEnumerator();
            }

            /// <summary>
            /// Points the copy's column fields at the copy's own columns rather than leaving them
            /// unset.
            /// </summary>
            public override DataTable Clone() {
                QuoteDocDataTable cln = ((QuoteDocDataTable)(base.Clone()));
                cln.InitVars();
                return cln;
            }

            /// <summary>
            /// Called by the base class whenever it needs a new empty table of this type.
            /// </summary>
            protected override DataTable CreateInstance() {
                return new QuoteDocDataTable();
            }

            /// <summary>
            /// Re-reads the column references by name. A column missing from the schema leaves its
            /// field null, and accessors using it then fail.
            /// </summary>
            internal void InitVars() {
                this.columnCustomerID = base.Columns["CustomerID"];
                this.columnQuoteDate = base.Columns["QuoteDate"];
                this.columnQuoteRef = base.Columns["QuoteRef"];
                this.columnSeqID = base.Columns["SeqID"];
                this.columnTermsID = base.Columns["TermsID"];
            }

            private void InitClass() {
                this.columnCustomerID = new DataColumn("CustomerID", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnCustomerID);
                this.columnQuoteDate = new DataColumn("QuoteDate", typeof(System.DateTime), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnQuoteDate);
                this.columnQuoteRef = new DataColumn("QuoteRef", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnQuoteRef);
                this.columnSeqID = new DataColumn("SeqID", typeof(int), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnSeqID);
                this.columnTermsID = new DataColumn("TermsID", typeof(string), null, System.Data.MappingType.Element);
                base.Columns.Add(this.columnTermsID);
                // The final argument true makes QuoteRef the primary key, which FindByQuoteRef
                // depends on.
                this.Constraints.Add(new UniqueConstraint("Constraint1", new DataColumn[] {
                                this.columnQuoteRef}, true));
                this.columnQuoteRef.AllowDBNull = false;
                this.columnQuoteRef.Unique = true;
                // The table assigns SeqID values as rows are created, starting at the default seed
                // of 0 and stepping by 1.
                this.columnSeqID.AutoIncrement = true;
            }

            public QuoteDocRow NewQuoteDocRow() {
                return ((QuoteDocRow)(this.NewRow()));
            }

            /// <summary>
            /// Makes NewRow produce QuoteDocRow objects, which the row casts throughout this class
            /// depend on.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) {
                return new QuoteDocRow(builder);
            }

            protected override Type GetRowType() {
                return typeof(QuoteDocRow);
            }

            /// <summary>
            /// Base handlers run first. The typed event then fires with this table as sender and
            /// the same row and action; the next three overrides follow the same order.
            /// </summary>
            protected override void OnRowChanged(DataRowChangeEventArgs e) {
                base.OnRowChanged(e);
                if ((this.QuoteDocRowChangedEvent != null)) {
                    this.QuoteDocRowChangedEvent(this, new QuoteDocRowChangeEvent(((QuoteDocRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowChanging(DataRowChangeEventArgs e) {
                base.OnRowChanging(e);
                if ((this.QuoteDocRowChangingEvent != null)) {
                    this.QuoteDocRowChangingEvent(this, new QuoteDocRowChangeEvent(((QuoteDocRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleted(DataRowChangeEventArgs e) {
                base.OnRowDeleted(e);
                if ((this.QuoteDocRowDeletedEvent != null)) {
                    this.QuoteDocRowDeletedEvent(this, new QuoteDocRowChangeEvent(((QuoteDocRow)(e.Row)), e.Action));
                }
            }

            protected override void OnRowDeleting(DataRowChangeEventArgs e) {
                base.OnRowDeleting(e);
                if ((this.QuoteDocRowDeletingEvent != null)) {
                    this.QuoteDocRowDeletingEvent(this, new QuoteDocRowChangeEvent(((QuoteDocRow)(e.Row)), e.Action));
                }
            }

            /// <summary>
            /// Removes the row from the collection outright instead of marking it Deleted.
            /// </summary>
            public void RemoveQuoteDocRow(QuoteDocRow row) {
                this.Rows.Remove(row);
            }
        }

        [DebuggerStepThrough()]
        public class QuoteDocRow : DataRow {
            /// <summary>
            /// Owning table, cached when the row is built, so accessors can reach the typed column
            /// fields.
            /// </summary>
            private QuoteDocDataTable tableQuoteDoc;

            internal QuoteDocRow(DataRowBuilder rb) : 
                    base(rb) {
                this.tableQuoteDoc = ((QuoteDocDataTable)(this.Table));
            }

            public string CustomerID {
                get {
                    try {
                        // A DBNull value fails this cast with InvalidCastException, which is
                        // rethrown as StrongTypingException. Call IsCustomerIDNull first to avoid
                        // the exception; the other nullable columns behave the same way.
                        return ((string)(this[this.tableQuoteDoc.CustomerIDColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", e);
                    }
                }
                set {
                    this[this.tableQuoteDoc.CustomerIDColumn] = value;
                }
            }

            public System.DateTime QuoteDate {
                get {
                    try {
                        return ((System.DateTime)(this[this.tableQuoteDoc.QuoteDateColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", e);
                    }
                }
                set {
                    this[this.tableQuoteDoc.QuoteDateColumn] = value;
                }
            }

            public string QuoteRef {
                get {
                    // Not wrapped like the other getters, because the QuoteRef column is declared
                    // non-null.
                    return ((string)(this[this.tableQuoteDoc.QuoteRefColumn]));
                }
                set {
                    this[this.tableQuoteDoc.QuoteRefColumn] = value;
                }
            }

            public int SeqID {
                get {
                    try {
                        // A SeqID stays DBNull only after SetSeqIDNull, since new rows receive an
                        // auto-increment value.
                        return ((int)(this[this.tableQuoteDoc.SeqIDColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", e);
                    }
                }
                set {
                    this[this.tableQuoteDoc.SeqIDColumn] = value;
                }
            }

            public string TermsID {
                get {
                    try {
                        return ((string)(this[this.tableQuoteDoc.TermsIDColumn]));
                    }
                    catch (InvalidCastException e) {
                        throw new StrongTypingException("Cannot get value because it is DBNull.", e);
                    }
                }
                set {
                    this[this.tableQuoteDoc.TermsIDColumn] = value;
                }
            }

            public bool IsCustomerIDNull() {
                return this.IsNull(this.tableQuoteDoc.CustomerIDColumn);
            }

            public void SetCustomerIDNull() {
                // Convert.DBNull is DBNull.Value, so this stores a database null that
                // IsCustomerIDNull then reports as true.
                this[this.tableQuoteDoc.CustomerIDColumn] = System.Convert.DBNull;
            }

            public bool IsQuoteDateNull() {
                return this.IsNull(this.tableQuoteDoc.QuoteDateColumn);
            }

            public void SetQuoteDateNull() {
                this[this.tableQuoteDoc.QuoteDateColumn] = System.Convert.DBNull;
            }

            public bool IsSeqIDNull() {
                return this.IsNull(this.tableQuoteDoc.SeqIDColumn);
            }

            public void SetSeqIDNull() {
                // Stores DBNull in SeqID; the auto-increment value is not reassigned, so the SeqID
                // getter throws until a value is set again.
                this[this.tableQuoteDoc.SeqIDColumn] = System.Convert.DBNull;
            }

            public bool IsTermsIDNull() {
                return this.IsNull(this.tableQuoteDoc.TermsIDColumn);
            }

            public void SetTermsIDNull() {
                this[this.tableQuoteDoc.TermsIDColumn] = System.Convert.DBNull;
            }
        }

        [DebuggerStepThrough()]
        public class QuoteDocRowChangeEvent : EventArgs {
            private QuoteDocRow eventRow;

            private DataRowAction eventAction;

            public QuoteDocRowChangeEvent(QuoteDocRow row, DataRowAction action) {
                this.eventRow = row;
                this.eventAction = action;
            }

            public QuoteDocRow Row {
                get {
                    return this.eventRow;
                }
            }

            public DataRowAction Action {
                get {
                    return this.eventAction;
                }
            }
        }

        /// <summary>
        /// Handler signature shared by the four QuoteDocDataTable row events; the sender is the
        /// table raising the event.
        /// </summary>
        public delegate void QuoteDocRowChangeEventHandler(object sender, QuoteDocRowChangeEvent e);
    }
}

' A typed DataSet holding one table of customer rows, keyed by a unique, non-null customer ID,
' with typed properties for each column. The outer set builds its table in one of two ways: from a
' fixed schema in InitClass, or from a schema read back during deserialization or an XML read.
' After either path, InitVars rebinds the cached table and column references by name. Each
' CustomerNameRow reads and writes through the column objects its table has cached, so those
' caches must be refreshed whenever the table or its columns are replaced. Row events from the
' base DataTable are raised again as typed events that carry a CustomerNameRowChangeEvent.
Option Strict Off
Option Explicit On

<System.Serializable(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.ComponentModel.ToolboxItem(True), _
 System.Diagnostics.DebuggerStepThrough()> _
Public Class dsCust
    Inherits System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the table named "CustomerName", set by InitClass or InitVars; it is
    ''' Nothing whenever a loaded schema had no table of that name.
    ''' </summary>
    Private tableCustomerName As CustomerNameDataTable

    ''' <summary>
    ''' Builds the fixed schema first, then hooks the Tables and Relations collections so that
    ''' removing a table or relation refreshes the cached table reference.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Deserialization path: when the serialized info carries an "XmlSchema" string, the table is
    ''' rebuilt from that schema through a throwaway DataSet and the set-level settings are copied
    ''' across; otherwise the fixed schema is built. In both cases GetSerializationData then loads
    ''' the data.
    ''' </summary>
    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New()
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), String)
        If Not strSchema Is Nothing Then
            Dim ds As System.Data.DataSet = New System.Data.DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            ' The typed copy constructor copies only table-level settings, not columns; the
            ' columns arrive through the Merge below.
            If Not ds.Tables("CustomerName") Is Nothing Then Me.Tables.Add(New CustomerNameDataTable(ds.Tables("CustomerName")))
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add makes the merge add the columns, and any other tables this
            ' set lacks, before copying rows; InitVars must follow so the cached column fields
            ' point at the merged columns.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            InitClass()
        End If
        Me.GetSerializationData(info, context)
        ' Hooked after the schema is in place, matching the default constructor.
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property CustomerName() As CustomerNameDataTable
        Get
            Return Me.tableCustomerName
        End Get
    End Property

    ''' <summary>
    ''' MyBase.Clone copies the schema into a new dsCust; InitVars then points the clone's cached
    ''' field at the table found by name in the clone itself.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As dsCust = CType(MyBase.Clone, dsCust)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' This and the two overrides that follow return False unconditionally, so the base class and
    ''' designer are told not to persist these members one by one.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reset clears the tables, which raises a Remove on the Tables collection; SchemaChanged then
    ''' runs InitVars and leaves the cached table as Nothing until the rebuild below. ReadXml reads
    ''' both schema and data into the temporary set, inferring a schema if the XML carries none.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        Me.Reset()
        Dim ds As System.Data.DataSet = New System.Data.DataSet
        ds.ReadXml(reader)
        ' Same rebuild as the deserialization constructor: the typed table takes its settings
        ' here, and its columns and rows come through the Merge.
        If Not ds.Tables("CustomerName") Is Nothing Then Me.Tables.Add(New CustomerNameDataTable(ds.Tables("CustomerName")))
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
        InitVars()
    End Sub

    ''' <summary>
    ''' Round-trips the schema through memory to get an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinding is needed because the writer left the position at the end; reading from there
        ' would find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Looks the table up by name. If none exists, the cache becomes Nothing and the column refresh
    ''' is skipped. A table of that name that is not a CustomerNameDataTable makes the CType throw
    ''' InvalidCastException.
    ''' </summary>
    Friend Sub InitVars()
        Me.tableCustomerName = CType(Me.Tables("CustomerName"), CustomerNameDataTable)
        If Not Me.tableCustomerName Is Nothing Then
            Me.tableCustomerName.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Fixed schema. CaseSensitive False also governs the unique constraint on CustomerID, so "A1"
    ''' and "a1" count as duplicates.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "dsCust"
        Me.Prefix = ""
        Me.Namespace = "http://www.tempuri.org/dsCust.xsd"
        Me.Locale = New System.Globalization.CultureInfo("en-US")
        Me.CaseSensitive = False
        Me.EnforceConstraints = True
        Me.tableCustomerName = New CustomerNameDataTable()
        Me.Tables.Add(Me.tableCustomerName)
    End Sub

    Private Function ShouldSerializeCustomerName() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals trigger a refresh. A table added later under the same name is not picked up
    ''' until InitVars runs from another path.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            InitVars()
        End If
    End Sub

    Public Delegate Sub CustomerNameRowChangeEventHandler(ByVal sender As Object, ByVal e As CustomerNameRowChangeEvent)

    ''' <summary>
    ''' Typed table whose six column objects are cached in fields and exposed to the row class; rows
    ''' are created as CustomerNameRow through NewRowFromBuilder.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class CustomerNameDataTable
        Inherits System.Data.DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Column caches read by every CustomerNameRow accessor; they are filled by InitClass for a
        ''' fresh table and by InitVars for a cloned or merged one.
        ''' </summary>
        Private columnAddress As System.Data.DataColumn
        Private columnAttention As System.Data.DataColumn
        Private columnCustomerID As System.Data.DataColumn
        Private columnCustomerName As System.Data.DataColumn
        Private columnFax As System.Data.DataColumn
        Private columnTel As System.Data.DataColumn

        Friend Sub New()
            MyBase.New("CustomerName")
            InitClass()
        End Sub

        ''' <summary>
        ''' Copies CaseSensitive, Locale and Namespace only where they differ from the source's
        ''' DataSet, so settings that were merely inherited stay inherited. The source table must
        ''' belong to a DataSet, or the comparisons throw NullReferenceException. Columns are not
        ''' copied here.
        ''' </summary>
        Friend Sub New(ByVal table As System.Data.DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then Me.Locale = table.Locale
            If table.Namespace <> table.DataSet.Namespace Then Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Equals Rows.Count, which includes rows marked deleted but not yet accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Friend ReadOnly Property AddressColumn() As System.Data.DataColumn
            Get
                Return Me.columnAddress
            End Get
        End Property

        Friend ReadOnly Property AttentionColumn() As System.Data.DataColumn
            Get
                Return Me.columnAttention
            End Get
        End Property

        Friend ReadOnly Property CustomerIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnCustomerID
            End Get
        End Property

        Friend ReadOnly Property CustomerNameColumn() As System.Data.DataColumn
            Get
                Return Me.columnCustomerName
            End Get
        End Property

        Friend ReadOnly Property FaxColumn() As System.Data.DataColumn
            Get
                Return Me.columnFax
            End Get
        End Property

        Friend ReadOnly Property TelColumn() As System.Data.DataColumn
            Get
                Return Me.columnTel
            End Get
        End Property

        ''' <summary>
        ''' Indexes Rows directly, so an index outside 0 to Count - 1 throws, and rows marked
        ''' deleted are still returned.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As CustomerNameRow
            Get
                Return CType(Me.Rows(index), CustomerNameRow)
            End Get
        End Property

        Public Event CustomerNameRowChanged As CustomerNameRowChangeEventHandler
        Public Event CustomerNameRowDeleting As CustomerNameRowChangeEventHandler
        Public Event CustomerNameRowChanging As CustomerNameRowChangeEventHandler
        Public Event CustomerNameRowDeleted As CustomerNameRowChangeEventHandler

        Public Overloads Sub AddCustomerNameRow(ByVal row As CustomerNameRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The ItemArray order must match the column order set by InitClass: Address, Attention,
        ''' CustomerID, CustomerName, Fax, Tel. Fax and Tel are Int32 columns. Adding a CustomerID
        ''' already present, compared case-insensitively by default, is rejected by the unique
        ''' constraint.
        ''' </summary>
        Public Overloads Function AddCustomerNameRow(ByVal Address As String, ByVal Attention As String, ByVal CustomerID As String, ByVal CustomerName As String, ByVal Fax As Integer, ByVal Tel As Integer) As CustomerNameRow
            Dim rowCustomerNameRow As CustomerNameRow = CType(Me.NewRow, CustomerNameRow)
            rowCustomerNameRow.ItemArray = New Object() {Address, Attention, CustomerID, CustomerName, Fax, Tel}
            Me.Rows.Add(rowCustomerNameRow)
            Return rowCustomerNameRow
        End Function

        ''' <summary>
        ''' Rows.Find searches the primary key, which the constraint in InitClass sets to
        ''' CustomerID. It returns Nothing when no row matches.
        ''' </summary>
        Public Function FindByCustomerID(ByVal CustomerID As String) As CustomerNameRow
            Return CType(Me.Rows.Find(New Object() {CustomerID}), CustomerNameRow)
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As System.Data.DataTable
            Dim cln As CustomerNameDataTable = CType(MyBase.Clone, CustomerNameDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets the base Clone and Copy produce a CustomerNameDataTable rather than a plain
        ''' DataTable, so the casts in Clone succeed.
        ''' </summary>
        Protected Overrides Function CreateInstance() As System.Data.DataTable
            Return New CustomerNameDataTable()
        End Function

        ''' <summary>
        ''' Rebinds each cached column by name after a clone or merge; a column missing from the
        ''' schema leaves its field Nothing, and the matching row accessor then fails.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAddress = MyBase.Columns("Address")
            Me.columnAttention = MyBase.Columns("Attention")
            Me.columnCustomerID = MyBase.Columns("CustomerID")
            Me.columnCustomerName = MyBase.Columns("CustomerName")
            Me.columnFax = MyBase.Columns("Fax")
            Me.columnTel = MyBase.Columns("Tel")
        End Sub

        Private Sub InitClass()
            Me.columnAddress = New System.Data.DataColumn("Address", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAddress)
            Me.columnAttention = New System.Data.DataColumn("Attention", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAttention)
            Me.columnCustomerID = New System.Data.DataColumn("CustomerID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerID)
            Me.columnCustomerName = New System.Data.DataColumn("CustomerName", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerName)
            Me.columnFax = New System.Data.DataColumn("Fax", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFax)
            Me.columnTel = New System.Data.DataColumn("Tel", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTel)
            ' The True argument makes CustomerID the primary key, which FindByCustomerID depends
            ' on; the next two lines restate non-null and unique on the column itself.
            Me.Constraints.Add(New System.Data.UniqueConstraint("Constraint1", New System.Data.DataColumn() {Me.columnCustomerID}, True))
            Me.columnCustomerID.AllowDBNull = False
            Me.columnCustomerID.Unique = True
        End Sub

        Public Function NewCustomerNameRow() As CustomerNameRow
            Return CType(Me.NewRow, CustomerNameRow)
        End Function

        ''' <summary>
        ''' Makes NewRow return CustomerNameRow instances, which is why the casts in
        ''' NewCustomerNameRow and AddCustomerNameRow hold.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As System.Data.DataRowBuilder) As System.Data.DataRow
            Return New CustomerNameRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(CustomerNameRow)
        End Function

        ''' <summary>
        ''' The base handler runs first, so plain RowChanged subscribers see each change before the
        ''' typed event fires; the three overrides below follow the same order.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent CustomerNameRowChanged(Me, New CustomerNameRowChangeEvent(CType(e.Row, CustomerNameRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent CustomerNameRowChanging(Me, New CustomerNameRowChangeEvent(CType(e.Row, CustomerNameRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent CustomerNameRowDeleted(Me, New CustomerNameRowChangeEvent(CType(e.Row, CustomerNameRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent CustomerNameRowDeleting(Me, New CustomerNameRowChangeEvent(CType(e.Row, CustomerNameRow), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out at once instead of marking it deleted, so no pending
        ''' deletion remains to be sent anywhere.
        ''' </summary>
        Public Sub RemoveCustomerNameRow(ByVal row As CustomerNameRow)
            Me.Rows.Remove(row)
        End Sub

    End Class

    ''' <summary>
    ''' Typed row that reads and writes each field through the column objects cached on its owning
    ''' table.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class CustomerNameRow
        Inherits System.Data.DataRow

        ''' <summary>
        ''' Owning table, captured once at construction; all accessors go through its cached
        ''' columns.
        ''' </summary>
        Private tableCustomerName As CustomerNameDataTable

        Friend Sub New(ByVal rb As System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableCustomerName = CType(Me.Table, CustomerNameDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value fails the cast with InvalidCastException, which is rethrown as
        ''' StrongTypingException. Callers should check IsAddressNull first, and the other nullable
        ''' properties work the same way.
        ''' </summary>
        Public Property Address() As String
            Get
                Try
                    Return CType(Me(Me.tableCustomerName.AddressColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableCustomerName.AddressColumn) = Value
            End Set
        End Property

        Public Property Attention() As String
            Get
                Try
                    Return CType(Me(Me.tableCustomerName.AttentionColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableCustomerName.AttentionColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' No DBNull wrapping here, because InitClass declares this column non-null.
        ''' </summary>
        Public Property CustomerID() As String
            Get
                Return CType(Me(Me.tableCustomerName.CustomerIDColumn), String)
            End Get
            Set(ByVal Value As String)
                Me(Me.tableCustomerName.CustomerIDColumn) = Value
            End Set
        End Property

        Public Property CustomerName() As String
            Get
                Try
                    Return CType(Me(Me.tableCustomerName.CustomerNameColumn), String)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableCustomerName.CustomerNameColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored as Int32, so the getter returns a number and, like the string fields, throws
        ''' StrongTypingException on DBNull.
        ''' </summary>
        Public Property Fax() As Integer
            Get
                Try
                    Return CType(Me(Me.tableCustomerName.FaxColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableCustomerName.FaxColumn) = Value
            End Set
        End Property

        Public Property Tel() As Integer
            Get
                Try
                    Return CType(Me(Me.tableCustomerName.TelColumn), Integer)
                Catch e As System.InvalidCastException
                    Throw New System.Data.StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableCustomerName.TelColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' The Is...Null and Set...Null pairs below guard the throwing getters and write DBNull
        ''' directly; CustomerID has no pair because its column disallows null.
        ''' </summary>
        Public Function IsAddressNull() As Boolean
            Return Me.IsNull(Me.tableCustomerName.AddressColumn)
        End Function

        Public Sub SetAddressNull()
            Me(Me.tableCustomerName.AddressColumn) = System.Convert.DBNull
        End Sub

        Public Function IsAttentionNull() As Boolean
            Return Me.IsNull(Me.tableCustomerName.AttentionColumn)
        End Function

        Public Sub SetAttentionNull()
            Me(Me.tableCustomerName.AttentionColumn) = System.Convert.DBNull
        End Sub

        Public Function IsCustomerNameNull() As Boolean
            Return Me.IsNull(Me.tableCustomerName.CustomerNameColumn)
        End Function

        Public Sub SetCustomerNameNull()
            Me(Me.tableCustomerName.CustomerNameColumn) = System.Convert.DBNull
        End Sub

        Public Function IsFaxNull() As Boolean
            Return Me.IsNull(Me.tableCustomerName.FaxColumn)
        End Function

        Public Sub SetFaxNull()
            Me(Me.tableCustomerName.FaxColumn) = System.Convert.DBNull
        End Sub

        Public Function IsTelNull() As Boolean
            Return Me.IsNull(Me.tableCustomerName.TelColumn)
        End Function

        Public Sub SetTelNull()
            Me(Me.tableCustomerName.TelColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' Immutable event data carrying the affected typed row and the DataRowAction taken from the
    ''' base event.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class CustomerNameRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As CustomerNameRow
        Private eventAction As System.Data.DataRowAction

        Public Sub New(ByVal row As CustomerNameRow, ByVal action As System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As CustomerNameRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class

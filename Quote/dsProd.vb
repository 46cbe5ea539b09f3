' Defines a typed DataSet holding one table, ProductList, whose rows carry Dimensions, Price,
' Product Type, ProductDescription and ProductID, with ProductID as a non-null unique primary key.
' The outer class builds the table on construction and caches a reference to it. The nested table
' class caches its five DataColumn objects so the row class can read and write fields by column.
' Both caches are refreshed by InitVars, which must run whenever tables or columns arrive from a
' schema, a clone or a merge rather than from InitClass. Serialization carries the schema as an
' "XmlSchema" string and rebuilds the table from it.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml

<Serializable(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.ToolboxItem(True)> _
Public Class dsProd
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the "ProductList" entry of Tables; it becomes Nothing once InitVars runs
    ''' with no such table present.
    ''' </summary>
    Private tableProductList As ProductListDataTable
    ''' <summary>
    ''' Builds the fixed schema first, then watches Tables and Relations so that removing the table
    ''' clears the cached reference through SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitClass()
        Dim schChangedDelegate As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schChangedDelegate
        AddHandler Me.Relations.CollectionChanged, schChangedDelegate
    End Sub
    ''' <summary>
    ''' Deserialization path: if the stream holds a schema string, the schema is loaded into a plain
    ''' DataSet and copied into Me; otherwise the default schema from InitClass is used. Row data is
    ''' restored afterwards by GetSerializationData.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New()
        Dim S As String = CStr(info.GetValue("XmlSchema", GetType(System.String)))
        If (S IsNot Nothing) Then
            Dim DS As DataSet = New DataSet
            DS.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(S)))
            ' The copy constructor brings over only table-level settings, so the table starts with
            ' no columns; its columns arrive through the Merge below.
            If DS.Tables("ProductList") IsNot Nothing Then
                Me.Tables.Add(New ProductListDataTable(DS.Tables("ProductList")))
            End If
            Me.DataSetName = DS.DataSetName
            Me.Prefix = DS.Prefix
            Me.Namespace = DS.Namespace
            Me.Locale = DS.Locale
            Me.CaseSensitive = DS.CaseSensitive
            Me.EnforceConstraints = DS.EnforceConstraints
            ' Merge with MissingSchemaAction.Add adds the columns, and any other tables in the
            ' schema, to Me; InitVars must follow so the cached column fields point at these
            ' merged columns instead of staying Nothing.
            Me.Merge(DS, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            InitClass()
        End If
        Me.GetSerializationData(info, context)
        ' Handlers are attached only after the rebuild, so the table additions above do not reach
        ' SchemaChanged.
        Dim schChangedDelegate As System.ComponentModel.CollectionChangeEventHandler = New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Tables.CollectionChanged, schChangedDelegate
        AddHandler Me.Relations.CollectionChanged, schChangedDelegate
    End Sub

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property ProductList() As ProductListDataTable
        Get
            Return Me.tableProductList
        End Get
    End Property

    ''' <summary>
    ''' The base clone holds its own tables, so InitVars rebinds tableProductList and its column
    ''' fields to the clone rather than leaving them unset.
    ''' </summary>
    Public Overrides Function Clone() As System.Data.DataSet
        Dim cln As dsProd = CType(MyBase.Clone, dsProd)
        cln.InitVars()
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps Tables from being persisted as a separate property; the schema carries
    ''' the table instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reset empties Me first, so the table read from the XML replaces the existing one instead of
    ''' sitting beside it; ReadXml brings schema and rows together, then the same copy, merge and
    ''' InitVars steps as the deserialization constructor follow.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        Me.Reset()
        Dim ds As DataSet = New DataSet
        ds.ReadXml(reader)
        If ds.Tables("ProductList") IsNot Nothing Then
            Me.Tables.Add(New ProductListDataTable(ds.Tables("ProductList")))
        End If
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
        InitVars()
    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        ' A Nothing encoding makes XmlTextWriter write UTF-8.
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding is required because WriteXmlSchema leaves the position at the end, where the
        ' reader would find no content.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Rebinds the cached table by name and then the table's own column cache; called after any
    ''' step that replaces tables.
    ''' </summary>
    Friend Sub InitVars()
        Me.tableProductList = CType(Me.Tables("ProductList"), ProductListDataTable)
        If Me.tableProductList IsNot Nothing Then
            Me.tableProductList.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Sets the defaults used when no schema is supplied. Because CaseSensitive is False, ProductID
    ''' values "ab1" and "AB1" count as equal for the unique constraint and for FindByProductID.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "dsProd"
        Me.Prefix = ""
        Me.Namespace = "http://www.tempuri.org/dsProd.xsd"
        Me.Locale = New System.Globalization.CultureInfo("en-US")
        Me.CaseSensitive = False
        Me.EnforceConstraints = True
        Me.tableProductList = New ProductListDataTable
        Me.Tables.Add(Me.tableProductList)
    End Sub

    Private Function ShouldSerializeProductList() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only removals refresh the caches; after the table is removed, ProductList returns Nothing,
    ''' while additions leave the existing reference as it is.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If e.Action = System.ComponentModel.CollectionChangeAction.Remove Then
            InitVars()
        End If
    End Sub

    Public Delegate Sub ProductListRowChangeEventHandler(ByVal sender As Object, ByVal e As ProductListRowChangeEvent)

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class ProductListDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        ''' <summary>
        ''' Set directly by InitClass for a table built from scratch, or looked up by name in
        ''' InitVars when columns came from elsewhere.
        ''' </summary>
        Private columnDimensions As DataColumn
        Private columnPrice As DataColumn
        Private columnProduct_Type As DataColumn

        Private columnProductDescription As DataColumn
        Private columnProductID As DataColumn

        ''' <summary>
        ''' Raised by the OnRow overrides below, each only when a handler is attached.
        ''' </summary>
        Public Event ProductListRowChanged As ProductListRowChangeEventHandler
        Public Event ProductListRowDeleting As ProductListRowChangeEventHandler
        Public Event ProductListRowChanging As ProductListRowChangeEventHandler
        Public Event ProductListRowDeleted As ProductListRowChangeEventHandler
        Friend Sub New()
            MyBase.New("ProductList")
            Me.InitClass()
        End Sub
        ''' <summary>
        ''' Copies CaseSensitive, Locale and Namespace only where they differ from the source's
        ''' DataSet, so unchanged settings keep inheriting from the DataSet this table joins. It
        ''' reads table.DataSet, so the source must belong to a DataSet, and no columns are copied.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        <System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Friend ReadOnly Property DimensionsColumn() As DataColumn
            Get
                Return Me.columnDimensions
            End Get
        End Property

        Friend ReadOnly Property PriceColumn() As DataColumn
            Get
                Return Me.columnPrice
            End Get
        End Property

        Friend ReadOnly Property Product_TypeColumn() As DataColumn
            Get
                Return Me.columnProduct_Type
            End Get
        End Property


        Friend ReadOnly Property ProductDescriptionColumn() As DataColumn
            Get
                Return Me.columnProductDescription
            End Get
        End Property

        Friend ReadOnly Property ProductIDColumn() As DataColumn
            Get
                Return Me.columnProductID
            End Get
        End Property

        ''' <summary>
        ''' Index into Rows; an out-of-range index throws from Rows. The cast holds because
        ''' NewRowFromBuilder makes every row a ProductListRow.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As ProductListRow
            Get
                Return CType(Me.Rows(index), ProductListRow)
            End Get
        End Property

        Public Overloads Sub AddProductListRow(ByVal row As ProductListRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The array order must match the column order from InitClass: Dimensions, Price, Product
        ''' Type, ProductDescription, ProductID. Rows.Add enforces the constraints, so adding "P1"
        ''' twice, or passing Nothing as ProductID, throws on the second add and leaves the row out.
        ''' </summary>
        Public Overloads Function AddProductListRow(ByVal Dimensions As String, ByVal Price As Decimal, ByVal Product_Type As String, ByVal ProductDescription As String, ByVal ProductID As String) As ProductListRow
            Dim rowProductListRow As ProductListRow = CType(Me.NewRow, ProductListRow)
            rowProductListRow.ItemArray = New Object() {Dimensions, Price, Product_Type, ProductDescription, ProductID}
            Me.Rows.Add(rowProductListRow)
            Return rowProductListRow
        End Function

        ''' <summary>
        ''' Uses the primary key set by Constraint1; returns Nothing when no row matches.
        ''' </summary>
        Public Function FindByProductID(ByVal ProductID As String) As ProductListRow
            Return CType(Me.Rows.Find(New Object() {ProductID}), ProductListRow)
        End Function

        ''' <summary>
        ''' Yields rows typed as Object, so callers cast each one to ProductListRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As ProductListDataTable = CType(MyBase.Clone, ProductListDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets the base Clone and Copy produce a ProductListDataTable instead of a plain
        ''' DataTable.
        ''' </summary>
        Protected Overrides Function CreateInstance() As DataTable
            Return New ProductListDataTable
        End Function

        ''' <summary>
        ''' Looks columns up by name, including "Product Type" with its space; a column that is
        ''' absent leaves its field Nothing, and row properties using it then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnDimensions = Me.Columns("Dimensions")
            Me.columnPrice = Me.Columns("Price")
            Me.columnProduct_Type = Me.Columns("Product Type")
            Me.columnProductDescription = Me.Columns("ProductDescription")
            Me.columnProductID = Me.Columns("ProductID")
        End Sub

        Private Sub InitClass()
            Me.columnDimensions = New DataColumn("Dimensions", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnDimensions)
            Me.columnPrice = New DataColumn("Price", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnPrice)
            Me.columnProduct_Type = New DataColumn("Product Type", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnProduct_Type)
            Me.columnProductDescription = New DataColumn("ProductDescription", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnProductDescription)
            Me.columnProductID = New DataColumn("ProductID", GetType(System.String), Nothing, System.Data.MappingType.Element)
            Me.Columns.Add(Me.columnProductID)
            ' The True argument makes ProductID the primary key, which Rows.Find in
            ' FindByProductID depends on.
            Me.Constraints.Add(New UniqueConstraint("Constraint1", New DataColumn() {Me.columnProductID}, True))
            ' With AllowDBNull False, a row whose ProductID is unset is rejected when it is added
            ' to the table.
            Me.columnProductID.AllowDBNull = False
            Me.columnProductID.Unique = True
        End Sub

        Public Function NewProductListRow() As ProductListRow
            Return CType(Me.NewRow, ProductListRow)
        End Function

        ''' <summary>
        ''' Makes NewRow create ProductListRow instances, which is why the casts in Item,
        ''' NewProductListRow and AddProductListRow succeed.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New ProductListRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(ProductListRow)
        End Function

        ''' <summary>
        ''' The base handling and ordinary RowChanged runs first. ProductListRowChangedEvent is the
        ''' backing field VB creates for the event, and it is checked so that no event arguments are
        ''' built when nothing is listening.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ProductListRowChangedEvent) Is Nothing) Then
                RaiseEvent ProductListRowChanged(Me, New ProductListRowChangeEvent(CType(e.Row, ProductListRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ProductListRowChangingEvent) Is Nothing) Then
                RaiseEvent ProductListRowChanging(Me, New ProductListRowChangeEvent(CType(e.Row, ProductListRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ProductListRowDeletedEvent) Is Nothing) Then
                RaiseEvent ProductListRowDeleted(Me, New ProductListRowChangeEvent(CType(e.Row, ProductListRow), e.Action))
            End If
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ProductListRowDeletingEvent) Is Nothing) Then
                RaiseEvent ProductListRowDeleting(Me, New ProductListRowChangeEvent(CType(e.Row, ProductListRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' Rows.Remove drops the row outright rather than marking it Deleted the way DataRow.Delete
        ''' does, so the row no longer shows up as a pending deletion.
        ''' </summary>
        Public Sub RemoveProductListRow(ByVal row As ProductListRow)
            Me.Rows.Remove(row)
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class ProductListRow
        Inherits DataRow
        ''' <summary>
        ''' Cached at construction so each property can reach its typed column without looking it up
        ''' by name.
        ''' </summary>
        Private tableProductList As ProductListDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableProductList = CType(Me.Table, ProductListDataTable)
        End Sub

        ''' <summary>
        ''' DBNull cannot convert to String, so CType raises InvalidCastException, which is rethrown
        ''' as StrongTypingException; callers should check IsDimensionsNull first.
        ''' </summary>
        Public Property Dimensions() As String
            Get
                Try
                    Return CType(Me(Me.tableProductList.DimensionsColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableProductList.DimensionsColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' An unset or null Price throws StrongTypingException rather than returning zero; use
        ''' IsPriceNull to tell them apart.
        ''' </summary>
        Public Property Price() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableProductList.PriceColumn), Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Decimal)
                Me(Me.tableProductList.PriceColumn) = value
            End Set
        End Property

        Public Property Product_Type() As String
            Get
                Try
                    Return CType(Me(Me.tableProductList.Product_TypeColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableProductList.Product_TypeColumn) = value
            End Set
        End Property

        Public Property ProductDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableProductList.ProductDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tableProductList.ProductDescriptionColumn) = value
            End Set
        End Property


        ''' <summary>
        ''' Unlike the other properties, this getter has no StrongTypingException wrapping, and
        ''' there are no IsNull or SetNull helpers for ProductID, since the column rejects null.
        ''' </summary>
        Public Property ProductID() As String
            Get
                Return CType(Me(Me.tableProductList.ProductIDColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.tableProductList.ProductIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Use before the Dimensions getter to avoid StrongTypingException on a null value.
        ''' </summary>
        Public Function IsDimensionsNull() As Boolean
            Return Me.IsNull(Me.tableProductList.DimensionsColumn)
        End Function

        ''' <summary>
        ''' Stores DBNull rather than Nothing so IsDimensionsNull reports True afterwards.
        ''' </summary>
        Public Sub SetDimensionsNull()
            Me(Me.tableProductList.DimensionsColumn) = System.Convert.DBNull
        End Sub

        Public Function IsPriceNull() As Boolean
            Return Me.IsNull(Me.tableProductList.PriceColumn)
        End Function

        Public Sub SetPriceNull()
            Me(Me.tableProductList.PriceColumn) = System.Convert.DBNull
        End Sub

        Public Function IsProduct_TypeNull() As Boolean
            Return Me.IsNull(Me.tableProductList.Product_TypeColumn)
        End Function

        Public Sub SetProduct_TypeNull()
            Me(Me.tableProductList.Product_TypeColumn) = System.Convert.DBNull
        End Sub

        Public Function IsProductDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableProductList.ProductDescriptionColumn)
        End Function

        Public Sub SetProductDescriptionNull()
            Me(Me.tableProductList.ProductDescriptionColumn) = System.Convert.DBNull
        End Sub


    End Class

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class ProductListRowChangeEvent
        Inherits EventArgs
        ''' <summary>
        ''' Fixed at construction; handlers receive the affected row and its DataRowAction, such as
        ''' Add, Change or Delete.
        ''' </summary>
        Private eventRow As ProductListRow
        Private eventAction As DataRowAction
        Public Sub New(ByVal row As ProductListRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        Public ReadOnly Property Row() As ProductListRow
            Get
                Return Me.eventRow
            End Get
        End Property
        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class

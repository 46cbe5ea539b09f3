Imports System.Runtime.Serialization.Formatters.Binary
Imports Xunit

Public Class TypedDataSetTests

    ' The XML and the serialized copy of a set, each read back into a new instance.
    Private Shared Function Copies(Of T As {DataSet, New})(ByVal ds As T) As T()
        ' Two round trips are made: WriteXml then ReadXml into a new instance, and BinaryFormatter
        ' serialization, so a test can check that rows survive both.
        Dim xml As New IO.StringWriter
        ds.WriteXml(xml)
        Dim fromXml As New T
        fromXml.ReadXml(New IO.StringReader(xml.ToString()))
        Dim stream As New IO.MemoryStream
        Dim formatter As New BinaryFormatter
        formatter.Serialize(stream, ds)
        ' The stream is rewound so Deserialize reads from its start.
        stream.Position = 0
        Return {fromXml, CType(formatter.Deserialize(stream), T)}
    End Function

    <Fact>
    Public Sub DsProdKeepsTypedProducts()
        Dim ds As New dsProd
        Dim actions As New List(Of String)
        AddHandler ds.ProductList.ProductListRowChanged, Sub(s, e) actions.Add(e.Action.ToString())
        AddHandler ds.ProductList.ProductListRowDeleted, Sub(s, e) actions.Add(e.Action.ToString())
        ' The generated add method takes the columns in the order Dimensions, Price, Product_Type,
        ' ProductDescription, ProductID, as the read-back check confirms.
        Dim row As dsProd.ProductListRow = ds.ProductList.AddProductListRow("2x1", 25.5D, "Shelf", "Steel shelf", "P100")
        ds.ProductList.AddProductListRow("1x1", 10D, "Box", "Bin", "P200")
        ds.ProductList.RemoveProductListRow(ds.ProductList.FindByProductID("P200"))
        Assert.Same(row, ds.ProductList.FindByProductID("P100"))
        ' The two adds raise RowChanged with Add, and the removal raises RowDeleted with Delete.
        Assert.Equal({"Add", "Add", "Delete"}, actions)
        ' Clone copies the typed schema but no rows.
        Assert.Equal(0, CType(ds.Clone(), dsProd).ProductList.Count)
        For Each copy As dsProd In Copies(ds)
            Dim read As dsProd.ProductListRow = copy.ProductList.FindByProductID("P100")
            Assert.Equal(("Steel shelf", "Shelf", "2x1", 25.5D), (read.ProductDescription, read.Product_Type, read.Dimensions, read.Price))
        Next
        ' ProductID is the key, so a second P100 raises ConstraintException, and FindByProductID
        ' gives Nothing for an absent key.
        Assert.Throws(Of ConstraintException)(Sub() ds.ProductList.AddProductListRow("1x1", 10D, "Box", "Bin", "P100"))
        Assert.Null(ds.ProductList.FindByProductID("P999"))
    End Sub

    <Fact>
    Public Sub DsCustKeepsTypedCustomers()
        Dim ds As New dsCust
        Dim actions As New List(Of String)
        AddHandler ds.CustomerName.CustomerNameRowChanged, Sub(s, e) actions.Add(e.Action.ToString())
        AddHandler ds.CustomerName.CustomerNameRowDeleted, Sub(s, e) actions.Add(e.Action.ToString())
        ' The arguments go in the order Address, Attention, CustomerID, CustomerName, Fax, Tel, as
        ' the read-back check shows.
        Dim row As dsCust.CustomerNameRow = ds.CustomerName.AddCustomerNameRow("1 Main St", "Ann", "C001", "Acme Corp", 5550100, 5550101)
        ds.CustomerName.AddCustomerNameRow("2 High St", "Bob", "C002", "Bolt Ltd", 0, 0)
        ds.CustomerName.RemoveCustomerNameRow(ds.CustomerName.FindByCustomerID("C002"))
        Assert.Same(row, ds.CustomerName.FindByCustomerID("C001"))
        Assert.Equal({"Add", "Add", "Delete"}, actions)
        Assert.Equal(0, CType(ds.Clone(), dsCust).CustomerName.Count)
        For Each copy As dsCust In Copies(ds)
            Dim read As dsCust.CustomerNameRow = copy.CustomerName.FindByCustomerID("C001")
            ' Both the XML copy and the binary copy must give back every field of C001.
            Assert.Equal(("Acme Corp", "1 Main St", "Ann", 5550100, 5550101), (read.CustomerName, read.Address, read.Attention, read.Fax, read.Tel))
        Next
        ' A repeated CustomerID breaks the key even when the other text fields are empty.
        Assert.Throws(Of ConstraintException)(Sub() ds.CustomerName.AddCustomerNameRow("", "", "C001", "Again", 0, 0))
        Assert.Null(ds.CustomerName.FindByCustomerID("C999"))
    End Sub

End Class

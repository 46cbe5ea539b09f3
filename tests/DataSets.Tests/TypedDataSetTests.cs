/*
 * Checks that the typed DataSets DataSet2, DsProduct and DsQdoc keep rows added through their
 * typed methods, raise typed row events, find rows by key and reject duplicate keys. Each of the
 * first three tests adds two rows, removes one, checks the event order, an empty Clone, and the
 * remaining row in the original and in both copies that Copies makes: one read back from XML and
 * one from binary serialization. The last two tests check key uniqueness, a null result for a
 * missing key, and that DsProduct matches ProductID regardless of case.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;
using Quote;
using Xunit;

public class TypedDataSetTests
{
    // The XML and the serialized copy of a set, each read back into a new instance.
    static T[] Copies<T>(T ds) where T : DataSet, new()
    {
        var xml = new StringWriter();
        ds.WriteXml(xml);
        var fromXml = new T();
        // The new instance reads into the schema that T already has, so the typed tables and
        // columns exist before the rows arrive.
        fromXml.ReadXml(new StringReader(xml.ToString()));
        var stream = new MemoryStream();
        new BinaryFormatter().Serialize(stream, ds);
        // Serialize leaves the stream at its end, so it is rewound before Deserialize reads it.
        stream.Position = 0;
        return new[] { fromXml, (T)new BinaryFormatter().Deserialize(stream) };
    }

    [Fact]
    public void DataSet2KeepsTypedLines()
    {
        var ds = new DataSet2();
        var actions = new List<DataRowAction>();
        // Only the Changed and Deleted events are hooked, so the expected list has one entry per
        // add and one for the removal.
        ds.QuoteTran.QuoteTranRowChanged += (s, e) => actions.Add(e.Action);
        ds.QuoteTran.QuoteTranRowDeleted += (s, e) => actions.Add(e.Action);
        var line = ds.QuoteTran.AddQuoteTranRow(10m, "P100", 3, "1");
        ds.QuoteTran.AddQuoteTranRow(0m, "P200", 2, "2");
        ds.QuoteTran.RemoveQuoteTranRow(ds.QuoteTran.FindBySeqID("2"));
        // After the removal the first row stays the same object and is still found by its key.
        Assert.Same(line, ds.QuoteTran.FindBySeqID("1"));
        Assert.Equal("Add,Add,Delete", string.Join(",", actions));
        // DataSet.Clone copies the schema without rows, and the cast checks that the clone is
        // still a DataSet2.
        Assert.Equal(0, ((DataSet2)ds.Clone()).QuoteTran.Count);
        foreach (var copy in Copies(ds))
        {
            var read = copy.QuoteTran.FindBySeqID("1");
            Assert.Equal(("P100", 3, 10m), (read.ProductID, read.Qty, read.Discount));
            // The removed line "2" must not come back in either copy.
            Assert.Equal(1, copy.QuoteTran.Count);
        }
    }

    [Fact]
    public void DsProductKeepsTypedProducts()
    {
        var ds = new DsProduct();
        var actions = new List<DataRowAction>();
        ds.ProductList.ProductListRowChanged += (s, e) => actions.Add(e.Action);
        ds.ProductList.ProductListRowDeleted += (s, e) => actions.Add(e.Action);
        var row = ds.ProductList.AddProductListRow("2x1", 25.5m, "Shelf", "Steel shelf", "P100");
        ds.ProductList.AddProductListRow("1x1", 10m, "Box", "Bin", "P200");
        ds.ProductList.RemoveProductListRow(ds.ProductList.FindByProductID("P200"));
        Assert.Same(row, ds.ProductList.FindByProductID("P100"));
        Assert.Equal("Add,Add,Delete", string.Join(",", actions));
        Assert.Equal(0, ((DsProduct)ds.Clone()).ProductList.Count);
        foreach (var copy in Copies(ds))
        {
            var read = copy.ProductList.FindByProductID("P100");
            Assert.Equal(("Steel shelf", "Shelf", "2x1", 25.5m), (read.ProductDescription, read.Product_Type, read.Dimensions, read.Price));
        }
    }

    [Fact]
    public void DsQdocKeepsTypedHeaders()
    {
        var ds = new DsQdoc();
        var actions = new List<DataRowAction>();
        ds.QuoteDoc.QuoteDocRowChanged += (s, e) => actions.Add(e.Action);
        ds.QuoteDoc.QuoteDocRowDeleted += (s, e) => actions.Add(e.Action);
        var row = ds.QuoteDoc.AddQuoteDocRow("C001", new DateTime(2026, 12, 15), "Q-1", "COD");
        var second = ds.QuoteDoc.AddQuoteDocRow("C002", new DateTime(2026, 12, 16), "Q-2", "30 DAYS");
        // The test expects QuoteDoc to give each new row its own SeqID, one above the previous
        // row's, as AddQuoteDocRow takes no SeqID.
        Assert.Equal(row.SeqID + 1, second.SeqID);
        ds.QuoteDoc.RemoveQuoteDocRow(second);
        Assert.Same(row, ds.QuoteDoc.FindByQuoteRef("Q-1"));
        Assert.Equal("Add,Add,Delete", string.Join(",", actions));
        Assert.Equal(0, ((DsQdoc)ds.Clone()).QuoteDoc.Count);
        foreach (var copy in Copies(ds))
        {
            var read = copy.QuoteDoc.FindByQuoteRef("Q-1");
            // QuoteDate must come back as the same DateTime after both the XML and the binary
            // copy.
            Assert.Equal(("C001", new DateTime(2026, 12, 15), "COD"), (read.CustomerID, read.QuoteDate, read.TermsID));
        }
    }

    [Fact]
    public void KeysAreUniqueAndFindGivesNullForAMissingKey()
    {
        var lines = new DataSet2();
        lines.QuoteTran.AddQuoteTranRow(0m, "P100", 1, "1");
        // A second line with SeqID "1" breaks the key and throws, so the table still holds one
        // line.
        Assert.Throws<ConstraintException>(() => lines.QuoteTran.AddQuoteTranRow(0m, "P200", 1, "1"));
        Assert.Null(lines.QuoteTran.FindBySeqID("9"));

        var docs = new DsQdoc();
        docs.QuoteDoc.AddQuoteDocRow("C001", DateTime.Today, "Q-1", "COD");
        Assert.Throws<ConstraintException>(() => docs.QuoteDoc.AddQuoteDocRow("C002", DateTime.Today, "Q-1", "COD"));
        Assert.Null(docs.QuoteDoc.FindByQuoteRef("Q-9"));
    }

    [Fact]
    public void DsProductKeyIgnoresCase()
    {
        var ds = new DsProduct();
        var row = ds.ProductList.AddProductListRow("2x1", 25.5m, "Shelf", "Steel shelf", "P100");
        // The lowercase "p100" finds the row stored as "P100", and at the next line it also counts
        // as a duplicate key.
        Assert.Same(row, ds.ProductList.FindByProductID("p100"));
        Assert.Throws<ConstraintException>(() => ds.ProductList.AddProductListRow("1x1", 10m, "Box", "Bin", "p100"));
        Assert.Null(ds.ProductList.FindByProductID("P999"));
    }
}

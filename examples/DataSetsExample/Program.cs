// Short example of the typed DataSets: one QuoteDoc header in DsQdoc and its lines in DataSet2,
// built through their typed members, written as XML and read back into new instances.
using System;
using System.IO;
using Quote;

static class Program
{
    static void Main()
    {
        var doc = new DsQdoc();
        doc.QuoteDoc.AddQuoteDocRow("C001", new DateTime(2026, 12, 15), "Q-1", "COD");
        var lines = new DataSet2();
        lines.QuoteTran.AddQuoteTranRow(10m, "P100", 3, "1");
        lines.QuoteTran.AddQuoteTranRow(0m, "P200", 2, "2");

        var docXml = new StringWriter();
        doc.WriteXml(docXml);
        var linesXml = new StringWriter();
        lines.WriteXml(linesXml);

        var docRead = new DsQdoc();
        docRead.ReadXml(new StringReader(docXml.ToString()));
        var linesRead = new DataSet2();
        linesRead.ReadXml(new StringReader(linesXml.ToString()));

        DsQdoc.QuoteDocRow header = docRead.QuoteDoc.FindByQuoteRef("Q-1");
        Console.WriteLine("Quote {0} of {1:yyyy-MM-dd} for {2}, terms {3}", header.QuoteRef, header.QuoteDate, header.CustomerID, header.TermsID);
        foreach (DataSet2.QuoteTranRow line in linesRead.QuoteTran)
        {
            Console.WriteLine("  line {0}: {1} x {2}, discount {3}", line.SeqID, line.ProductID, line.Qty, line.Discount);
        }
    }
}

-- Schema of Quotation.mdb, the program's database, in SQLite's SQL for the OleDb stand-in.
CREATE TABLE payterms (TermsID VARCHAR(50) PRIMARY KEY);
CREATE TABLE CustomerName (CustomerID VARCHAR(50) PRIMARY KEY, CustomerName VARCHAR(50), Address VARCHAR(255), Attention VARCHAR(50), Fax INTEGER, Tel INTEGER);
CREATE TABLE ProductList (ProductID VARCHAR(50) PRIMARY KEY, ProductDescription VARCHAR(50), [Product Type] VARCHAR(50), Dimensions VARCHAR(50), Price DECIMAL(19,4));
CREATE TABLE QuoteDoc (Reference VARCHAR(50) PRIMARY KEY, QuoteDate VARCHAR(50), TermsID VARCHAR(50), CustomerID VARCHAR(50), Discount DECIMAL(19,4), SplDiscount DECIMAL(19,4), QuoteTotal DECIMAL(19,4));
CREATE TABLE QuoteTran (Reference VARCHAR(50), ProductID VARCHAR(50), ProductDescription VARCHAR(50), Qty INTEGER, ExtAmount DECIMAL(19,4), SeqID INTEGER PRIMARY KEY AUTOINCREMENT);

-- Made-up customers and orders for the SQL Server stand-in.
CREATE TABLE Customers (
  CustomerID TEXT PRIMARY KEY,
  CompanyName TEXT NOT NULL,
  ContactName TEXT,
  City TEXT,
  Country TEXT
);
CREATE TABLE Orders (
  OrderID INTEGER PRIMARY KEY,
  CustomerID TEXT NOT NULL REFERENCES Customers (CustomerID),
  OrderDate TEXT,
  Freight REAL
);
INSERT INTO Customers VALUES ('ALFKI', 'Alpine Kitchen Supplies', 'Mara Lind', 'Graz', 'Austria');
INSERT INTO Customers VALUES ('BOLDO', 'Bold Oak Furniture', 'Tom Hale', 'Leeds', 'UK');
INSERT INTO Orders VALUES (10001, 'ALFKI', '2026-03-02', 12.5);
INSERT INTO Orders VALUES (10002, 'ALFKI', '2026-06-18', 7.25);
INSERT INTO Orders VALUES (10003, 'BOLDO', '2026-07-01', 30.0);
INSERT INTO Orders VALUES (10004, 'ALFKI', '2026-11-09', NULL);

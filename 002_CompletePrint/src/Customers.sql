-- Builds Customers.mdb, a SQLite database that the program's OleDb stand-in opens:
--   sqlite3 Customers.mdb < Customers.sql
-- Customers added from 2006 to 2008, so different date ranges chart different customers.
CREATE TABLE Customers
(
	CustomerName TEXT NOT NULL,
	CustomerPhone TEXT NOT NULL,
	TotalSales DOUBLE NOT NULL,
	Company TEXT NOT NULL,
	-- 'yyyy-MM-dd HH:mm:ss' text, read back as DateTime and compared as text with the
	-- DateTime parameters, which are bound in the same form.
	DateAdded DATETIME NOT NULL
);

INSERT INTO Customers VALUES ('Anna Berg', '555-0101', 1250.50, 'Northwind Traders', '2006-02-14 00:00:00');
INSERT INTO Customers VALUES ('Carl Dunn', '555-0102', 3420.00, 'Blue Harbor Ltd', '2006-06-03 00:00:00');
INSERT INTO Customers VALUES ('Eva Fischer', '555-0103', 980.75, 'Fischer & Sons', '2006-11-21 00:00:00');
INSERT INTO Customers VALUES ('George Hall', '555-0104', 2760.20, 'Hall Engineering', '2007-03-08 00:00:00');
INSERT INTO Customers VALUES ('Irene Jones', '555-0105', 4105.90, 'Jones Logistics', '2007-05-30 00:00:00');
INSERT INTO Customers VALUES ('Kevin Lee', '555-0106', 1890.00, 'Lee Office Supply', '2007-09-12 00:00:00');
INSERT INTO Customers VALUES ('Maria Novak', '555-0107', 3310.40, 'Novak Design', '2007-12-04 00:00:00');
INSERT INTO Customers VALUES ('Oscar Perez', '555-0108', 2240.65, 'Perez Foods', '2008-02-19 00:00:00');
INSERT INTO Customers VALUES ('Rita Stone', '555-0109', 5020.00, 'Stone Builders', '2008-07-07 00:00:00');
INSERT INTO Customers VALUES ('Tom Usher', '555-0110', 1475.30, 'Usher Media', '2008-10-25 00:00:00');

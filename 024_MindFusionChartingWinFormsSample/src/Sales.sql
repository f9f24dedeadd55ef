-- Builds Sales.mdb, a SQLite database that the program's OleDb stand-in opens:
--   sqlite3 Sales.mdb < Sales.sql
-- Six products, each with its sales (in millions) and its number of clients for the first six
-- months of 2007.
CREATE TABLE Clients
(
	Product TEXT NOT NULL,
	Sales012007 DOUBLE NOT NULL,
	Clients012007 SMALLINT NOT NULL,
	Sales022007 DOUBLE NOT NULL,
	Clients022007 SMALLINT NOT NULL,
	Sales032007 DOUBLE NOT NULL,
	Clients032007 SMALLINT NOT NULL,
	Sales042007 DOUBLE NOT NULL,
	Clients042007 SMALLINT NOT NULL,
	Sales052007 DOUBLE NOT NULL,
	Clients052007 SMALLINT NOT NULL,
	Sales062007 DOUBLE NOT NULL,
	Clients062007 SMALLINT NOT NULL
);

INSERT INTO Clients VALUES ('Bananas', 213.34, 37, 245.10, 42, 260.75, 45, 231.40, 40, 288.90, 51, 302.15, 55);
INSERT INTO Clients VALUES ('Lettuce', 312.67, 68, 298.20, 64, 335.45, 71, 350.00, 75, 341.30, 73, 362.80, 78);
INSERT INTO Clients VALUES ('Tomatos', 209.11, 43, 221.60, 46, 240.35, 50, 265.90, 56, 290.25, 61, 310.70, 66);
INSERT INTO Clients VALUES ('Oranges', 490.21, 58, 462.75, 55, 438.10, 52, 410.60, 49, 395.45, 47, 380.20, 45);
INSERT INTO Clients VALUES ('Peppers', 210.45, 72, 198.30, 69, 225.80, 75, 240.15, 80, 255.60, 84, 270.90, 88);
INSERT INTO Clients VALUES ('Lemons', 309.33, 29, 315.80, 31, 290.40, 28, 305.65, 30, 330.10, 33, 348.25, 36);

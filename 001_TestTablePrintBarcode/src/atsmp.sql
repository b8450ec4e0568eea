-- The sample database atsmp.mdb, built from this script with sqlite3 beside the program.
CREATE TABLE Customers (
  CustomerID VARCHAR(10) PRIMARY KEY,
  CompanyName VARCHAR(40),
  ContactName VARCHAR(30),
  City VARCHAR(20),
  Phone VARCHAR(16)
);
INSERT INTO Customers VALUES ('ALFKI', '青空商事', '山田 太郎', '東京', '03-1234-5678');
INSERT INTO Customers VALUES ('BONAP', 'Bon App Foods', 'Laurence Lebihan', 'Osaka', '06-2345-6789');
INSERT INTO Customers VALUES ('CHOPS', '中央物産', '鈴木 花子', '名古屋', '052-345-6789');
INSERT INTO Customers VALUES ('DUMON', 'Du Monde Trading', 'Janine Labrune', 'Fukuoka', '092-456-7890');

CREATE TABLE Orders (
  OrderID INTEGER PRIMARY KEY,
  CustomerID VARCHAR(10),
  ProductID INTEGER,
  ProductName VARCHAR(40),
  Quantity INTEGER,
  UnitPrice DOUBLE,
  OrderDate DATE
);
INSERT INTO Orders VALUES (10248, 'CHOPS', 11, 'チーズ', 12, 1400.00, '2026-07-04');
INSERT INTO Orders VALUES (10249, 'ALFKI', 42, 'ラーメン', 10, 980.50, '2026-07-05');
INSERT INTO Orders VALUES (10250, 'BONAP', 72, 'Mozzarella', 5, 3480.00, '2026-07-08');
INSERT INTO Orders VALUES (10251, 'ALFKI', 14, '豆腐', 6, 232.50, '2026-07-08');
INSERT INTO Orders VALUES (10252, 'DUMON', 51, 'Manjimup Dried Apples', 40, 4240.00, '2026-07-09');
INSERT INTO Orders VALUES (10253, 'CHOPS', 31, 'Gorgonzola', 20, 1000.00, '2026-07-10');
INSERT INTO Orders VALUES (10254, 'BONAP', 24, 'ガラナ', 15, 360.00, '2026-07-11');
INSERT INTO Orders VALUES (10255, 'ALFKI', 2, '緑茶', 20, 1520.00, '2026-07-12');

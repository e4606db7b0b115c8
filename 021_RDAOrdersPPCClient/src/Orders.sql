-- Orders schema (MariaDB): the server database the Orders clients (012 merge replication, 021 remote
-- data access) synchronize with, with a few products and one order. Ids made on the server come
-- from a sequence, so rows sent from a device with their own Ids (from the device's IDENTITY_SEED)
-- leave the server's numbering where it was, as SQL Server's NOT FOR REPLICATION identities do.
CREATE SEQUENCE Products_seq;
CREATE TABLE Products (
  Id INT NOT NULL DEFAULT (NEXT VALUE FOR Products_seq) PRIMARY KEY,
  ProductName VARCHAR(100),
  ProductCode VARCHAR(50)
);
INSERT INTO Products (ProductName, ProductCode) VALUES ('Widget', 'W-100'), ('Gadget', 'G-200'), ('Sprocket', 'S-300');

CREATE SEQUENCE Orders_seq;
CREATE TABLE Orders (
  Id INT NOT NULL DEFAULT (NEXT VALUE FOR Orders_seq) PRIMARY KEY,
  OrderDate DATETIME
);
INSERT INTO Orders (OrderDate) VALUES ('2024-05-01 09:30:00');

CREATE SEQUENCE OrderItems_seq;
CREATE TABLE OrderItems (
  Id INT NOT NULL DEFAULT (NEXT VALUE FOR OrderItems_seq) PRIMARY KEY,
  OrderId INT,
  ProductId INT,
  Quantity INT
);
INSERT INTO OrderItems (OrderId, ProductId, Quantity) VALUES (1, 1, 2), (1, 3, 5);

-- The Northwind database that the search tool reads (loaded by ../database.sh).
CREATE TABLE customers (
  customerid varchar(5) PRIMARY KEY,
  companyname varchar(40) NOT NULL,
  city varchar(15),
  notes text
);
CREATE TABLE products (
  productid integer PRIMARY KEY,
  productname varchar(40) NOT NULL,
  unitprice double precision,
  unitsinstock smallint,
  weight real
);
CREATE TABLE orders (
  orderid integer PRIMARY KEY,
  customerid varchar(5) REFERENCES customers,
  orderdate timestamp,
  freight double precision
);
CREATE TABLE order_details (
  orderid integer REFERENCES orders,
  productid integer REFERENCES products,
  quantity smallint,
  discount real,
  PRIMARY KEY (orderid, productid)
);
CREATE VIEW "sales by order" AS
  SELECT d.orderid, sum(p.unitprice * d.quantity * (1 - d.discount)) AS subtotal
  FROM order_details d JOIN products p ON p.productid = d.productid GROUP BY d.orderid;
INSERT INTO customers VALUES
  ('ALFKI', 'Alfreds Futterkiste', 'Berlin', 'Pays by card'),
  ('BONAP', 'Bon app''', 'Marseille', 'Orders every month'),
  ('CHOPS', 'Chop-suey Chinese', 'Bern', NULL);
INSERT INTO products VALUES
  (1, 'Chai', 18, 39, 0.5),
  (2, 'Chang', 19, 17, 0.75),
  (3, 'Aniseed Syrup', 10, 13, 0.25),
  (4, 'Chef Anton''s Cajun Seasoning', 22.35, 53, 0.3);
INSERT INTO orders VALUES
  (10248, 'ALFKI', '2026-07-04 10:00:00', 32.38),
  (10249, 'BONAP', '2026-07-05 14:30:00', 11.61),
  (10250, 'CHOPS', '2026-07-08 09:15:00', 65.83);
INSERT INTO order_details VALUES
  (10248, 1, 12, 0),
  (10248, 2, 10, 0.15),
  (10249, 4, 9, 0),
  (10250, 2, 35, 0.15),
  (10250, 3, 15, 0.25);

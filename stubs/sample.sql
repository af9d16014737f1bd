-- The sample database of the DranelixSample data source (stubs/odbc.ini), for sqlite3.
CREATE TABLE customers (id INTEGER PRIMARY KEY, name TEXT, city TEXT, since DATE);
INSERT INTO customers VALUES (1, 'Ann Baker', 'Leeds', '2021-03-04');
INSERT INTO customers VALUES (2, 'Bob Carter', 'York', '2022-07-19');
INSERT INTO customers VALUES (3, 'Cara Dunn', 'Bath', '2023-01-30');
CREATE TABLE orders (id INTEGER PRIMARY KEY, customer_id INTEGER REFERENCES customers(id), item TEXT, amount REAL);
INSERT INTO orders VALUES (1, 1, 'Desk', 240.5);
INSERT INTO orders VALUES (2, 1, 'Lamp', 35);
INSERT INTO orders VALUES (3, 3, 'Chair', 89.9);

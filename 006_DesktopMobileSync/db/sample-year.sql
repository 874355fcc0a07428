-- A year to try the upload on: three products (one inactive), two salesmen, two parties.
INSERT INTO WaM20 VALUES (1, 'Sugar 1kg', 1, 'Grocery', 1, 'Food', 1, 'Packed', 45.5, 100, 0);
INSERT INTO WaM20 VALUES (2, 'Baker''s Flour', 1, 'Grocery', 1, 'Food', 2, 'Loose', 30, 50, 0);
INSERT INTO WaM20 VALUES (3, 'Old Soap', 2, 'Toiletries', 2, 'Care', 1, 'Packed', 12, 0, -1);
INSERT INTO ComDB VALUES ('11', 'Ravi Kumar', 'SMR', '9800000011');
INSERT INTO ComDB VALUES ('12', 'Anne D''Souza', 'SMR', '9800000012');
INSERT INTO ComDB VALUES ('21', 'Pune', 'CTY', NULL);
INSERT INTO WaM02 VALUES (101, 'Shree Traders', '12 Main Road', 'Camp', 'Pune', 21, 'Pune', 31, 'Camp', '9811111111', 1500, 'PR', 'PR', 0);
INSERT INTO WaM02 VALUES (102, 'O''Brien Stores', '4 Hill St', 'Hill', 'Pune', 21, 'Pune', 32, 'Hill', '9822222222', -250, 'PR', 'PR', NULL);
INSERT INTO WaM02 VALUES (900, 'Cash', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 0, 'CA', 'CA', 0);

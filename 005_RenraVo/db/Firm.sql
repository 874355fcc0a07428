-- 005's Firm database (Jet stand-in: a SQLite file): only what the jobs use.

-- Settings rows (Col99 code, Col95 index, Col97 value). e-way bills: the portal user (EWAYB 1)
-- and password (EWAYB 2); delivery options GE 24 and HID 54 off.
CREATE TABLE WaM28 (Col99 TEXT, Col98 TEXT, Col97 TEXT, Col95 INT);
INSERT INTO WaM28 (Col99, Col95, Col97) VALUES ('EWAYB', 1, 'renra_ewb'), ('EWAYB', 2, 'ewb@123'), ('GE', 24, '0'), ('HID', 54, '0');
-- Flags; SD 26 (lorry freight) off.
CREATE TABLE WaM29 (Col99 TEXT, Col95 INT, Col97 TEXT);
INSERT INTO WaM29 (Col99, Col95, Col97) VALUES ('SD', 26, '0');
-- Import settings, one row per field (Col98 its name, Col97 its value, Col95 its index): the
-- templates IMPXLSET0 (Excel columns in the order of the sample file) and IMPWEBSET0, and the
-- pointer rows IMPXLSET / IMPWEBSET (index 1) holding the setting the import dialog opens with.
INSERT INTO WaM28 (Col99, Col98, Col97, Col95) VALUES
  ('IMPXLSET', 'Excel Import Default Setting Code', 'IMPXLSET0', 1), ('IMPWEBSET', 'Web Import Default Setting Code', 'IMPWEBSET0', 1),
  ('IMPXLSET0', 'Setting Name', 'Default', 0),
  ('IMPXLSET0', 'Voucher Date', '1', 1),
  ('IMPXLSET0', 'Voucher Number', '2', 2),
  ('IMPXLSET0', 'Document Date', '3', 3),
  ('IMPXLSET0', 'Document Number', '4', 4),
  ('IMPXLSET0', 'Cash Debit Memo', '5', 5),
  ('IMPXLSET0', 'Remark', '6', 6),
  ('IMPXLSET0', 'Party Name', '7', 7),
  ('IMPXLSET0', 'Party Alias', '8', 8),
  ('IMPXLSET0', 'Party Address', '9', 9),
  ('IMPXLSET0', 'Party City', '10', 10),
  ('IMPXLSET0', 'Party Area', '11', 11),
  ('IMPXLSET0', 'Party Mobile', '12', 12),
  ('IMPXLSET0', 'Party GSTIN No', '13', 13),
  ('IMPXLSET0', 'Product Name', '14', 14),
  ('IMPXLSET0', 'Product Alias', '15', 15),
  ('IMPXLSET0', 'Product HSN Code', '16', 16),
  ('IMPXLSET0', 'Product GST %', '17', 17),
  ('IMPXLSET0', 'Product Quantity', '18', 18),
  ('IMPXLSET0', 'Product Rate', '19', 19),
  ('IMPXLSET0', 'Product Scheme Amount', '20', 20),
  ('IMPXLSET0', 'Product Discount Amount', '21', 21),
  ('IMPXLSET0', 'Product IGST Amount', '22', 22),
  ('IMPXLSET0', 'Product CGST Amount', '23', 23),
  ('IMPXLSET0', 'Product SGST Amount', '24', 24),
  ('IMPXLSET0', 'Product Assessable Amount', '25', 25),
  ('IMPXLSET0', 'Local Bill Type Code', '', 26),
  ('IMPXLSET0', 'Central Bill Type Code', '', 27),
  ('IMPXLSET0', 'Auto Add Party', '1', 28),
  ('IMPXLSET0', 'Auto Add Product', '1', 29),
  ('IMPXLSET0', 'Round Off Bill Amount', '1', 30),
  ('IMPXLSET0', 'Party Duplication Checking Type', 'Only Party', 31),
  ('IMPXLSET0', 'Product Duplication Checking Type', 'Product', 32),
  ('IMPXLSET0', 'Party Salesman', '26', 33),
  ('IMPXLSET0', 'Party Type', '27', 34),
  ('IMPXLSET0', 'Party Category', '28', 35),
  ('IMPXLSET0', 'Product Second Unit', '29', 36),
  ('IMPXLSET0', 'Product Remark', '30', 37),
  ('IMPXLSET0', 'Less Amount Expense', '', 38),
  ('IMPXLSET0', 'Add Amount Expense', '', 39),
  ('IMPXLSET0', 'Party State', '31', 40),
  ('IMPXLSET0', 'Less Exp', '0', 41),
  ('IMPXLSET0', 'Add Exp', '0', 42),
  ('IMPXLSET0', 'Cess Per', '0', 43),
  ('IMPXLSET0', 'Cess / Qty', '0', 44),
  ('IMPXLSET0', 'Cess Amount', '0', 45),
  ('IMPXLSET0', 'Quantity Cess Amount', '0', 46),
  ('IMPWEBSET0', 'Setting Name', 'Default', 0),
  ('IMPWEBSET0', 'Local Bill Type Code', 'S01', 1),
  ('IMPWEBSET0', 'Central Bill Type Code', 'S02', 2),
  ('IMPWEBSET0', 'Party Duplication Checking Type', 'Only Party', 3),
  ('IMPWEBSET0', 'Product Duplication Checking Type', 'Product', 4),
  ('IMPWEBSET0', 'Auto Add Party', '1', 5),
  ('IMPWEBSET0', 'Auto Add Product', '1', 6),
  ('IMPWEBSET0', 'API Provider ID', '', 7),
  ('IMPWEBSET0', 'Data Download URL', '', 8),
  ('IMPWEBSET0', 'Call Back URL', '', 9),
  ('IMPWEBSET0', 'Less Amount Expense', '', 10),
  ('IMPWEBSET0', 'Add Amount Expense', '', 11);
-- Last-code counters (Col99 table type, Col98 the next number): accounts, cities/areas,
-- products, HSN codes, vouchers and unique ids.
CREATE TABLE WaF05 (Col99 TEXT, Col98 INT);
INSERT INTO WaF05 (Col99, Col98) VALUES ('M02', 1), ('M03', 1), ('M20', 1), ('M22', 1), ('T51', 1), ('OTH', 1);

-- Firm copy: the firm's years (Col99 year number; the highest Col97 is the last year), one
-- row per Yr folder, added by make.sh.
CREATE TABLE WaF01 (Col99 INT, Col97 INT);
-- Cleared by the copy's "Remove Account Master".
CREATE TABLE MisAddMaster (Col99 TEXT, Col98 TEXT);
CREATE TABLE MisMaster_GCA (Col99 TEXT);
-- A user field help table (any table whose name starts with U), emptied by "Remove User Field Help".
CREATE TABLE UFieldHelp (Col99 TEXT, Col98 TEXT);
INSERT INTO MisAddMaster (Col99, Col98) VALUES ('A100', 'Mumbai');
INSERT INTO UFieldHelp (Col99, Col98) VALUES ('TRANSPORT', 'Shree Transport');

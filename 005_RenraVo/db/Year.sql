-- 005's Year database (Jet stand-in: a SQLite file): only what the jobs use.

-- The firm's own details; e-way bills read its GSTIN.
CREATE TABLE FirmInfo (ColGSTIN TEXT);
INSERT INTO FirmInfo (ColGSTIN) VALUES ('27AAACR1234A1Z5');
-- Vouchers; e-way bills read the bill total (Col94) of the voucher code (Col99). The Excel import
-- writes the header (Col98 date, Col97 number, Col95 party, Col96 bill account, ExpA/ExpX tax amounts
-- and accounts); below, the lines of bills (WaT52) and orders (WaT53), the ledger (WaT74, Col93 C/D)
-- and the masters it adds: parties (WaM02), cities/areas (WaM03), salesmen (ComDB), products (WaM20), HSN codes (WaM22).
CREATE TABLE WaT51 (Col99 TEXT, Col94 DOUBLE, Co99 INT, Col98 DATETIME, Col97 TEXT, Col96 TEXT, Col95 TEXT, Col93 DOUBLE, Col92 DATETIME, Col91 TEXT, Col90 TEXT, Col50 TEXT, Col88 INT, Col86 DATETIME, Col85 TEXT, Col84 TEXT, Col83 TEXT, ColJob TEXT, Col82 TEXT,
  Col55 TEXT, Col45 TEXT, Col46 TEXT, Col25 TEXT, Col25S TEXT, Col1 INT, Col1F INT, ColQtyTot DOUBLE, ColUserCode TEXT, ColRAmt DOUBLE, ColDAmt DOUBLE, Col94XX DOUBLE, ColBillType INT, ColVATClass TEXT, ColRevCharge TEXT, ColTCNatPay INT,
  ExpA1400 DOUBLE, ExpX1400 TEXT, ExpA1500 DOUBLE, ExpX1500 TEXT, ExpA1600 DOUBLE, ExpX1600 TEXT, ExpA1700 DOUBLE, ExpX1700 TEXT, ExpA1800 DOUBLE, ExpX1800 TEXT);
-- E-way bill data, one row per item of a bill (ColCode = the voucher's WaT51.Col99).
CREATE TABLE WaeWayBill (ColCode TEXT, ColSupplyType TEXT, ColSubType TEXT, ColDocType TEXT, ColDocNo TEXT, ColDocDate DATETIME,
  ColFromOtherPartyName TEXT, ColFromGSTIN TEXT, ColFromAddress1 TEXT, ColFromAddress2 TEXT, ColFromPlace TEXT, ColFromPinCode TEXT, ColFromState TEXT, ColFromStateCode TEXT,
  ColToOtherPartyName TEXT, ColToGSTIN TEXT, ColToAddress1 TEXT, ColToAddress2 TEXT, ColToPlace TEXT, ColToPinCode TEXT, ColToState TEXT, ColToStateCode TEXT,
  ColTaxableAmount DOUBLE, ColTotProdAmt DOUBLE, ColTotTaxableAmt DOUBLE, ColCGSTAmount DOUBLE, ColSGSTAmount DOUBLE, ColIGSTAmount DOUBLE, ColCessAmount DOUBLE,
  ColTransMode TEXT, ColDistancelevelKm DOUBLE, ColTransName TEXT, ColTransID TEXT, ColTransDocNo TEXT, ColTransDate DATETIME, ColVehicleNo TEXT,
  ColID TEXT, ColProduct TEXT, ColDescription TEXT, ColHSN TEXT, ColQty DOUBLE, ColUnit TEXT, ColAssValue DOUBLE,
  ColCGSTPercent DOUBLE, ColSGSTPercent DOUBLE, ColIGSTPercent DOUBLE, ColGSTCessPercent DOUBLE,
  ColeWayBillNo TEXT, ColeWayBillDate TEXT, ColValidUpto DATETIME, ColIsOnline INT, ColResponse TEXT);
-- Bill types (Col99 code, Col98 name, Col97 voucher account, Col36 S sales / P purchase).
CREATE TABLE WaM36 (Col99 TEXT, Col98 TEXT, Col97 TEXT, Col36 TEXT);
INSERT INTO WaM36 (Col99, Col98, Col97, Col36) VALUES ('S01', 'Sales Gst Local', 'S0010', 'S'), ('S02', 'Sales Gst Central', 'S0030', 'S'),
  ('P01', 'Purchase Gst Local', 'P0020', 'P'), ('P02', 'Purchase Gst Central', 'P0040', 'P');
-- Bill expenses (Col88 account, Col36 S / P, Col76 1 = on the bill, ColAddTax 0 = before tax).
CREATE TABLE WaM37 (Col99 TEXT, Col98 TEXT, Col88 TEXT, Col36 TEXT, Col76 INT, ColAddTax INT);
-- User fields of vouchers (Col87 voucher type, Col95 H header / F footer / M middle, Col86 1 = in use).
CREATE TABLE WaM35 (Col99 TEXT, Col98 TEXT, Col87 TEXT, Col95 TEXT, Col86 INT);
-- Accounts: those the import posts to (sales/purchase by GST rate, tax, cess, cash, round off).
CREATE TABLE WaM02 (Col99 TEXT, Col98 TEXT, ColVATClass TEXT, Col80 DOUBLE, Col79 DOUBLE, Col78 DOUBLE, Col77 DOUBLE, Col80XX DOUBLE, Col98A TEXT, Col75 TEXT, Col74 TEXT, Col73 TEXT, Col82 TEXT, Col87 TEXT, Col86 TEXT, Col89 TEXT, Col88 TEXT,
  Col96 TEXT, Col95 TEXT, Col94 TEXT, Col93 TEXT, Col92 TEXT, Col092 TEXT, Col1 INT, Col980 TEXT, Col981 TEXT, ColBillType INT, ColVATTaxPer DOUBLE, ColActive INT, ColGSTIN TEXT, ColGSTType INT,
  Col62 TEXT, Col61 TEXT, ColPartyCategoryCode TEXT, ColPartyCategoryName TEXT, ColSMCode TEXT, ColSMName TEXT, ColStateCode TEXT, ColStateName TEXT);
INSERT INTO WaM02 (Col99, Col98, ColVATClass) VALUES ('CACASHACC', 'Cash', ''), ('SRNDACC', 'Round Off', ''), ('WBank', 'Bank', ''),
  ('S0010', 'Sales Local Tax Free', 'GST001'), ('S001500', 'Sales Local 5%', ''), ('S0011200', 'Sales Local 12%', ''), ('S0011800', 'Sales Local 18%', ''), ('S0012800', 'Sales Local 28%', ''),
  ('S0030', 'Sales Central Tax Free', 'GST002'), ('S003500', 'Sales Central 5%', ''), ('S0031200', 'Sales Central 12%', ''), ('S0031800', 'Sales Central 18%', ''), ('S0032800', 'Sales Central 28%', ''),
  ('P0020', 'Purchase Local Tax Free', 'GST001'), ('P002500', 'Purchase Local 5%', ''), ('P0021200', 'Purchase Local 12%', ''), ('P0021800', 'Purchase Local 18%', ''), ('P0022800', 'Purchase Local 28%', ''),
  ('P0040', 'Purchase Central Tax Free', 'GST002'), ('P004500', 'Purchase Central 5%', ''), ('P0041200', 'Purchase Central 12%', ''), ('P0041800', 'Purchase Central 18%', ''), ('P0042800', 'Purchase Central 28%', ''),
  ('O101', 'Output SGST', ''), ('O102', 'Output CGST', ''), ('O103', 'Output IGST', ''), ('OGSTCESS', 'Output Cess', ''), ('OGSTACESS', 'Output Cess On Quantity', ''),
  ('I201', 'Input SGST', ''), ('I202', 'Input CGST', ''), ('I203', 'Input IGST', ''), ('IGSTCESS', 'Input Cess', ''), ('IGSTACESS', 'Input Cess On Quantity', '');

-- Firm copy: the tables its check boxes clear or zero (the columns it names; Col99 alone where
-- it empties the table). "Remove Transaction":
CREATE TABLE WaT52 (Col99 TEXT, Col98 DATETIME, Col97 TEXT, Col96 TEXT, Col95 DOUBLE, Col95D DOUBLE, Col94 DOUBLE, Col93 DOUBLE, Col92 DATETIME, Col90 TEXT, Col88 INT, Col87 INT, Col86 INT, Col85 INT,
  Col79 TEXT, Col78 TEXT, Col77 TEXT, Col54 INT, Col1 INT, ColID TEXT, ColAssVal DOUBLE, ColSPRate DOUBLE, ColTaxPer DOUBLE, ColWeightC DOUBLE, ColBatX1 DOUBLE, ColTaxPerAdd DOUBLE, ColTaxPaidTaxRate DOUBLE,
  UXXRemark1 TEXT, UXXSchAmt DOUBLE, UXXDiscAmt DOUBLE, UXXAdd DOUBLE, ColIGST DOUBLE, ColCGST DOUBLE, ColSGST DOUBLE, ColGSTCess DOUBLE, ColGSTCess2 DOUBLE);
CREATE TABLE WaT53 (Col99 TEXT, Col98 DATETIME, Col97 TEXT, Col96 TEXT, Col95 DOUBLE, Col95B DOUBLE, Col95D DOUBLE, Col95DB DOUBLE, Col94 DOUBLE, Col93 DOUBLE, Col92 DATETIME, Col88 INT, Col87 INT, Col86 INT,
  Col79 TEXT, Col78 TEXT, Col67 INT, Col66 TEXT, Col54 INT, Col1 INT, ColID TEXT, ColPendC DOUBLE, UXXSchAmt DOUBLE, UXXDiscAmt DOUBLE, ColIGST DOUBLE, ColGSTCess DOUBLE, ColGSTCess2 DOUBLE);
CREATE TABLE WaT74 (Col99 TEXT, Co99 INT, Col98 DATETIME, Col97 TEXT, Col96 TEXT, Col95 TEXT, Col94 DOUBLE, Col93 TEXT, Col92 DATETIME, Col91 TEXT, Col88 INT, Col87 INT, Col50 TEXT, Col45 TEXT, Col46 TEXT, Col1 INT, ColGSTAssVal DOUBLE);
CREATE TABLE WaT51_1 (Col99 TEXT);
-- Web imports: the receipt of each imported voucher and the web shop's record and company ids.
CREATE TABLE WaT51_2 (Col99 TEXT, ColAutoProd INT, ColDebitAccCode TEXT, ColPOSEntry TEXT, ColMultiPay TEXT, ColWalletAmt DOUBLE, ColWalletAccCode TEXT, ColWalletDet TEXT, ColWebRecID TEXT, ColWebComID TEXT);
CREATE TABLE WaT51_AR (Col99 TEXT);
CREATE TABLE WaT52DO (Col99 TEXT);
CREATE TABLE WaT52_Rent (Col99 TEXT);
CREATE TABLE WaT11 (Col99 TEXT);
CREATE TABLE WaT54 (Col99 TEXT);
CREATE TABLE WaT54Grade (ColCode TEXT);
CREATE TABLE WaT54SrNo (Col99 TEXT);
CREATE TABLE WaT71 (Col99 TEXT);
CREATE TABLE WaT72 (Col99 TEXT);
CREATE TABLE WaT10BTB (ColCode TEXT);
CREATE TABLE WaClStk (Col99 TEXT);
CREATE TABLE WaSync (Col99 TEXT);
CREATE TABLE AreTr (Col99 TEXT);
CREATE TABLE AreChild (Col99 TEXT);
CREATE TABLE KpTranChild (Col99 TEXT);
CREATE TABLE WaBankCC (Col99 TEXT);
CREATE TABLE WaMTDS (Col99 TEXT);
-- "Remove Account Master" and its opening balance (accounts named by WaM36.Col97 or
-- WaM37.Col88 are kept):
CREATE TABLE WaM03 (Col99 TEXT, Col98 TEXT, Col97 TEXT, Col980 TEXT, Col981 TEXT);
CREATE TABLE WaM02_1 (Col99 TEXT, ColOpQty DOUBLE);
CREATE TABLE WaM02_BankDet (Col99 TEXT);
CREATE TABLE WAM02_Budget (Col99 TEXT);
CREATE TABLE WaM02_DelAddDet (Col99 TEXT);
CREATE TABLE WaM08 (Col99 TEXT);
CREATE TABLE ComDB (Col99 TEXT, Col98 TEXT, Col97 TEXT, ColCom INT, ColTar DOUBLE, ColOn INT, ColEntNo INT);
CREATE TABLE WaH01 (Col99 TEXT);
CREATE TABLE WaM07 (Col99 TEXT);
CREATE TABLE WaM09 (Col99 TEXT);
CREATE TABLE WaM12 (Col99 TEXT);
-- "Remove Product Master" and its opening balance:
CREATE TABLE WaM20 (Col99 TEXT, Col98 TEXT, Col80 DOUBLE, Col79 DOUBLE, Col78 DOUBLE, Col77 DOUBLE, Col76 DOUBLE, Col75 DOUBLE, Col74 DOUBLE, Col73 DOUBLE,
  Col80D DOUBLE, Col79D DOUBLE, Col78D DOUBLE, Col77D DOUBLE,
  Col98A TEXT, Col980 TEXT, Col981 TEXT, ColHSNCode TEXT, ColHSNCodeCol99 TEXT, ColGST DOUBLE, ColGSTCess DOUBLE, ColGSTCess2 DOUBLE, Col83 INT);
CREATE TABLE WaM22 (Col99 TEXT, Col97 TEXT, Col98 TEXT, Col95 TEXT, Col980 TEXT, Col981 TEXT, ColCom4 DOUBLE, ColCom5 DOUBLE);
CREATE TABLE WaM20_1 (Col99 TEXT);
CREATE TABLE WaM20Ser (Col99 TEXT);
CREATE TABLE WaM20Unit (Col99 TEXT);
CREATE TABLE WaM06 (Col99 TEXT);
CREATE TABLE WaM70 (Col99 TEXT);
CREATE TABLE WaM71 (Col99 TEXT);
-- "Reset Voucher Series": the series' last number (Col96).
CREATE TABLE WaM27 (Col99 TEXT, Col96 INT);

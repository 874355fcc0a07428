-- Sample bills for 005's e-way bill jobs, loaded into a year database made by make.sh:
-- SL1 (two items, within Maharashtra, by road) and SL2 (to Gujarat, by rail, no vehicle) have no
-- e-way bill yet; SL3 has one already made.
INSERT INTO WaT51 (Col99, Col94) VALUES ('SL1', 15340.5), ('SL2', 11654.32), ('SL3', 2360);
INSERT INTO WaeWayBill (ColCode, ColSupplyType, ColSubType, ColDocType, ColDocNo, ColDocDate,
  ColFromOtherPartyName, ColFromGSTIN, ColFromAddress1, ColFromAddress2, ColFromPlace, ColFromPinCode, ColFromState, ColFromStateCode,
  ColToOtherPartyName, ColToGSTIN, ColToAddress1, ColToAddress2, ColToPlace, ColToPinCode, ColToState, ColToStateCode,
  ColTaxableAmount, ColTotProdAmt, ColTotTaxableAmt, ColCGSTAmount, ColSGSTAmount, ColIGSTAmount, ColCessAmount,
  ColTransMode, ColDistancelevelKm, ColTransName, ColTransID, ColTransDocNo, ColTransDate, ColVehicleNo,
  ColID, ColProduct, ColDescription, ColHSN, ColQty, ColUnit, ColAssValue, ColCGSTPercent, ColSGSTPercent, ColIGSTPercent, ColGSTCessPercent,
  ColeWayBillNo, ColeWayBillDate, ColValidUpto) VALUES
('SL1', 'Outward', 'Supply', 'Tax Invoice', 'INV/1', '2025-01-10 00:00:00', 'Renra Traders', '27AAACR1234A1Z5', '12 Market Road', 'Fort', 'Mumbai', '400001', 'Maharashtra', '27',
  'Patil Hardware', '27AAFPP4321K1Z9', '5 Station Road', 'Shivajinagar', 'Pune', '411005', 'Maharashtra', '27',
  13000, 13000, 13000, 1170, 1170, 0, 0, 'Road', 150, 'Shree Transport', '27AAGFS1111L1Z1', 'LR-101', '2025-01-10 00:00:00', 'MH12AB1234',
  'PRD', 'Steel Rod', 'TMT bar 12 mm', '7214', 10, 'NOS', 5000, 9, 9, 0, 0, NULL, NULL, NULL),
('SL1', 'Outward', 'Supply', 'Tax Invoice', 'INV/1', '2025-01-10 00:00:00', 'Renra Traders', '27AAACR1234A1Z5', '12 Market Road', 'Fort', 'Mumbai', '400001', 'Maharashtra', '27',
  'Patil Hardware', '27AAFPP4321K1Z9', '5 Station Road', 'Shivajinagar', 'Pune', '411005', 'Maharashtra', '27',
  13000, 13000, 13000, 1170, 1170, 0, 0, 'Road', 150, 'Shree Transport', '27AAGFS1111L1Z1', 'LR-101', '2025-01-10 00:00:00', 'MH12AB1234',
  'PRD', 'Steel Plate', 'MS plate 6 mm', '7208', 4, 'NOS', 8000, 9, 9, 0, 0, NULL, NULL, NULL),
('SL2', 'Outward', 'Supply', 'Tax Invoice', 'INV/2', '2025-01-12 00:00:00', 'Renra Traders', '27AAACR1234A1Z5', '12 Market Road', 'Fort', 'Mumbai', '400001', 'Maharashtra', '27',
  'Shah Electricals', '24AABCS5678B1Z2', '8 Relief Road', '', 'Ahmedabad', '380001', 'Gujarat', '24',
  9876.54, 9876.54, 9876.54, 0, 0, 1777.78, 0, 'Rail', 550, 'Indian Railways', '', 'RR-5521', '2025-01-13 00:00:00', NULL,
  'PRD', 'Copper Wire', 'Winding wire', '7408', 12.345, 'KGS', 9876.54, 0, 0, 18, 0, NULL, NULL, NULL),
('SL3', 'Outward', 'Supply', 'Tax Invoice', 'INV/3', '2025-01-14 00:00:00', 'Renra Traders', '27AAACR1234A1Z5', '12 Market Road', 'Fort', 'Mumbai', '400001', 'Maharashtra', '27',
  'Sai Agencies', '27ABCPS2222M1Z3', '3 MG Road', '', 'Nashik', '422001', 'Maharashtra', '27',
  2000, 2000, 2000, 180, 180, 0, 0, 'Road', 170, 'Shree Transport', '27AAGFS1111L1Z1', 'LR-140', '2025-01-14 00:00:00', 'MH15CD5678',
  'PRD', 'Steel Rod', 'TMT bar 8 mm', '7214', 5, 'NOS', 2000, 9, 9, 0, 0, '331000123456', '14/01/2025 11:15:00 AM', '2025-01-15 23:59:00');

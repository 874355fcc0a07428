-- Sample data for 005's firm copy, loaded into a year database made by make.sh: a voucher,
-- accounts and a product with opening balances and movements, opening and other rows of the
-- transaction tables, a voucher series. The copy's check boxes clear or zero these.
INSERT INTO WaT51 (Col99, Col94) VALUES ('SL10', 1180);
INSERT INTO WaT11 (Col99) VALUES ('OPBAL'), ('JV1');
INSERT INTO WaT10BTB (ColCode) VALUES ('OPBL1'), ('BL1');
INSERT INTO WaT54Grade (ColCode) VALUES ('OP1'), ('GR1');
INSERT INTO WaT54SrNo (Col99) VALUES ('OPBAL'), ('SR1');
INSERT INTO WaM02 (Col99, Col98, Col80, Col79, Col78, Col77, Col80XX) VALUES ('A100', 'Patil Hardware', 500, 1180, 200, 1480, 500), ('A200', 'Freight', 0, 0, 0, 0, 0);
-- A bill expense posting to A200, which "Remove Account Master" therefore keeps.
INSERT INTO WaM37 (Col99, Col98, Col88) VALUES ('E01', 'Freight', 'A200');
INSERT INTO WaM02_1 (Col99, ColOpQty) VALUES ('A100', 5);
INSERT INTO WaM20 (Col99, Col98, Col80, Col79, Col78, Col77, Col76, Col75, Col74, Col73, Col80D, Col79D, Col78D, Col77D)
  VALUES ('PRD1', 'Steel Rod', 10, 4, 1, 13, 1, 1, 1, 1, 2, 1, 0, 3);
INSERT INTO WaM22 (Col99, Col97) VALUES ('G0', ''), ('G1', ''), ('E1', 'E');
INSERT INTO WaM27 (Col99, Col96) VALUES ('SAL', 41);

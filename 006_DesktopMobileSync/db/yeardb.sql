-- The tables of the year database (Firm<n>/Yr<y>/WinAcc<y>.mdb) that DesktopMobileSync reads,
-- with only the columns it reads; made with: sqlite3 WinAcc<y>.mdb < yeardb.sql
-- WaM20 products: Col99 code, Col98 name, Col89/88 group, Col87/86 category, Col85/84 type,
-- Col93 sales rate, Col80 opening stock, ColActive 0 = active.
CREATE TABLE WaM20 (Col99 INTEGER, Col98 TEXT, Col89 INTEGER, Col88 TEXT, Col87 INTEGER, Col86 TEXT,
  Col85 INTEGER, Col84 TEXT, Col93 DOUBLE, Col80 DOUBLE, ColActive INTEGER DEFAULT 0);
-- WaM02 accounts: Col92 'PR' parties; Col75, Col74, Col73 address lines; Col89/88 city;
-- Col87/86 area; Col82 mobile; Col80 opening balance; Col092 account type.
CREATE TABLE WaM02 (Col99 INTEGER, Col98 TEXT, Col75 TEXT, Col74 TEXT, Col73 TEXT, Col89 INTEGER, Col88 TEXT,
  Col87 INTEGER, Col86 TEXT, Col82 TEXT, Col80 DOUBLE, Col092 TEXT, Col92 TEXT, ColActive INTEGER);
-- ComDB common masters: Col97 'SMR' salesmen, Col99 code, Col98 name.
CREATE TABLE ComDB (Col99 TEXT, Col98 TEXT, Col97 TEXT, ColMobileNo TEXT);

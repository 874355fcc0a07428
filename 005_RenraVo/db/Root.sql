-- 005's Root database (Jet stand-in: a SQLite file): only what the jobs use.

-- Firms (Col99 number, Col98 name, ColL); make.sh adds the firm it makes, the firm copy adds
-- the new one.
CREATE TABLE WaR01 (Col99 INT, Col98 TEXT, ColL INT);

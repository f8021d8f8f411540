-- The tables of db1.mdb. smdrDate compares and sorts as a date, as in Jet (the ADODB stand-in's
-- JETDATE collation). The starting passwords of INSTALLER and admin are named in the README.
CREATE TABLE SMDR (smdrDate TEXT COLLATE JETDATE, smdrExtension TEXT, smdrTrunk TEXT, smdrDial TEXT, smdrDuration REAL, smdrCode TEXT, smdrType TEXT);
CREATE TABLE Users (UserID TEXT PRIMARY KEY, Password TEXT, Level INTEGER);
CREATE TABLE Department (Department TEXT, Extension TEXT, Name TEXT);
INSERT INTO Users (UserID, Password, Level) VALUES ('INSTALLER', 'installer', 1);
INSERT INTO Users (UserID, Password, Level) VALUES ('admin', 'admin', 1);

-- The seed catalogue TRex_bd.sqlite (My.Resources.TRex_bd), written beside the host when missing:
-- the tables UC_Montaj and FormModul read and write, with no rows.
--   sqlite3 TRex_bd.sqlite < TRex_bd.sql
CREATE TABLE elements (id INTEGER PRIMARY KEY, fullName TEXT, gost TEXT, massa REAL, edinica TEXT, diam REAL, smallName TEXT, prim TEXT);
CREATE TABLE uname (id INTEGER PRIMARY KEY, name TEXT, pic BLOB);
-- Columns in the order of the node grid (grdStable); names are its column names without "colS".
CREATE TABLE uzel (name TEXT, X REAL, Y REAL, Z REAL, S REAL, A1 REAL, A2 REAL, layer TEXT, naimen TEXT, obozn TEXT, mass TEXT, izm TEXT, diam TEXT, tip TEXT, visibl TEXT, dlina TEXT, mirror TEXT, id INTEGER PRIMARY KEY, ind INTEGER);

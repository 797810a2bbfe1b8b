-- DATASQL: source of the table copy into DATA; record of the updates applied to this database
CREATE TABLE DB_Aenderungen (ID INTEGER PRIMARY KEY AUTOINCREMENT, Dateiname NVARCHAR(255), Zeit_angelegt DATETIME);

-- ADMINISTRATION: record of the structure and code-table updates applied to this database
CREATE TABLE DB_Aenderungen (ID INTEGER PRIMARY KEY AUTOINCREMENT, Dateiname NVARCHAR(255), Zeit_angelegt DATETIME);

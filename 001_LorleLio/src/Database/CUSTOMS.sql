-- CUSTOMS: protocol of the declarations sent to customs
CREATE TABLE Nachrichten (ID INTEGER PRIMARY KEY AUTOINCREMENT, IDAM NVARCHAR(34), Firmennummer NVARCHAR(5), PartnerNr NVARCHAR(3), Fehlercode INTEGER DEFAULT 0, Nachrichtenart INTEGER DEFAULT 0, Nachrichtenname NVARCHAR(255), Anmelder NVARCHAR(255), Zollstatus NVARCHAR(2), Datum DATETIME, Username NVARCHAR(50), Bezugsnummer NVARCHAR(35));

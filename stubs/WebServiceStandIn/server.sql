-- Schema of the web-service stand-in's own database (SQLite), made when server.db is new.
-- The server tables the code names, with the columns its SQL uses. No licence, no login user, no partner: these tables stay
-- empty, and the stand-in refuses every statement that would write them. The vendor's administration (customers,
-- prospects, contacts, receipts, queries) is data like any other; its few start rows are at the end.
CREATE TABLE ASP_USER (UserNr TEXT, Firmennummer TEXT, Lizenznummer TEXT, Username TEXT, Password TEXT, pw BLOB, Email TEXT, LastActivityDate DATETIME);
CREATE TABLE ASP_Anwender (ID TEXT, Firmennummer TEXT, UserNr TEXT, Username TEXT, Password TEXT, pw TEXT, UsernameFremd TEXT, UserPasswordFremd TEXT, PartnerNr TEXT, Email TEXT, Telefon TEXT, Firma_Name TEXT, Name TEXT, Vorname TEXT, Anrede TEXT, Zollnummer TEXT, MandantAES TEXT, UsernameAES TEXT, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_Lizenzen (ID TEXT, Lizenznummer TEXT, Firmennummer TEXT, PartnerNr TEXT, Gesperrt INTEGER, Grenzdatum DATETIME, Programmversion TEXT, Seriennummer TEXT, Aktivierungsdatum DATETIME, Schluesselwert TEXT, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_LizenzModule (ID TEXT, Firmennummer TEXT, Lizenznummer TEXT, Modulname TEXT, Grenzdatum DATETIME);
CREATE TABLE ASP_Lizenzwechsel (Firmennummer TEXT, Lizenznummer_vorher TEXT, Lizenznummer_nachher TEXT, Datum DATETIME);
CREATE TABLE GARANT (Firmennummer TEXT, Lizenznummer TEXT, Firmennummer_Neu TEXT, Gesperrt INTEGER, Grenzdatum DATETIME, VersionsDatum DATETIME);
CREATE TABLE GARANT_Programmmodule (Firmennummer TEXT, Lizenznummer TEXT, Modulname TEXT);
CREATE TABLE ASP_Firmen (ID TEXT, Firmennummer TEXT, PartnerNr TEXT, Kundennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, PLZ TEXT, Ort TEXT, Telefon TEXT, Telefax TEXT, EMail TEXT, [E-Mail1] TEXT, Internet TEXT, Kontostand REAL, PreismodellAES TEXT, RabattAES INTEGER, Wartungsvertrag INTEGER, Inaktiv INTEGER, Gesperrt INTEGER, Newsletter INTEGER, Version TEXT, Rechenzentrum TEXT, BIN TEXT, Zollnummer TEXT, AutoUpdate INTEGER, PartnerAES TEXT, CustomerAES TEXT, suser TEXT, ssgtk TEXT, slmte TEXT, ssgte TEXT, User_angelegt TEXT, User_geaendert TEXT, Zeit_Angelegt DATETIME, Zeit_geaendert DATETIME);
CREATE TABLE ASP_Interessent (ID TEXT, Firmennummer TEXT, PartnerNr TEXT, Kundennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, PLZ TEXT, Ort TEXT, Telefon TEXT, Telefax TEXT, EMail TEXT, [E-Mail1] TEXT, Internet TEXT, Kontostand REAL, PreismodellAES TEXT, RabattAES INTEGER, Wartungsvertrag INTEGER, Inaktiv INTEGER, Gesperrt INTEGER, Newsletter INTEGER, Version TEXT, Rechenzentrum TEXT, BIN TEXT, Zollnummer TEXT, AutoUpdate INTEGER, PartnerAES TEXT, CustomerAES TEXT, suser TEXT, ssgtk TEXT, slmte TEXT, ssgte TEXT, User_angelegt TEXT, User_geaendert TEXT, Zeit_Angelegt DATETIME, Zeit_geaendert DATETIME);
CREATE TABLE ASP_Personen (Personalnummer INTEGER, Anrede TEXT, Name TEXT, Vorname TEXT, TelefonNr TEXT, FaxNr TEXT, EMail TEXT, FANr TEXT, ID TEXT, Typ TEXT);
-- The server numbers the contacts: a new one comes with Personalnummer 0 (or none).
CREATE TRIGGER ASP_Personen_Nr AFTER INSERT ON ASP_Personen WHEN IFNULL(NEW.Personalnummer, 0) = 0 BEGIN UPDATE ASP_Personen SET Personalnummer = (SELECT IFNULL(MAX(Personalnummer), 0) + 1 FROM ASP_Personen) WHERE rowid = NEW.rowid; END;
CREATE TABLE ASP_LogIn (Lizenznummer TEXT, Firmennummer TEXT, Username TEXT, LogInTime DATETIME);
CREATE TABLE ASP_PARTNER (PartnerNr TEXT, Name TEXT, Connectionname TEXT, MailImpressum TEXT, Telefon TEXT, EMail TEXT, Logo BLOB);
-- Mail waiting to be sent: SendMailFromInfo and the program's own inserts queue it here.
CREATE TABLE ASP_MailService (ID TEXT PRIMARY KEY, PartnerNr TEXT, Firmennummer TEXT, PartnerAccount TEXT, MailAdresse TEXT, Name TEXT, Betreff TEXT, Text TEXT, Zeit_Angelegt DATETIME, Gesendet DATETIME);
CREATE TABLE ASP_MailServiceAnlagen (ID TEXT PRIMARY KEY, VerweisKopfID TEXT, ParentID TEXT, Sortierung INTEGER, Name TEXT, DateiInhalt BLOB, IDMain TEXT, Position INTEGER);
CREATE TABLE ASP_AES_TIA (ID TEXT, Vorgangsnummer INTEGER, Firmennummer TEXT, Username TEXT, MRN TEXT, Bezugsnummer TEXT, Zollstatus TEXT, EmpfaengerName TEXT, AnzahlPositionen INTEGER, Zeit_Angelegt DATETIME, ABD BLOB, Ausfuhrnachweis BLOB);
CREATE TABLE ASP_MessengerMessages (ID TEXT, UserID INTEGER, BodyID TEXT, Betreff TEXT, Typ INTEGER, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_MessengerMessagesPublished (ID INTEGER, ItemId TEXT, UserID INTEGER, Wichtigkeit INTEGER, Status INTEGER, Gelesen INTEGER, WannGelesen DATETIME, Zeitpunkt DATETIME);
CREATE TABLE ASP_MessengerBody (TextID TEXT, Text TEXT);
CREATE TABLE ASP_MessengerMessageType (TypID INTEGER, Beschreibung TEXT);
CREATE TABLE ASP_MessengerUserName (ID INTEGER, PartnerNr TEXT, Firmennummer TEXT, Username TEXT, Name TEXT, Vorname TEXT, UserTyp INTEGER);
CREATE TABLE ASP_MessengerUserType (ID INTEGER, Name TEXT);
CREATE TABLE ASP_MessengerGroups (Gruppennummer INTEGER, Name TEXT);
CREATE TABLE ASP_MessengerGroupMembers (GruppenID INTEGER, UserID INTEGER);
-- Administration: receipts (ASP_<Belegart> with ASP_<Belegart>Positionen), open items, contracts, price models, articles, queries.
CREATE TABLE ASP_Angebot (ID TEXT PRIMARY KEY, Nummer TEXT, Datum TEXT, PartnerNr TEXT, Kundennummer TEXT, Bestellnummer TEXT, Bestelldatum TEXT, Lieferdatum TEXT, Text TEXT, Firmennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, Plz TEXT, Ort TEXT, Anrede TEXT, Ansprechpartner TEXT, EMail TEXT, Dateiname TEXT, Status INTEGER, Betrag REAL, BetragBrutto REAL);
CREATE TABLE ASP_AngebotPositionen (ID TEXT PRIMARY KEY, IDMain TEXT, Position INTEGER, Modulnummer TEXT, Anzahl TEXT, Beschreibung TEXT, Einzelbetrag TEXT, Gesamtbetrag TEXT, Rabatt TEXT, Positionsbetrag TEXT, Bemerkung TEXT);
CREATE TABLE ASP_Rechnung (ID TEXT PRIMARY KEY, Nummer TEXT, Datum TEXT, PartnerNr TEXT, Kundennummer TEXT, Bestellnummer TEXT, Bestelldatum TEXT, Lieferdatum TEXT, Text TEXT, Firmennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, Plz TEXT, Ort TEXT, Anrede TEXT, Ansprechpartner TEXT, EMail TEXT, Dateiname TEXT, Status INTEGER, Betrag REAL, BetragBrutto REAL);
CREATE TABLE ASP_RechnungPositionen (ID TEXT PRIMARY KEY, IDMain TEXT, Position INTEGER, Modulnummer TEXT, Anzahl TEXT, Beschreibung TEXT, Einzelbetrag TEXT, Gesamtbetrag TEXT, Rabatt TEXT, Positionsbetrag TEXT, Bemerkung TEXT);
CREATE TABLE ASP_Brief (ID TEXT PRIMARY KEY, Nummer TEXT, Datum TEXT, PartnerNr TEXT, Kundennummer TEXT, Bestellnummer TEXT, Bestelldatum TEXT, Lieferdatum TEXT, Text TEXT, Firmennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, Plz TEXT, Ort TEXT, Anrede TEXT, Ansprechpartner TEXT, EMail TEXT, Dateiname TEXT, Status INTEGER, Betrag REAL, BetragBrutto REAL);
CREATE TABLE ASP_BriefPositionen (ID TEXT PRIMARY KEY, IDMain TEXT, Position INTEGER, Modulnummer TEXT, Anzahl TEXT, Beschreibung TEXT, Einzelbetrag TEXT, Gesamtbetrag TEXT, Rabatt TEXT, Positionsbetrag TEXT, Bemerkung TEXT);
CREATE TABLE ASP_ProformaRechnung (ID TEXT PRIMARY KEY, Nummer TEXT, Datum TEXT, PartnerNr TEXT, Kundennummer TEXT, Bestellnummer TEXT, Bestelldatum TEXT, Lieferdatum TEXT, Text TEXT, Firmennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, Plz TEXT, Ort TEXT, Anrede TEXT, Ansprechpartner TEXT, EMail TEXT, Dateiname TEXT, Status INTEGER, Betrag REAL, BetragBrutto REAL);
CREATE TABLE ASP_ProformaRechnungPositionen (ID TEXT PRIMARY KEY, IDMain TEXT, Position INTEGER, Modulnummer TEXT, Anzahl TEXT, Beschreibung TEXT, Einzelbetrag TEXT, Gesamtbetrag TEXT, Rabatt TEXT, Positionsbetrag TEXT, Bemerkung TEXT);
CREATE TABLE ASP_OffenePosten (ID TEXT PRIMARY KEY, RGNr TEXT, Firmennummer TEXT, Firma TEXT, Datum TEXT, BetragBrutto REAL, DatumErinnerung TEXT, DatumMahnung1 TEXT, DatumMahnung2 TEXT, DatumRA TEXT);
CREATE TABLE [ASP_Wartungsverträge] (Vertragsnummer TEXT, Firmennummer TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, PLZ TEXT, Ort TEXT, Beginn DATETIME, Lizenzen TEXT, [Monatsgebühr] REAL, Bemerkungen TEXT, Prozent REAL, Lizenzwert REAL);
CREATE TABLE ASP_Sendungsprotokoll (ID TEXT, Firmennummer TEXT, Username TEXT, Tabelle TEXT, Typ INTEGER, Meldung TEXT, Zeit_Angelegt DATETIME);
-- The errors the program reports (COMDB.Error_Send: the failed statement, its message, the time as German text).
CREATE TABLE ASP_ErrorMsg (Firmennummer TEXT, Username TEXT, SQL TEXT, Message TEXT, Zeit_Angelegt TEXT);
CREATE TABLE ASP_PreisModell (Modell TEXT, Bezeichnung TEXT, PreisMonat REAL, PreisPos1 REAL, PreisPosN REAL, PreisP50 REAL, PreisP100 REAL, PreisP500 REAL, PreisP500Plus REAL);
CREATE TABLE ASP_Artikel (Artikelnummer TEXT, Artikelcode TEXT, Artikelbezeichnung TEXT, Preis REAL);
CREATE TABLE ASP_Termine (ID INTEGER PRIMARY KEY, Jahr INTEGER, Monat INTEGER, Tag INTEGER, Beginn TEXT, Ende TEXT, PLZ TEXT, Firma TEXT);
CREATE TABLE ASP_SQLAbfragen ("Priorität" INTEGER, Beschreibung TEXT, SQLAbfrage TEXT);
CREATE TABLE ASP_Tabellen (ID INTEGER, Name TEXT, Beschreibung TEXT, ParentID INTEGER, ImageIndex INTEGER, DBHandle INTEGER, LocalHost INTEGER, GruppenKnoten INTEGER);
CREATE TABLE ASP_Verteiler (ID INTEGER, PartnerNr TEXT, Firmennummer TEXT, Firma TEXT, Anrede TEXT, Name TEXT, EMail TEXT, Telefon TEXT, Tabellenname TEXT, Status INTEGER, Markierung TEXT);
CREATE TABLE ASP_MailEingang (ID INTEGER, Status INTEGER, Art INTEGER, Markierung INTEGER, [Date] DATETIME, [To] TEXT, ToDisplayName TEXT, [From] TEXT, FromDisplayName TEXT, Cc TEXT, Subject TEXT, BodyPlainText TEXT, Firmennummer TEXT);
INSERT INTO ASP_PreisModell VALUES ('A', 'AES Standard', 10, 2, 1, 1.5, 1.2, 1, 0.8);
INSERT INTO ASP_Artikel VALUES ('100', 'TA60', 'Grundmodul 6.0', 200), ('101', 'AES', 'ATLAS Ausfuhr', 300), ('102', 'EUR1', 'Warenverkehrsbescheinigung EUR.1', 50);
INSERT INTO ASP_Firmen (Firmennummer, PartnerNr, Kundennummer, Firma, Strasse, PLZ, Ort, PreismodellAES, RabattAES, Newsletter, Version) VALUES
 ('01001', 'FVN', 'K1001', 'Muster Maschinenbau GmbH', 'Industriestr. 1', '12345', 'Musterstadt', 'A', 0, 1, '6.0'),
 ('01002', 'FVN', 'K1002', 'Beispiel Export AG', 'Hafenweg 2', '20000', 'Beispielhafen', 'A', 10, 0, '6.0');
INSERT INTO ASP_Personen (Anrede, Name, Vorname, TelefonNr, EMail, FANr) VALUES ('Herr', 'Muster', 'Max', '0123 4567', 'max.muster@example.com', '01001'), ('Frau', 'Beispiel', 'Erika', '0234 5678', 'erika.beispiel@example.com', '01002');
INSERT INTO ASP_Interessent (Firmennummer, PartnerNr, Firma, PLZ, Ort) VALUES ('01500', 'FVN', 'Interessent Handel KG', '30000', 'Probestadt');
INSERT INTO ASP_Termine (Jahr, Monat, Tag, Beginn, Ende, PLZ, Firma) VALUES (2009, 1, 15, '09:00', '10:30', '12345', 'Muster Maschinenbau GmbH');
INSERT INTO ASP_SQLAbfragen VALUES (1, 'Kunden nach Ort', 'SELECT Firmennummer, Firma, Ort FROM ASP_Firmen ORDER BY Ort'), (2, 'Offene Posten', 'SELECT * FROM ASP_OffenePosten');
INSERT INTO ASP_Tabellen VALUES (1, 'ADMIN', 'Verwaltung', -1, 380, 0, 0, 1), (2, 'ASP_Artikel', 'Artikel', 1, 41, 0, 0, 0), (3, 'ASP_PreisModell', 'Preismodelle', 1, 41, 0, 0, 0);
-- The declarations sent to the server (OEM_SendAMasXML): table glb_AMTblName (AES; AESDEMO and AESTEST for demo and test), head and XML,
-- the customs' answers (status, MRN, ABD and export proof as PDF) written by the server's own job; Anmelder as the customs job (WinCustoms) reads it.
CREATE TABLE AES (ID TEXT, PartnerNr TEXT, Mandantennummer TEXT, Firmennummer TEXT, Username TEXT, Vorgangsnummer INTEGER, Bezugsnummer TEXT, MRN TEXT, Zollstatus TEXT, Statustext TEXT, EmpfaengerName TEXT, AnmelderName TEXT, Anmelder TEXT, Positionen INTEGER, XML TEXT, Stornierungsart TEXT, Stornierungsgrund TEXT, Stornierungsdatum DATETIME, ABD BLOB, Ausfuhrnachweis BLOB, User_angelegt TEXT, Zeit_angelegt DATETIME, User_geaendert TEXT, Zeit_geaendert DATETIME);
CREATE TABLE AESDEMO AS SELECT * FROM AES WHERE 0;
CREATE TABLE AESTEST AS SELECT * FROM AES WHERE 0;
-- The current declarations on the server as the list reads them (table AM, Hauptmenü 2101): the sent ones of the three tables above.
CREATE VIEW AM AS SELECT ID, Firmennummer, Username, Vorgangsnummer, Bezugsnummer, MRN, Zollstatus, Statustext, NULL AS Empfaenger, EmpfaengerName, AnmelderName,
 Positionen, 0 AS [Anzahl Fehler], 0 AS PlausiStatus, NULL AS Checken, Zeit_angelegt, Zeit_geaendert FROM (SELECT * FROM AES UNION ALL SELECT * FROM AESDEMO UNION ALL SELECT * FROM AESTEST);
-- The messenger: the vendor's administration as its user, the text of the ATLAS activation (MessengerMessage.ATLAS_AKTIVIERUNG).
INSERT INTO ASP_MessengerUserName VALUES (1, 'SYRIRO', '00000', 'ADMIN', 'Verwaltung', '', 0);
INSERT INTO ASP_MessengerBody VALUES ('400', 'Ihr ATLAS-Zugang ist freigeschaltet.');
INSERT INTO ASP_MessengerMessageType VALUES (0, 'Nachricht');
-- The sanction lists on the server (the assistant checks its parties there when no local list database is beside the program):
-- the name index of the check (Compliance_SingleCheck) with one listed person of the sample lists (COMPLIANCE.sql).
CREATE TABLE Compliance_Versionen (ID INTEGER PRIMARY KEY AUTOINCREMENT, List_Code TEXT, Name TEXT, OffizielleVersionVom DATETIME);
CREATE TABLE Compliance_IndexName (Id INTEGER, List_Code TEXT, Entity_Id TEXT, WholeName TEXT, typ TEXT, form TEXT, WholeNameAscii TEXT, WholeNameNorm TEXT);
CREATE TABLE Compliance_IndexAddress (Id INTEGER, List_Code TEXT, Entity_Id TEXT, Street TEXT, ZipCode TEXT, City TEXT, Country TEXT, CountryIso2 TEXT, StreetAscii TEXT, StreetNorm TEXT, CityAscii TEXT, CityNorm TEXT);
CREATE TABLE Compliance_IndexWord (ID INTEGER PRIMARY KEY AUTOINCREMENT, List_Code TEXT, TabellenName TEXT, IndexInUrsprungstabelle INTEGER, Typ TEXT, Wort TEXT);
INSERT INTO Compliance_Versionen (List_Code,Name,OffizielleVersionVom) VALUES ('EU_CFSP','EU-Finanzsanktionsliste (Beispieldaten)','2024-01-15');
INSERT INTO Compliance_IndexName VALUES (1,'EU_CFSP','9001','BEISPIELOW, BORIS','P','A','BEISPIELOW, BORIS','BEISPIELOW, BORIS');
INSERT INTO Compliance_IndexAddress (Id,List_Code,Entity_Id,Street,ZipCode,City,Country,StreetAscii,StreetNorm,CityAscii,CityNorm) VALUES (1,'EU_CFSP','9001','MUSTERWEG 1','10101','FIKTIVGRAD','UTOPIEN','MUSTERWEG 1','MUSTERWEG 1','FIKTIVGRAD','FIKTIVGRAD');
INSERT INTO Compliance_IndexWord (List_Code,TabellenName,IndexInUrsprungstabelle,Typ,Wort) VALUES ('EU_CFSP','Compliance_IndexName',1,'P','BEISPIELOW'),('EU_CFSP','Compliance_IndexName',1,'P','BORIS');

-- Schema of the web-service stand-in's own database (SQLite), made when server.db is new.
-- The server tables the code names, with the columns its SQL uses. No licence, no customer, no user: these tables stay
-- empty, and the stand-in refuses every statement that would write them.
CREATE TABLE ASP_USER (UserNr TEXT, Firmennummer TEXT, Lizenznummer TEXT, Username TEXT, Password TEXT, pw BLOB, Email TEXT, LastActivityDate DATETIME);
CREATE TABLE ASP_Anwender (ID TEXT, Firmennummer TEXT, UserNr TEXT, Username TEXT, Password TEXT, PartnerNr TEXT, Email TEXT, Telefon TEXT, Firma_Name TEXT, Name TEXT, Vorname TEXT, Anrede TEXT, Zollnummer TEXT, MandantAES TEXT, UsernameAES TEXT, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_Lizenzen (ID TEXT, Lizenznummer TEXT, Firmennummer TEXT, PartnerNr TEXT, Gesperrt INTEGER, Grenzdatum DATETIME, Programmversion TEXT, Seriennummer TEXT, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_LizenzModule (ID TEXT, Firmennummer TEXT, Lizenznummer TEXT, Modulname TEXT, Grenzdatum DATETIME);
CREATE TABLE ASP_Lizenzwechsel (Firmennummer TEXT, Lizenznummer_vorher TEXT, Lizenznummer_nachher TEXT, Datum DATETIME);
CREATE TABLE GARANT (Firmennummer TEXT, Lizenznummer TEXT, Firmennummer_Neu TEXT, Gesperrt INTEGER, Grenzdatum DATETIME, VersionsDatum DATETIME);
CREATE TABLE GARANT_Programmmodule (Firmennummer TEXT, Lizenznummer TEXT, Modulname TEXT);
CREATE TABLE ASP_Firmen (ID TEXT, Firmennummer TEXT, PartnerNr TEXT, Firma TEXT, Zusatz TEXT, Strasse TEXT, Plz TEXT, Ort TEXT, Telefon TEXT, EMail TEXT, AutoUpdate INTEGER, PartnerAES TEXT, CustomerAES TEXT, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_Interessent (ID TEXT, Firmennummer TEXT, PartnerNr TEXT, Firma TEXT, Strasse TEXT, Plz TEXT, Ort TEXT, Telefon TEXT, EMail TEXT, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_Personen (ID TEXT, FANr TEXT, Anrede TEXT, Name TEXT, Vorname TEXT, EMail TEXT, Telefon TEXT);
CREATE TABLE ASP_LogIn (Lizenznummer TEXT, Firmennummer TEXT, Username TEXT, LogInTime DATETIME);
CREATE TABLE ASP_PARTNER (PartnerNr TEXT, Name TEXT, Connection TEXT, MailImpressum TEXT, Telefon TEXT, Logo BLOB);
-- Mail waiting to be sent: SendMailFromInfo and the program's own inserts queue it here.
CREATE TABLE ASP_MailService (ID TEXT PRIMARY KEY, PartnerNr TEXT, Firmennummer TEXT, PartnerAccount TEXT, MailAdresse TEXT, Name TEXT, Betreff TEXT, Text TEXT, Zeit_Angelegt DATETIME, Gesendet DATETIME);
CREATE TABLE ASP_MailServiceAnlagen (ID TEXT PRIMARY KEY, VerweisKopfID TEXT, ParentID TEXT, Sortierung INTEGER, Name TEXT, DateiInhalt BLOB);
CREATE TABLE ASP_AES_TIA (ID TEXT, Vorgangsnummer INTEGER, Firmennummer TEXT, Username TEXT, MRN TEXT, Bezugsnummer TEXT, Zollstatus TEXT, EmpfaengerName TEXT, AnzahlPositionen INTEGER, Zeit_Angelegt DATETIME, ABD BLOB, Ausfuhrnachweis BLOB);
CREATE TABLE ASP_MessengerMessages (ID TEXT, UserID INTEGER, BodyID TEXT, Betreff TEXT, Typ INTEGER, Zeit_Angelegt DATETIME);
CREATE TABLE ASP_MessengerMessagesPublished (ID TEXT, ItemId TEXT, UserID INTEGER, Wichtigkeit INTEGER, Status INTEGER, Gelesen INTEGER, WannGelesen DATETIME, Zeitpunkt DATETIME);
CREATE TABLE ASP_MessengerBody (TextID TEXT, Text TEXT);
CREATE TABLE ASP_MessengerMessageType (ID INTEGER, Name TEXT);
CREATE TABLE ASP_MessengerUserName (ID INTEGER, PartnerNr TEXT, Firmennummer TEXT, Username TEXT, Name TEXT, Vorname TEXT, UserTyp INTEGER);
CREATE TABLE ASP_MessengerUserType (ID INTEGER, Name TEXT);
CREATE TABLE ASP_MessengerGroups (Gruppennummer INTEGER, Name TEXT);
CREATE TABLE ASP_MessengerGroupMembers (GruppenID INTEGER, UserID INTEGER);

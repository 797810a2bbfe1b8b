-- COMPLIANCE: sanction lists (EU CFSP, US DPL, US SDN, GB CLT) and the name/word/address index the checks search
CREATE TABLE Compliance_Versionen (ID INTEGER PRIMARY KEY AUTOINCREMENT, List_Code NVARCHAR(10), Name NVARCHAR(255), OffizielleVersionVom DATETIME);
CREATE TABLE Compliance_IndexName (Id INTEGER, List_Code NVARCHAR(10), Entity_Id NVARCHAR(50), WholeName NVARCHAR(255), typ NVARCHAR(1), form NVARCHAR(10), WholeNameAscii NVARCHAR(255), WholeNameNorm NVARCHAR(255));
CREATE INDEX IndexNameListId ON Compliance_IndexName (List_Code, Id);
CREATE TABLE Compliance_IndexAddress (Id INTEGER, List_Code NVARCHAR(10), Entity_Id NVARCHAR(50), Street NVARCHAR(255), ZipCode NVARCHAR(20), City NVARCHAR(255), Country NVARCHAR(100), CountryIso2 NVARCHAR(2), StreetAscii NVARCHAR(255), StreetNorm NVARCHAR(255), CityAscii NVARCHAR(255), CityNorm NVARCHAR(255));
CREATE TABLE Compliance_IndexWord (ID INTEGER PRIMARY KEY AUTOINCREMENT, List_Code NVARCHAR(10), TabellenName NVARCHAR(40), IndexInUrsprungstabelle INTEGER, Typ NVARCHAR(1), Wort NVARCHAR(100));
CREATE INDEX IndexWordWort ON Compliance_IndexWord (Wort);
CREATE TABLE Compliance_SonderzeichenTabelle (code INTEGER, Sonderzeichen NVARCHAR(1), Zeichen NVARCHAR(4));
INSERT INTO Compliance_SonderzeichenTabelle (code,Sonderzeichen,Zeichen) VALUES (228,'ä','ae'),(246,'ö','oe'),(252,'ü','ue'),(196,'Ä','Ae'),(214,'Ö','Oe'),(220,'Ü','Ue'),(223,'ß','ss'),(233,'é','e'),(232,'è','e'),(225,'á','a'),(224,'à','a'),(231,'ç','c'),(241,'ñ','n');
CREATE TABLE ComplianceENTITY (ENTITY_ID NVARCHAR(50), List_Code NVARCHAR(10), ListCode NVARCHAR(10), Type NVARCHAR(1), Programme NVARCHAR(50), Remark NTEXT, Date DATETIME);
CREATE TABLE ComplianceNAME (ENTITY_ID NVARCHAR(50), List_Code NVARCHAR(10), LASTNAME NVARCHAR(255), FIRSTNAME NVARCHAR(255), MIDDLENAME NVARCHAR(255), WHOLENAME NVARCHAR(255));
CREATE TABLE ComplianceADDRESS (ENTITY_ID NVARCHAR(50), List_Code NVARCHAR(10), STREET NVARCHAR(255), ZIPCODE NVARCHAR(20), CITY NVARCHAR(255), COUNTRY NVARCHAR(100));
CREATE TABLE Compliance_DPL (ID INTEGER PRIMARY KEY AUTOINCREMENT, Name NVARCHAR(255), Street_Address NVARCHAR(255), City NVARCHAR(255), State NVARCHAR(50), Country NVARCHAR(100), Postal_Code NVARCHAR(20), Effective_Date NVARCHAR(20), Expiration_Date NVARCHAR(20), Action NVARCHAR(255), FR_Citation NVARCHAR(255));
CREATE TABLE Compliance_Sanctionsconlist ([Group ID] INTEGER, [Name 1] NVARCHAR(255), [Name 2] NVARCHAR(255), [Name 3] NVARCHAR(255), [Name 4] NVARCHAR(255), [Name 5] NVARCHAR(255), [Name 6] NVARCHAR(255), [Address 1] NVARCHAR(255), [Post/Zip Code] NVARCHAR(20), Country NVARCHAR(100), [Group Type] NVARCHAR(20), Regime NVARCHAR(255));

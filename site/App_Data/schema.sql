-- The admin pages' tables and a few seed rows; the site runs this on an empty database
CREATE TABLE TableRights (TableName TEXT PRIMARY KEY, CanAdd INTEGER NOT NULL, CanEdit INTEGER NOT NULL, CanDelete INTEGER NOT NULL);
INSERT INTO TableRights VALUES ('CompanyDictionary', 1, 1, 1), ('CompanyTerms', 1, 1, 1), ('CompanyTermsDictionary', 1, 1, 1), ('CurrencyDictionary', 1, 1, 1);

CREATE TABLE Company (CompanyID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO Company VALUES (1, 'North Star Travel'), (2, 'Blue Lagoon Tours');

CREATE TABLE Application (ApplicationID INTEGER PRIMARY KEY, Name TEXT NOT NULL);
INSERT INTO Application VALUES (1, 'Booking'), (2, 'Ticketing'), (3, 'Reporting');

CREATE TABLE CompanyDictionary (DictionaryID INTEGER PRIMARY KEY, CompanyID INTEGER, LanguageID INTEGER, Name TEXT, Address TEXT,
    UserID_Add INTEGER, Date_Add DATETIME, UserID_Edit INTEGER, Date_Edit DATETIME);
INSERT INTO CompanyDictionary VALUES (1, 1, 1, 'North Star Travel', '12 Harbour Road', 7, '2026-01-05 09:30:00', NULL, NULL),
    (2, 2, 1, 'Blue Lagoon Tours', '3 Beach Lane', 7, '2026-02-10 14:00:00', 8, '2026-03-01 08:15:00');

CREATE TABLE CompanyTerms (CompanyTermsID INTEGER PRIMARY KEY, CompanyID INTEGER NOT NULL, Name_Unused TEXT NOT NULL, ApplicationIDs TEXT NOT NULL);

CREATE TABLE CompanyTermsDictionary (DictionaryID INTEGER PRIMARY KEY, CompanyTermsID INTEGER NOT NULL, LanguageID INTEGER, Name TEXT);

CREATE TABLE CurrencyDictionary (DictionaryID INTEGER PRIMARY KEY, CurrencyID INTEGER, LanguageID INTEGER, Name TEXT,
    UserID_Add INTEGER, Date_Add DATETIME, UserID_Edit INTEGER, Date_Edit DATETIME);
INSERT INTO CurrencyDictionary VALUES (1, 1, 1, 'Euro', 7, '2026-01-05 09:30:00', NULL, NULL), (2, 2, 1, 'Dollar', 7, '2026-01-06 10:00:00', NULL, NULL),
    (3, 3, 1, 'Pound', 7, '2026-01-07 11:00:00', 8, '2026-02-01 12:00:00'), (4, 1, 2, 'Euro', 7, '2026-01-08 12:00:00', NULL, NULL);

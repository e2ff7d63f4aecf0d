-- The device database as shipped (new_caldero_db.sdf); the first start copies it to caldero_db.sdf.
-- Columns in the order the code reads them by position and inserts them without a column list.
CREATE TABLE Distributor (
  UUID TEXT NOT NULL DEFAULT '', CurrentCustomerID INTEGER NOT NULL DEFAULT 0, CurrentProfileID INTEGER NOT NULL DEFAULT 0,
  DistributorID TEXT, Name TEXT, MarketID TEXT, LanguageID TEXT, GWP TEXT, Email TEXT, Phone TEXT,
  DisplayID TEXT, DisplayGWP TEXT, DisplayEmail TEXT, DisplayPhone TEXT,
  RecordStatus TEXT, LastUpdate DATETIME, SyncStatus TEXT, SyncRetry INTEGER,
  NotUsed1 TEXT, NotUsed2 TEXT, NotUsed3 TEXT, NotUsed4 TEXT, NotUsed5 TEXT);
INSERT INTO Distributor VALUES ('', 0, 0, '', '', '32', 'en', '', '', '', 'Y', 'Y', 'Y', 'Y',
  'New', '1/1/2006 12:00:00 AM', 'NotReady', 0, '', '', '', '', '');

CREATE TABLE Customer (
  ID INTEGER PRIMARY KEY, Name TEXT, Gender TEXT, Phone TEXT, Email TEXT, FaceSide TEXT,
  DistributorID TEXT, PostalCode TEXT, Ranking TEXT,
  RecordStatus TEXT, LastUpdate DATETIME, SyncStatus TEXT, SyncRetry INTEGER,
  NotUsed1 TEXT, NotUsed2 TEXT, NotUsed3 TEXT, NotUsed4 TEXT, NotUsed5 TEXT);

CREATE TABLE Profile (
  ProfileID INTEGER PRIMARY KEY, CustomerID INTEGER, CreateDateTime DATETIME,
  WearMakeUp TEXT, Breakout TEXT, CurrBreakout TEXT, Acne TEXT, DescBreakOut TEXT,
  scoreDiscoloration1 INTEGER, scoreDiscoloration2 INTEGER, scoreDiscoloration3 INTEGER,
  scoreWrinkles INTEGER, scoreTexture INTEGER, scorePores INTEGER,
  scoreFinalDiscoloration INTEGER, scoreFinalWrinkles INTEGER, scoreFinalTexture INTEGER, scoreFinalPores INTEGER,
  scoreTotal INTEGER,
  RecommendedSystem TEXT, AdditionalSystem1 TEXT, AdditionalSystem2 TEXT, AdditionalSystem3 TEXT,
  RecommendationScreen TEXT, PlaceOrderItem TEXT, ADPOrder TEXT, RecordStatus TEXT,
  LastUpdate DATETIME, SyncStatus TEXT, SyncRetry INTEGER,
  NotUsed1 TEXT, NotUsed2 TEXT, NotUsed3 TEXT, NotUsed4 TEXT, NotUsed5 TEXT);

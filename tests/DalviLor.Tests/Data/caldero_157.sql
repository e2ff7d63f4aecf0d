-- A device database of version 1.57, as the migration to 2.00 reads it (columns by name).
CREATE TABLE SystemStatus (CustomerID INTEGER, ProfileID INTEGER);
INSERT INTO SystemStatus VALUES (3, 14);
CREATE TABLE Distributor (GUID TEXT, ID TEXT, Name TEXT, MarketID TEXT, LanguageID TEXT, GWP TEXT, Email TEXT, Phone TEXT,
  DisplayID TEXT, DisplayGWP TEXT, DisplayEmail TEXT, DisplayPhone TEXT, RecordStatus TEXT,
  NotUsed1 TEXT, NotUsed2 TEXT, NotUsed3 TEXT, NotUsed4 TEXT, NotUsed5 TEXT);
INSERT INTO Distributor VALUES ('old-guid', 'D-157', 'Old Distributor', '32', 'en', 'G1', 'old@example.org', '555-0100',
  'Y', 'Y', 'N', 'Y', 'Completed', '', '', '', '', '');
CREATE TABLE Customer (ID INTEGER, Name TEXT, Gender TEXT, Phone TEXT, Email TEXT, FaceSide TEXT, DistributorID TEXT,
  PostalCode TEXT, Ranking TEXT, RecordStatus TEXT, ADPCustomerNumber TEXT, ADPUsername TEXT, ADPPassword TEXT,
  NotUsed1 TEXT, NotUsed2 TEXT, NotUsed3 TEXT, NotUsed4 TEXT, NotUsed5 TEXT);
INSERT INTO Customer VALUES
 (1, 'New One', 'F', '555-0001', 'a@example.org', 'L', 'D-157', '1000', '', 'New', '', '', '', '', '', '', '', ''),
 (2, 'Completed Two', 'M', '555-0002', 'b@example.org', 'R', 'D-157', '2000', '', 'Completed', '', '', '', '', '', '', '', ''),
 (3, 'Inactive Three', 'F', '555-0003', 'c@example.org', 'L', 'D-157', '3000', '', 'Inactive', '', '', '', '', '', '', '', '');
CREATE TABLE Profile (ID INTEGER, CustomerID INTEGER, CreateDateTime DATETIME, WearMakeUp TEXT, NotUsed1 TEXT, NotUsed2 TEXT,
  NotUsed3 TEXT, DescBreakOut TEXT, scoreDiscoloration1 INTEGER, scoreDiscoloration2 INTEGER, scoreDiscoloration3 INTEGER,
  scoreLinesWrinkles INTEGER, scoreTexture INTEGER, scorePores1 INTEGER, scoreTotalDiscoloration INTEGER,
  scoreTotalLinesWrinkles INTEGER, scoreTotalTexture INTEGER, scoreTotalPores INTEGER, scoreTotal INTEGER,
  RecommendedSystem TEXT, AdditionalSystem1 TEXT, AdditionalSystem2 TEXT, NotUsed4 TEXT, NotUsed5 TEXT,
  PlaceOrderItem TEXT, ADPOrder TEXT, RecordStatus TEXT);
INSERT INTO Profile VALUES
 (10, 2, '2005-06-01 10:00:00', 'Y', 'b1', 'b2', 'acne', 'desc', 500, 600, 700, 400, 0, 300, 650, 400, 0, 300, 450, 'Pores', 'Texture', '', 'Texture', 'screen', '', 'N', 'New'),
 (11, 2, '2005-07-01 14:05:09', 'N', '', '', '', '', 500, 600, 700, 400, 0, 300, 650, 400, 0, 300, 450, 'Pores', '', '', '', '', '', 'N', 'Completed'),
 (12, 2, '2005-08-01 09:00:00', 'N', '', '', '', '', 500, 600, 700, 400, 0, 300, 650, 400, 0, 300, 450, 'Pores', '', '', '', '', '', 'N', 'Inactive'),
 (13, 2, '2005-09-01 09:00:00', 'N', '', '', '', '', 500, 600, 700, 400, 0, 300, 650, 400, 0, 300, 450, 'Pores', '', '', '', '', '', 'N', 'NoGraphic'),
 (14, 2, '2005-10-01 09:00:00', 'N', '', '', '', '', 500, 600, 700, 400, 0, 300, 650, 400, 0, 300, 450, 'Pores', '', '', '', '', '', 'N', 'COMPLETEDInactive');

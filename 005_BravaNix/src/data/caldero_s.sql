-- The desktop's second database caldero_s.mdb (an SQLite file here): the market names that the
-- report prints for the distributor's MarketID (frmMain.DataUpload.vb and frmPrint.vb GetMarketDesc).
CREATE TABLE Country (
  CountryKey VARCHAR(10) NOT NULL PRIMARY KEY,
  CountryName VARCHAR(50) NOT NULL);

INSERT INTO Country VALUES ('05', 'Canada'), ('32', 'United States'), ('41', 'Mexico');

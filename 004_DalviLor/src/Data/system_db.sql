-- The device's read-only system database (system_db.sdf): texts by key and language, products,
-- the market weighting of the four scores, and the market names.
CREATE TABLE MultiLanguage (ID TEXT PRIMARY KEY, description TEXT);
INSERT INTO MultiLanguage VALUES
 -- main window
 ('0201en', 'Distributor'), ('0202en', 'Customer'), ('0203en', 'Distributor ID'), ('0204en', 'Name'),
 ('0205en', 'Market'), ('0206en', 'Language'), ('0207en', 'GWP'), ('0208en', 'E-mail'),
 ('0209en', 'Phone'), ('0210en', 'Show on report'), ('0211en', 'Save'), ('0212en', 'Device ID'),
 ('0213en', 'Customer ID'), ('0214en', 'Gender'), ('0215en', 'Face side'), ('0216en', 'Postal code'),
 ('0217en', 'New'), ('0218en', 'Load'), ('0219en', 'Photo taken'), ('0220en', 'No photo'),
 ('0221en', 'Phone number may hold digits, space, + - ( ) and x only.'), ('0222en', 'Saved'),
 ('0223en', 'No customer with this ID.'),
 -- skin profile tab
 ('0301en', 'Profile'), ('0304en', 'Capture'), ('0305en', 'Analyse'), ('0306en', 'Print'),
 ('0307en', 'Print list'), ('0308en', 'Help'), ('0309en', 'Full screen'), ('0310en', 'Profiles remaining'),
 ('0311en', 'Profile ID'), ('0312en', 'Recommended system'), ('0313en', 'Total'),
 ('0314en', 'Load or add a customer and a profile first.'), ('0315en', 'Wears make-up'),
 -- report
 ('0025en', 'Customer'), ('0134en', 'Market'), ('0139en', 'Yes'), ('0140en', 'No'),
 ('0141en', 'Left'), ('0142en', 'Right'), ('0145en', 'Discoloration'), ('0146en', 'Lines and wrinkles'),
 ('0147en', 'Texture'), ('0148en', 'Pores'), ('0150en', 'Notes'), ('0151en', 'Distributor and customer'),
 ('0152en', 'Name'), ('0153en', 'Distributor ID'), ('0154en', 'GWP'), ('0155en', 'E-mail'),
 ('0156en', 'Phone'), ('0165en', 'Profile date');

CREATE TABLE Product (ProductKey TEXT PRIMARY KEY, Name TEXT, Description TEXT);
INSERT INTO Product VALUES
 ('Discolorationen', 'Discoloration system', 'Evens out skin tone.'),
 ('LinesWrinklesen', 'Lines and wrinkles system', 'Smooths lines and wrinkles.'),
 ('Textureen', 'Texture system', 'Refines skin texture.'),
 ('Poresen', 'Pores system', 'Minimises the look of pores.');

CREATE TABLE Weighting (CountryID TEXT PRIMARY KEY, Discoloration TEXT, LinesWrinkles TEXT, Texture TEXT, Pores TEXT);
INSERT INTO Weighting VALUES ('32', '0.25', '0.25', '0.25', '0.25');

CREATE TABLE market (country_id TEXT, language TEXT, description TEXT);
INSERT INTO market VALUES ('32', 'en', 'Market 32');


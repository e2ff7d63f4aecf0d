-- The desktop database caldero.mdb (a Jet file in the original; an SQLite file here, which the
-- OleDb stand-in opens). Tables Distributor, Customer and Profile hold what the sync brings from
-- the device; MergeTable the customer merges still to send to the device; LanguageType and
-- Language the screen texts read by General.GetLanguage.
-- The sync inserts rows without a column list, so the column order below follows its value
-- lists (frmMain.SyncDistributor.vb InsertDistributorRecordIntoDesktop, frmMain.SyncCustomer.vb InsertCustomerIntoDesktop,
-- frmMain.SyncProfile.vb InsertProfileIntoDesktop).
-- Declared types pick the .NET types Mono.Data.Sqlite returns: TEXT/MEMO -> String,
-- INT -> Int32 (a Jet Long Integer), DATETIME -> DateTime (dates are stored as ISO text).

CREATE TABLE Distributor (
  UUID VARCHAR(50) NOT NULL PRIMARY KEY,
  CurrentCustomerID INT DEFAULT 0,
  CurrentProfileID INT DEFAULT 0,
  DistributorID VARCHAR(50) DEFAULT '',
  Name VARCHAR(50) DEFAULT '',
  MarketID VARCHAR(50) DEFAULT '',
  LanguageID VARCHAR(50) DEFAULT '',
  GWP VARCHAR(50) DEFAULT '',
  Email VARCHAR(50) DEFAULT '',
  Phone VARCHAR(50) DEFAULT '',
  DisplayID VARCHAR(50) DEFAULT '',
  DisplayGWP VARCHAR(50) DEFAULT '',
  DisplayEmail VARCHAR(50) DEFAULT '',
  DisplayPhone VARCHAR(50) DEFAULT '',
  RecordStatus VARCHAR(50) DEFAULT '',
  LastUpdate DATETIME,
  SyncStatus VARCHAR(50) DEFAULT '',
  SyncRetry INT DEFAULT 0,
  DateOfLastSync DATETIME,
  DateOfLastUpload DATETIME,
  NotUsed1 VARCHAR(50) DEFAULT '', NotUsed2 VARCHAR(50) DEFAULT '', NotUsed3 VARCHAR(50) DEFAULT '',
  NotUsed4 VARCHAR(50) DEFAULT '', NotUsed5 VARCHAR(50) DEFAULT '');

CREATE TABLE Customer (
  UUID VARCHAR(50) NOT NULL,
  ID INT NOT NULL,
  Name VARCHAR(50) DEFAULT '',
  Gender VARCHAR(50) DEFAULT '',
  Phone VARCHAR(50) DEFAULT '',
  Email VARCHAR(50) DEFAULT '',
  FaceSide VARCHAR(50) DEFAULT '',
  DistributorID VARCHAR(50) DEFAULT '',
  PostalCode VARCHAR(50) DEFAULT '',
  Ranking VARCHAR(50) DEFAULT '',
  RecordStatus VARCHAR(50) DEFAULT '',
  LastUpdate DATETIME,
  SyncStatus VARCHAR(50) DEFAULT '',
  SyncRetry INT DEFAULT 0,
  NotUsed1 VARCHAR(50) DEFAULT '', NotUsed2 VARCHAR(50) DEFAULT '', NotUsed3 VARCHAR(50) DEFAULT '',
  NotUsed4 VARCHAR(50) DEFAULT '', NotUsed5 VARCHAR(50) DEFAULT '',
  PRIMARY KEY (UUID, ID));

-- After ADPOrder the sync inserts '' (PrintNotes), 'NewRecord' (PrintStatus: new from the last
-- sync), 'N' (UploadStatus: not uploaded), '' (TabletSyncComputerName), 'Completed'
-- (RecordStatus), LastUpdate, 'Normal' (SyncStatus) and '0' (SyncRetry), as the rest of the
-- code reads these columns.
CREATE TABLE Profile (
  UUID VARCHAR(50) NOT NULL,
  ProfileID INT NOT NULL,
  CustomerID INT NOT NULL,
  CreateDateTime DATETIME,
  WearMakeUp VARCHAR(50) DEFAULT '',
  Breakout VARCHAR(50) DEFAULT '',
  CurrBreakout VARCHAR(50) DEFAULT '',
  Acne VARCHAR(50) DEFAULT '',
  DescBreakOut VARCHAR(50) DEFAULT '',
  scoreDiscoloration1 INT DEFAULT 0,
  scoreDiscoloration2 INT DEFAULT 0,
  scoreDiscoloration3 INT DEFAULT 0,
  scoreWrinkles INT DEFAULT 0,
  scoreTexture INT DEFAULT 0,
  scorePores INT DEFAULT 0,
  scoreFinalDiscoloration INT DEFAULT 0,
  scoreFinalWrinkles INT DEFAULT 0,
  scoreFinalTexture INT DEFAULT 0,
  scoreFinalPores INT DEFAULT 0,
  scoreTotal INT DEFAULT 0,
  RecommendedSystem VARCHAR(50) DEFAULT '',
  AdditionalSystem1 VARCHAR(50) DEFAULT '',
  AdditionalSystem2 VARCHAR(50) DEFAULT '',
  AdditionalSystem3 VARCHAR(50) DEFAULT '',
  RecommendationScreen VARCHAR(50) DEFAULT '',
  PlaceOrderItem VARCHAR(50) DEFAULT '',
  ADPOrder VARCHAR(50) DEFAULT '',
  PrintNotes MEMO DEFAULT '',
  PrintStatus VARCHAR(50) DEFAULT '',
  UploadStatus VARCHAR(50) DEFAULT '',
  TabletSyncComputerName VARCHAR(50) DEFAULT '',
  RecordStatus VARCHAR(50) DEFAULT '',
  LastUpdate DATETIME,
  SyncStatus VARCHAR(50) DEFAULT '',
  SyncRetry INT DEFAULT 0,
  NotUsed1 VARCHAR(50) DEFAULT '', NotUsed2 VARCHAR(50) DEFAULT '', NotUsed3 VARCHAR(50) DEFAULT '',
  NotUsed4 VARCHAR(50) DEFAULT '', NotUsed5 VARCHAR(50) DEFAULT '',
  PRIMARY KEY (UUID, ProfileID));

CREATE TABLE MergeTable (
  UUID VARCHAR(50) NOT NULL,
  MergeOrder INT NOT NULL,
  MergedCustomer INT NOT NULL,
  DeletedCustomer INT NOT NULL);

CREATE TABLE LanguageType (
  language_key VARCHAR(10) NOT NULL PRIMARY KEY,
  for_desc VARCHAR(50) NOT NULL);

CREATE TABLE Language (
  language_key VARCHAR(10) NOT NULL,
  message_id VARCHAR(10) NOT NULL,
  description MEMO NOT NULL,
  PRIMARY KEY (language_key, message_id));

-- One device (distributor) with a few customers and profiles, so that the screens have
-- something to show before the first sync.
INSERT INTO Distributor VALUES ('A1B2C3D4-0000-4000-8000-000000000001', 3, 5, 'D-1001', 'Sample Distributor',
  '32', 'en', 'GWP-1001', 'distributor@example.com', '555-0100', 'Y', 'Y', 'Y', 'Y',
  'Completed', '2026-11-30 10:00:00', 'Normal', 0, '2026-11-30 10:00:00', '2026-11-20 09:00:00', '', '', '', '', '');

INSERT INTO Customer VALUES
 ('A1B2C3D4-0000-4000-8000-000000000001', 1, 'Alice Brown', 'F', '555-0111', 'alice@example.com', 'L', 'D-1001', '10001', '4',
  'Completed', '2026-11-30 10:00:00', 'Normal', 0, '', '', '', '', ''),
 ('A1B2C3D4-0000-4000-8000-000000000001', 2, 'Carol Davis', 'F', '555-0122', 'carol@example.com', 'R', 'D-1001', '10002', '2',
  'Completed', '2026-11-30 10:00:00', 'Normal', 0, '', '', '', '', ''),
 ('A1B2C3D4-0000-4000-8000-000000000001', 3, 'Erin Foster', 'F', '555-0133', '@', 'L', 'D-1001', '10003', '5',
  'Completed', '2026-11-30 10:00:00', 'Normal', 0, '', '', '', '', '');

INSERT INTO Profile VALUES
 ('A1B2C3D4-0000-4000-8000-000000000001', 1, 1, '2026-03-10 14:20:00', 'Y', 'N', 'N', 'N', '',
  62, 58, 66, 55, 70, 64, 62, 55, 70, 64, 63, '101', '045', '', '', '', '101', 'Y',
  'Uses sunscreen daily.', 'Y', 'Y', '', 'Completed', '2026-03-10 14:20:00', 'Normal', 0, '', '', '', '', ''),
 ('A1B2C3D4-0000-4000-8000-000000000001', 2, 1, '2026-09-02 11:05:00', 'N', 'N', 'N', 'N', '',
  68, 61, 70, 59, 72, 66, 66, 59, 72, 66, 66, '101', '', '', '', '', 'N', 'N',
  '---', 'N', 'N', '', 'Completed', '2026-09-02 11:05:00', 'Normal', 0, '', '', '', '', ''),
 ('A1B2C3D4-0000-4000-8000-000000000001', 3, 1, '2026-11-28 16:40:00', 'Y', 'N', 'N', 'N', '',
  71, 65, 73, 63, 75, 69, 70, 63, 75, 69, 69, '102', '', '', '', '', '102', 'N',
  '', 'NewRecord', 'N', '', 'Completed', '2026-11-28 16:40:00', 'Normal', 0, '', '', '', '', ''),
 ('A1B2C3D4-0000-4000-8000-000000000001', 4, 2, '2026-06-15 09:30:00', 'N', 'N', 'N', 'N', '',
  55, 52, 57, 60, 58, 61, 55, 60, 58, 61, 58, '106', '047', '', '', '', '106', 'Y',
  '', 'Y', 'Y', '', 'Completed', '2026-06-15 09:30:00', 'Normal', 0, '', '', '', '', ''),
 ('A1B2C3D4-0000-4000-8000-000000000001', 5, 3, '2026-11-29 13:15:00', 'Y', 'N', 'N', 'N', '',
  74, 70, 76, 68, 71, 72, 73, 68, 71, 72, 71, '101', '', '', '', '', '', 'N',
  '', 'NewRecord', 'N', '', 'Completed', '2026-11-29 13:15:00', 'Normal', 0, '', '', '', '', '');

INSERT INTO LanguageType VALUES ('en', 'English'), ('es', 'Español');

-- English texts by message code; the placeholders in brackets are replaced by the code.
INSERT INTO Language VALUES
 -- tabs and Home
 ('en', '0001', 'Home'), ('en', '0002', 'My Profiles'), ('en', '0003', 'Help'), ('en', '0004', 'Advanced'),
 ('en', '0005', 'Welcome. Last synchronized on (LastSyncedDate)'),
 ('en', '0006', 'Step 1: Synchronize'), ('en', '0007', 'Step 2: Print'), ('en', '0008', 'Step 3: Upload'),
 ('en', '0009', 'Profiler Connection Status'), ('en', '0010', 'Print New Profiles'), ('en', '0011', 'Upload Profiles'),
 ('en', '0013', '(NumOfNotUploaded) profiles have not been uploaded yet.'),
 ('en', '0014', '(NumOfNotPrinted) profiles have not been printed yet.'),
 ('en', '0015', 'Last synchronized on (DateOfLastSync).'),
 -- My Profiles
 ('en', '0021', 'Profiles sorted by (FieldName), from (start) to (end)'),
 ('en', '0022', 'SEARCH:'), ('en', '0023', 'Sort Profiles by:'),
 ('en', '0024', 'Name'), ('en', '0025', 'Phone'), ('en', '0026', 'Profile Date'), ('en', '0027', '# Profiles'), ('en', '0028', 'Rating'),
 ('en', '0033', 'Show Profiles'), ('en', '0034', 'From:'), ('en', '0035', 'To:'),
 ('en', '0050', 'Show All Profiles'), ('en', '0051', 'Profile:'),
 ('en', '0058', 'Discoloration'), ('en', '0059', 'Lines and Wrinkles'), ('en', '0060', 'Texture'), ('en', '0062', 'Pores'),
 ('en', '0066', 'This customer has no profile.'),
 ('en', '0067', 'No customer matches your search.'),
 ('en', '0068', 'Please select a customer with a profile to print a report.'),
 ('en', '0069', 'None of the selected customers has a profile to print.'),
 ('en', '0071', 'Your e-mail program opens next. Please attach the file (fileName) to the e-mail.'),
 ('en', '0072', 'Please select a customer to e-mail a report.'),
 ('en', '0073', 'None of the selected customers has a profile to e-mail.'),
 ('en', '0074', 'Please select a customer or a profile to delete.'),
 ('en', '0075', 'Please select two or more customers to merge.'),
 ('en', '0126', 'Reports:'), ('en', '0127', 'Detail View'), ('en', '0128', 'List View'), ('en', '0129', 'Back to the list'),
 ('en', '0130', 'Print'), ('en', '0132', 'Delete'), ('en', '0133', 'Edit'), ('en', '0134', 'Merge'),
 ('en', '0135', 'Customer List'), ('en', '0136', 'Total Profiles per Month'), ('en', '0137', 'Follow-up Profiles'),
 ('en', '0138', 'Orders per Month'), ('en', '0139', 'ADP Orders'), ('en', '0141', 'Conversion Rate'),
 ('en', '0142', 'My Notes'), ('en', '0143', 'Score Summary'), ('en', '0144', 'E-mail'),
 ('en', '0203', 'Save as file'),
 ('en', '0204', 'Please select a customer to save a report.'),
 ('en', '0205', 'None of the selected customers has a profile to save.'),
 -- print
 ('en', '0037', 'What would you like to print?'), ('en', '0038', 'Profiles from the most recent Sync.'),
 ('en', '0039', 'Profiles that have never been printed.'), ('en', '0040', 'Print'), ('en', '0041', 'Cancel'),
 ('en', '0099', 'There are no profiles to print.'),
 ('en', '0100', 'The report has been sent to the printer.'),
 ('en', '0193', 'A font needed for the report is not installed.'),
 -- sync state
 ('en', '0053', 'Ready'), ('en', '0054', 'The Profiler is answering...'), ('en', '0055', 'Waiting for the Profiler...'),
 ('en', '0056', 'No Profiler is connected.'), ('en', '0202', 'Synchronizing...'),
 -- upload
 ('en', '0090', 'Connecting to the server...'), ('en', '0091', 'The connection to the server failed.'),
 ('en', '0092', 'The server could not be reached. Please try again later.'),
 ('en', '0093', 'No internet connection was found. Please connect to the internet and try again.'),
 ('en', '0094', 'Connected to the server.'), ('en', '0095', 'Uploading... (Count) sent'),
 ('en', '0096', 'Upload complete.'), ('en', '0097', 'XXX customer files were uploaded.'),
 ('en', '0098', 'There are no new profiles to upload.'),
 -- Help
 ('en', '0101', 'Frequently Asked Questions'), ('en', '0102', 'Desktop Help'), ('en', '0103', 'Profiler Help'),
 ('en', '0104', 'Manuals'), ('en', '0105', 'Contact Us'),
 ('en', '0106', 'CaldeRo User Manual'), ('en', '0107', 'Pocket PC User Manual'),
 ('en', '0108', 'The manual file was not found.'),
 -- Advanced
 ('en', '0110', 'Check for software updates'), ('en', '0111', 'Install CaldeRo on the Profiler'),
 ('en', '0112', 'Software update'), ('en', '0113', 'Language'),
 ('en', '0114', 'Please synchronize with the Profiler before updating the software.'),
 ('en', '0115', 'Connecting to the update server...'), ('en', '0116', 'Downloading '),
 ('en', '0117', 'Checking for updates...'),
 ('en', '0118', 'The update server could not be reached. Please try again later.'),
 ('en', '0119', 'Update check complete.'), ('en', '0120', 'A new desktop version is available. Downloading...'),
 ('en', '0121', 'The update could not be downloaded. Please try again later.'),
 ('en', '0122', 'A new Profiler version is available. Downloading...'),
 ('en', '0123', 'The Profiler installer will now start.'),
 ('en', '0124', 'The desktop installer will now start. CaldeRo Desktop will close.'),
 ('en', '0125', 'Your software is up to date.'),
 ('en', '0149', 'Apply'),
 ('en', '0164', 'Install CaldeRo (advanced)'),
 ('en', '0165', 'Please connect the Profiler before you continue. Install now?'),
 ('en', '0167', 'No Profiler is connected. Please connect it and try again.'),
 ('en', '0194', 'Send the log file to support'),
 ('en', '0195', 'The log file has been sent.'), ('en', '0196', 'The log file could not be sent.'),
 ('en', '0197', 'Automatic update reminder'), ('en', '0198', 'Automatic upload reminder'),
 ('en', '0199', 'On'), ('en', '0200', 'Off'),
 ('en', '0201', 'Install Optimizer on the Profiler'),
 -- report
 ('en', '0150', 'ADP Points'), ('en', '0151', 'Discoloration Percentile'), ('en', '0152', 'Lines and Wrinkles Percentile'),
 ('en', '0153', 'Pores Percentile'), ('en', '0154', 'Distributor Information'), ('en', '0155', 'Distributor Name'),
 ('en', '0156', 'Distributor ID'), ('en', '0157', 'GWP Number'), ('en', '0158', 'Email'), ('en', '0159', 'Phone'),
 ('en', '0160', 'Skin Analysis Date'), ('en', '0161', 'Skin Analysis Results'), ('en', '0162', 'Profile Information'),
 ('en', '0163', 'Analyst Notes'),
 -- charts
 ('en', '0168', 'Jan'), ('en', '0169', 'Feb'), ('en', '0170', 'Mar'), ('en', '0171', 'Apr'), ('en', '0172', 'May'),
 ('en', '0173', 'Jun'), ('en', '0174', 'Jul'), ('en', '0175', 'Aug'), ('en', '0176', 'Sep'), ('en', '0177', 'Oct'),
 ('en', '0178', 'Nov'), ('en', '0179', 'Dec'),
 ('en', '0180', 'Profiles'), ('en', '0181', 'Follow-up'), ('en', '0182', 'One profile'), ('en', '0183', 'Two or more profiles'),
 ('en', '0184', 'All orders'), ('en', '0185', 'Automatic reorder'), ('en', '0186', 'Unit order'),
 ('en', '0187', 'Ordered profiles'), ('en', '0188', 'Automatic reorder'), ('en', '0189', 'Unit order'),
 ('en', '0190', 'Conversion'), ('en', '0191', 'Ordered'), ('en', '0192', 'Not ordered');

-- Spanish: the screen texts; the messages, report and chart texts are the English ones.
INSERT INTO Language VALUES
 ('es', '0001', 'Inicio'), ('es', '0002', 'Mis perfiles'), ('es', '0003', 'Ayuda'), ('es', '0004', 'Avanzado'),
 ('es', '0005', 'Bienvenido. Última sincronización: (LastSyncedDate)'),
 ('es', '0006', 'Paso 1: Sincronizar'), ('es', '0007', 'Paso 2: Imprimir'), ('es', '0008', 'Paso 3: Enviar'),
 ('es', '0009', 'Estado de la conexión'), ('es', '0010', 'Imprimir perfiles nuevos'), ('es', '0011', 'Enviar perfiles'),
 ('es', '0013', '(NumOfNotUploaded) perfiles aún no se han enviado.'),
 ('es', '0014', '(NumOfNotPrinted) perfiles aún no se han impreso.'),
 ('es', '0015', 'Última sincronización: (DateOfLastSync).'),
 ('es', '0021', 'Perfiles ordenados por (FieldName), de (start) a (end)'),
 ('es', '0022', 'BUSCAR:'), ('es', '0023', 'Ordenar por:'),
 ('es', '0024', 'Nombre'), ('es', '0025', 'Teléfono'), ('es', '0026', 'Fecha del perfil'), ('es', '0027', 'N.º de perfiles'),
 ('es', '0028', 'Valoración'),
 ('es', '0033', 'Mostrar perfiles'), ('es', '0034', 'Desde:'), ('es', '0035', 'Hasta:'),
 ('es', '0050', 'Mostrar todos'), ('es', '0051', 'Perfil:'),
 ('es', '0058', 'Manchas'), ('es', '0059', 'Líneas y arrugas'), ('es', '0060', 'Textura'), ('es', '0062', 'Poros'),
 ('es', '0101', 'Preguntas frecuentes'), ('es', '0102', 'Ayuda del escritorio'), ('es', '0103', 'Ayuda del Profiler'),
 ('es', '0104', 'Manuales'), ('es', '0105', 'Contacto'),
 ('es', '0110', 'Buscar actualizaciones'), ('es', '0111', 'Instalar CaldeRo en el Profiler'),
 ('es', '0112', 'Actualización'), ('es', '0113', 'Idioma'), ('es', '0149', 'Aplicar'),
 ('es', '0164', 'Instalar CaldeRo (avanzado)'), ('es', '0194', 'Enviar el registro a soporte'),
 ('es', '0197', 'Recordatorio de actualización'), ('es', '0198', 'Recordatorio de envío'),
 ('es', '0199', 'Sí'), ('es', '0200', 'No'), ('es', '0201', 'Instalar Optimizer en el Profiler'),
 ('es', '0126', 'Informes:'), ('es', '0142', 'Mis notas'), ('es', '0143', 'Resumen'),
 ('es', '0053', 'Listo'), ('es', '0056', 'No hay ningún Profiler conectado.');
INSERT INTO Language SELECT 'es', message_id, description FROM Language
 WHERE language_key = 'en' AND message_id NOT IN (SELECT message_id FROM Language WHERE language_key = 'es');

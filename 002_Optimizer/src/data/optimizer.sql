-- Reference data (optimizer.sdf). Keys are a base key followed by the language code; English is "".
CREATE TABLE message (message_key nvarchar(20) PRIMARY KEY, alert_type ntext, message ntext);
CREATE TABLE question (question_key nvarchar(20) PRIMARY KEY, question_id nvarchar(10), language nvarchar(10), prefix nvarchar(10), question ntext, answer_count nvarchar(2),
  answer1 ntext, answer2 ntext, answer3 ntext, answer4 ntext, answer5 ntext, answer6 ntext,
  note1 nvarchar(20), note2 nvarchar(20), note3 nvarchar(20), note4 nvarchar(20), note5 nvarchar(20), note6 nvarchar(20));
CREATE TABLE answer (answer_key nvarchar(20) PRIMARY KEY, answer_id nvarchar(10), next_ques nvarchar(20), note_id nvarchar(20));
CREATE TABLE note (note_key nvarchar(20) PRIMARY KEY, description ntext);
CREATE TABLE concern (primary_id nvarchar(10), secondary_id nvarchar(10), Language nvarchar(10), description ntext);
CREATE TABLE country (country_id nvarchar(10), language nvarchar(10), description ntext);
CREATE TABLE language (language_key nvarchar(10) PRIMARY KEY, for_desc ntext);
CREATE TABLE regprod (product_key nvarchar(20) PRIMARY KEY, prod_id nvarchar(10), language nvarchar(10), description ntext);
CREATE TABLE recommend (prod_id nvarchar(10), prodtype_id nvarchar(10), blurb_id nvarchar(10), gender nvarchar(10), skin_type nvarchar(10), prim_con nvarchar(10), sec_con nvarchar(10));
CREATE TABLE prodtype (prodtype_key nvarchar(20) PRIMARY KEY, prodtype_id nvarchar(10), language nvarchar(10), usage_order int, description ntext);
CREATE TABLE blurb (blurb_key nvarchar(20) PRIMARY KEY, blurb_id nvarchar(10), language nvarchar(10), description ntext);
CREATE TABLE market (market_key nvarchar(10) PRIMARY KEY, country_id nvarchar(10), oldprod_id nvarchar(10), prim_con nvarchar(10), sec_con nvarchar(10), skin_type nvarchar(10), climate nvarchar(10), newprod_id nvarchar(10), blurb_id nvarchar(10));
CREATE TABLE coreprod (coreprod_key nvarchar(10) PRIMARY KEY, skin_type nvarchar(10), climate nvarchar(10), oldprod_id nvarchar(10), ifAny nvarchar(10), newprod_id nvarchar(10), blurb_key nvarchar(10));
CREATE TABLE level (level_id nvarchar(10), gender nvarchar(10), prodtype_id nvarchar(50));

INSERT INTO message (message_key, alert_type, message) VALUES
 ('1524', 'Beam', ''), ('1657', 'New Profile', ''), ('1658', 'Review Profiles', ''), ('1659', 'Market / Language', ''),
 ('1622', 'Profile name', ''), ('1642', 'Note', ''), ('1740', 'Profile', ''),
 ('1636', 'Tap a profile to open it', ''),
 ('1602', 'Market and language', ''), ('1611', 'Market', ''), ('1645', 'Language', ''),
 ('1639', 'Your regimen', ''), ('1743', 'Product', ''), ('1664', 'Summary', ''), ('1663', 'Products', ''), ('1739', 'Notes', ''),
 ('1643', 'The questionnaire is not finished yet. Answer every question to see your recommendation.', ''),
 ('1654', 'Thank you for completing the questionnaire.', ''),
 ('1679', 'Your regimen is chosen for your skin type and your main concern.', ''),
 ('1683', 'Use the products in the order shown on the Products tab.', ''),
 ('1681', 'Your regimen targets blemishes.', ''),
 ('1682', 'Care for your face morning and evening.', ''),
 ('1684', 'Protect your skin from the sun every day.', ''),
 ('1685', 'Exfoliate gently once or twice a week.', ''),
 ('1714', 'Building your recommendation...', ''),
 ('1001', '', 'Market changed to [ARG1].'), ('1002', '', 'Language changed to [ARG1].'),
 ('1020', '', 'Delete this profile?'), ('1031', '', 'Please enter a profile name.'),
 ('1034', '', 'A profile with this name exists already. Replace it?'), ('1036', '', 'No profiles have been saved yet.'),
 ('1524es', 'Enviar', ''), ('1657es', 'Nuevo perfil', ''), ('1658es', 'Ver perfiles', ''), ('1659es', 'Mercado / Idioma', ''),
 ('1002es', '', 'Idioma cambiado a [ARG1].');

INSERT INTO question VALUES
 ('skn001', '001', '', 'skn', 'Are you female or male?', '2', 'Female', 'Male', '', '', '', '', '', '', '', '', '', ''),
 ('skn003', '003', '', 'skn', 'Which area would you like to care for?', '2', 'My face', 'My body', '', '', '', '', 'n003', '', '', '', '', ''),
 ('skn008', '008', '', 'skn', 'How does your skin feel by midday?', '3', 'Dry or tight', 'Comfortable', 'Shiny or oily in places, especially the forehead and nose', '', '', '', '', '', '', '', '', ''),
 ('skn009', '009', '', 'skn', 'What is the climate where you live?', '2', 'Hot and humid', 'Cool or dry', '', '', '', '', '', '', '', '', '', ''),
 ('skn011', '011', '', 'skn', 'How sensitive is your skin?', '3', 'Very sensitive', 'A little sensitive', 'Not sensitive', '', '', '', '', '', '', '', '', ''),
 ('skn019', '019', '', 'skn', 'Do you see fine lines or wrinkles?', '2', 'Yes', 'No', '', '', '', '', '', '', '', '', '', ''),
 ('skn022', '022', '', 'skn', 'How many products would you use each day?', '3', 'One or two', 'Three or four', 'Five or more', '', '', '', '', '', '', '', '', ''),
 ('skn020', '020', '', 'skn', 'What is your main concern for your body?', '0', '', '', '', '', '', '', '', '', '', '', '', ''),
 ('skn023', '023', '', 'skn', 'What is your main concern for your face?', '0', '', '', '', '', '', '', '', '', '', '', '', ''),
 ('skn021', '021', '', 'skn', 'What else would you like to improve?', '0', '', '', '', '', '', '', '', '', '', '', '', '');

INSERT INTO answer (answer_key, answer_id, next_ques, note_id) VALUES
 ('skn001xooooo', '11', 'skn003', ''), ('skn001oxoooo', '12', 'skn003', ''),
 ('skn003xooooo', '41', 'skn008', ''), ('skn003oxoooo', '42', 'skn008', ''),
 ('skn008xooooo', '71', 'skn009', ''), ('skn008oxoooo', '72', 'skn009', ''), ('skn008ooxooo', '73', 'skn009', 'n008'),
 ('skn009xooooo', '81', 'skn011', ''), ('skn009oxoooo', '82', 'skn011', ''),
 ('skn011xooooo', '101', 'skn019', ''), ('skn011oxoooo', '102', 'skn019', ''), ('skn011ooxooo', '103', 'skn019', ''),
 ('skn019xooooo', '181', 'skn022', ''), ('skn019oxoooo', '182', 'skn022', ''),
 ('skn022xooooo', '211', 'end', ''), ('skn022oxoooo', '212', 'end', ''), ('skn022ooxooo', '213', 'end', '');

INSERT INTO note (note_key, description) VALUES
 ('n003', 'Face care covers the face, neck and eye area.'),
 ('n008', 'Oily skin benefits from a light, oil-free moisturizer.');

INSERT INTO concern (primary_id, secondary_id, Language, description) VALUES
 ('141', '', '', 'Sun damage'), ('191', '', '', 'Blemishes'), ('192', '', '', 'Dull, rough skin'),
 ('193', '', '', 'Fine lines and wrinkles'), ('194', '', '', 'Dryness'), ('199', '', '', 'General care'),
 ('', '151', '', 'Dark circles'), ('', '205', '', 'Redness'), ('', '206', '', 'Fine lines'),
 ('', '207', '', 'Uneven tone'), ('', '208', '', 'Enlarged pores');

INSERT INTO country (country_id, language, description) VALUES
 ('32', '', 'United States'), ('05', '', 'Canada'), ('32', 'es', 'Estados Unidos'), ('41', 'es', 'Mexico');

INSERT INTO language (language_key, for_desc) VALUES ('en', 'English'), ('es', 'Espanol');

INSERT INTO prodtype (prodtype_key, prodtype_id, language, usage_order, description) VALUES
 ('01', '1', '', 1, 'Cleanse'), ('02', '2', '', 2, 'Treat'), ('03', '3', '', 3, 'Moisturize');

INSERT INTO regprod (product_key, prod_id, language, description) VALUES
 ('101', '101', '', 'Daily Moisture Lotion'), ('102', '102', '', 'Oil-Free Gel Moisturizer'), ('107', '107', '', 'E-Gel'),
 ('108', '108', '', 'Gel Foaming Cleanser'), ('109', '109', '', 'Cream Cleanser'), ('110', '110', '', 'Lip Care'), ('115', '115', '', 'Edge Dome');

INSERT INTO blurb (blurb_key, blurb_id, language, description) VALUES
 ('00001', '00001', '', 'Massage onto damp skin morning and evening, then rinse.'),
 ('00002', '00002', '', 'Smooth a thin layer over the face after cleansing.'),
 ('00003', '00003', '', 'Apply to face and neck after treatment.'),
 ('00020', '00020', '', 'Use on the T-zone in humid weather.'),
 ('00024', '00024', '', 'Apply to lips as often as needed.');

INSERT INTO recommend (prod_id, prodtype_id, blurb_id, gender, skin_type, prim_con, sec_con) VALUES
 ('108', '1', '00001', '', '', '193', ''), ('109', '1', '00001', '12', '', '193', ''), ('107', '2', '00002', '', '', '193', ''),
 ('101', '3', '00003', '', '', '193', ''), ('102', '3', '00003', '', '73', '193', ''),
 ('108', '1', '00001', '', '', '199', ''), ('101', '3', '00003', '', '', '199', ''), ('107', '2', '00002', '', '', '199', '206');

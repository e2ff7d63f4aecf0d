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
 ('1002es', '', 'Idioma cambiado a [ARG1].'),
 ('1622es', 'Nombre del perfil', ''), ('1642es', 'Nota', ''), ('1740es', 'Perfil', ''),
 ('1636es', 'Toque un perfil para abrirlo', ''),
 ('1602es', 'Mercado e idioma', ''), ('1611es', 'Mercado', ''), ('1645es', 'Idioma', ''),
 ('1639es', 'Su régimen', ''), ('1743es', 'Producto', ''), ('1664es', 'Resumen', ''), ('1663es', 'Productos', ''), ('1739es', 'Notas', ''),
 ('1643es', 'El cuestionario aún no está terminado. Responda todas las preguntas para ver su recomendación.', ''),
 ('1654es', 'Gracias por completar el cuestionario.', ''),
 ('1679es', 'Su régimen se elige según su tipo de piel y su preocupación principal.', ''),
 ('1683es', 'Use los productos en el orden que muestra la ficha Productos.', ''),
 ('1681es', 'Su régimen trata las imperfecciones.', ''),
 ('1682es', 'Cuide su rostro por la mañana y por la noche.', ''),
 ('1684es', 'Proteja su piel del sol todos los días.', ''),
 ('1685es', 'Exfolie suavemente una o dos veces por semana.', ''),
 ('1714es', 'Preparando su recomendación...', ''),
 ('1001es', '', 'Mercado cambiado a [ARG1].'),
 ('1020es', '', '¿Desea borrar este perfil?'), ('1031es', '', 'Escriba un nombre para el perfil.'),
 ('1034es', '', 'Ya existe un perfil con este nombre. ¿Desea reemplazarlo?'), ('1036es', '', 'Aún no se ha guardado ningún perfil.');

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
 ('skn021', '021', '', 'skn', 'What else would you like to improve?', '0', '', '', '', '', '', '', '', '', '', '', '', ''),
 ('skn001es', '001', 'es', 'skn', '¿Es usted mujer u hombre?', '2', 'Mujer', 'Hombre', '', '', '', '', '', '', '', '', '', ''),
 ('skn003es', '003', 'es', 'skn', '¿Qué zona desea cuidar?', '2', 'Mi rostro', 'Mi cuerpo', '', '', '', '', 'n003', '', '', '', '', ''),
 ('skn008es', '008', 'es', 'skn', '¿Cómo siente la piel a mediodía?', '3', 'Seca o tirante', 'Cómoda', 'Brillante o grasa en algunas zonas, sobre todo la frente y la nariz', '', '', '', '', '', '', '', '', ''),
 ('skn009es', '009', 'es', 'skn', '¿Cómo es el clima donde vive?', '2', 'Cálido y húmedo', 'Fresco o seco', '', '', '', '', '', '', '', '', '', ''),
 ('skn011es', '011', 'es', 'skn', '¿Qué tan sensible es su piel?', '3', 'Muy sensible', 'Algo sensible', 'Nada sensible', '', '', '', '', '', '', '', '', ''),
 ('skn019es', '019', 'es', 'skn', '¿Ve líneas finas o arrugas?', '2', 'Sí', 'No', '', '', '', '', '', '', '', '', '', ''),
 ('skn022es', '022', 'es', 'skn', '¿Cuántos productos usaría cada día?', '3', 'Uno o dos', 'Tres o cuatro', 'Cinco o más', '', '', '', '', '', '', '', '', ''),
 ('skn020es', '020', 'es', 'skn', '¿Cuál es su principal preocupación para el cuerpo?', '0', '', '', '', '', '', '', '', '', '', '', '', ''),
 ('skn023es', '023', 'es', 'skn', '¿Cuál es su principal preocupación para el rostro?', '0', '', '', '', '', '', '', '', '', '', '', '', ''),
 ('skn021es', '021', 'es', 'skn', '¿Qué más le gustaría mejorar?', '0', '', '', '', '', '', '', '', '', '', '', '', '');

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
 ('n008', 'Oily skin benefits from a light, oil-free moisturizer.'),
 ('n003es', 'El cuidado del rostro abarca la cara, el cuello y el contorno de ojos.'),
 ('n008es', 'A la piel grasa le conviene una crema hidratante ligera y sin aceite.');

INSERT INTO concern (primary_id, secondary_id, Language, description) VALUES
 ('141', '', '', 'Sun damage'), ('191', '', '', 'Blemishes'), ('192', '', '', 'Dull, rough skin'),
 ('193', '', '', 'Fine lines and wrinkles'), ('194', '', '', 'Dryness'), ('199', '', '', 'General care'),
 ('', '151', '', 'Dark circles'), ('', '205', '', 'Redness'), ('', '206', '', 'Fine lines'),
 ('', '207', '', 'Uneven tone'), ('', '208', '', 'Enlarged pores'),
 ('141', '', 'es', 'Daño solar'), ('191', '', 'es', 'Imperfecciones'), ('192', '', 'es', 'Piel opaca y áspera'),
 ('193', '', 'es', 'Líneas finas y arrugas'), ('194', '', 'es', 'Sequedad'), ('199', '', 'es', 'Cuidado general'),
 ('', '151', 'es', 'Ojeras'), ('', '205', 'es', 'Enrojecimiento'), ('', '206', 'es', 'Líneas finas'),
 ('', '207', 'es', 'Tono desigual'), ('', '208', 'es', 'Poros dilatados');

INSERT INTO country (country_id, language, description) VALUES
 ('32', '', 'United States'), ('05', '', 'Canada'), ('41', '', 'Mexico'),
 ('32', 'es', 'Estados Unidos'), ('05', 'es', 'Canadá'), ('41', 'es', 'Mexico');

INSERT INTO language (language_key, for_desc) VALUES ('en', 'English'), ('es', 'Espanol');

INSERT INTO prodtype (prodtype_key, prodtype_id, language, usage_order, description) VALUES
 ('01', '1', '', 1, 'Cleanse'), ('02', '2', '', 2, 'Treat'), ('03', '3', '', 3, 'Moisturize'),
 ('01es', '1', 'es', 1, 'Limpiar'), ('02es', '2', 'es', 2, 'Tratar'), ('03es', '3', 'es', 3, 'Hidratar');

INSERT INTO regprod (product_key, prod_id, language, description) VALUES
 ('101', '101', '', 'Daily Moisture Lotion'), ('102', '102', '', 'Oil-Free Gel Moisturizer'), ('107', '107', '', 'E-Gel'),
 ('108', '108', '', 'Gel Foaming Cleanser'), ('109', '109', '', 'Cream Cleanser'), ('110', '110', '', 'Lip Care'), ('115', '115', '', 'Edge Dome'),
 ('101es', '101', 'es', 'Loción hidratante diaria'), ('102es', '102', 'es', 'Gel hidratante sin aceite'), ('107es', '107', 'es', 'E-Gel'),
 ('108es', '108', 'es', 'Gel limpiador espumoso'), ('109es', '109', 'es', 'Crema limpiadora'), ('110es', '110', 'es', 'Cuidado de labios'), ('115es', '115', 'es', 'Edge Dome');

INSERT INTO blurb (blurb_key, blurb_id, language, description) VALUES
 ('00001', '00001', '', 'Massage onto damp skin morning and evening, then rinse.'),
 ('00002', '00002', '', 'Smooth a thin layer over the face after cleansing.'),
 ('00003', '00003', '', 'Apply to face and neck after treatment.'),
 ('00020', '00020', '', 'Use on the T-zone in humid weather.'),
 ('00024', '00024', '', 'Apply to lips as often as needed.'),
 ('00001es', '00001', 'es', 'Masajee sobre la piel húmeda por la mañana y por la noche; luego enjuague.'),
 ('00002es', '00002', 'es', 'Extienda una capa fina sobre el rostro después de la limpieza.'),
 ('00003es', '00003', 'es', 'Aplique en el rostro y el cuello después del tratamiento.'),
 ('00020es', '00020', 'es', 'Úselo en la zona T cuando el clima es húmedo.'),
 ('00024es', '00024', 'es', 'Aplique en los labios cuantas veces sea necesario.');

INSERT INTO recommend (prod_id, prodtype_id, blurb_id, gender, skin_type, prim_con, sec_con) VALUES
 ('108', '1', '00001', '', '', '193', ''), ('109', '1', '00001', '12', '', '193', ''), ('107', '2', '00002', '', '', '193', ''),
 ('101', '3', '00003', '', '', '193', ''), ('102', '3', '00003', '', '73', '193', ''),
 ('108', '1', '00001', '', '', '199', ''), ('101', '3', '00003', '', '', '199', ''), ('107', '2', '00002', '', '', '199', '206');

-- A small sample of the catalogue ТСН-2001.18 (this project's own rows, plain text), made into Data/tsn.mdb by the build.
-- Part I: analog objects (structura part 1 otdel > razdel > shifr; obosn part 1 is one row per sheet nomer;
-- analogi*, keyed by kod0 = shifr; analogi_svod kod1 = sheet, kod2 chapter, kod3 detail, "0" a head or total).
-- Parts II and III: structura shifr > nomer > otdel > razdel > n_tab; obosn the positions of a table.
-- Mbook_Et: the reference breakdown of each object type (analogi.kod0Et). No key row of the copy protection.
BEGIN;
CREATE TABLE structura (part SMALLINT, shifr SMALLINT, n_shifr TEXT, nomer SMALLINT, n_nomer TEXT,
  otdel SMALLINT, n_otdel TEXT, razdel SMALLINT, n_razdel TEXT, n_tab SMALLINT, naim TEXT);
CREATE TABLE obosn (part SMALLINT, shifr SMALLINT, nomer SMALLINT, n_tab SMALLINT, kod INT, obosn TEXT,
  namer TEXT, ed_izm TEXT, bVsego TEXT, Vsego TEXT);
CREATE TABLE u_opis (nomer SMALLINT, n_tab SMALLINT, opis TEXT);
CREATE TABLE analogi (kod0 SMALLINT, kod0Et SMALLINT, part SMALLINT, naim TEXT, m_opis TEXT, m TEXT,
  objem DOUBLE, objem_podz DOUBLE, plos DOUBLE, etazh SMALLINT, h_etazh DOUBLE);
CREATE TABLE analogi_opis (kod0 SMALLINT, npp SMALLINT, n_opis TEXT, opis TEXT);
CREATE TABLE analogi_pokaz (kod0 SMALLINT, npp TEXT, npp_sort SMALLINT, n_pokaz TEXT, ed_izm TEXT, kolvo DOUBLE);
CREATE TABLE analogi_svod (kod0 SMALLINT, kod1 SMALLINT, kod2 SMALLINT, kod3 SMALLINT, o_name TEXT, edizm TEXT,
  objem DOUBLE, e_bVsego DOUBLE, e_Vsego DOUBLE, bVsego DOUBLE, Vsego DOUBLE,
  bVsego_P DOUBLE, Vsego_P DOUBLE, bVsego_M DOUBLE, Vsego_M DOUBLE, prim TEXT);
CREATE TABLE Mbook_Et (kod0 SMALLINT, kod1 SMALLINT, kod2 SMALLINT, kod3 SMALLINT, o_name TEXT);

INSERT INTO structura (part, otdel, n_otdel, razdel, n_razdel, shifr, naim) VALUES
 (1, 1, 'Жилые здания', 1, 'Кирпичные дома', 5, 'Жилой дом 9 этажей, кирпичный'),
 (1, 1, 'Жилые здания', 2, 'Панельные дома', 7, 'Жилой дом 5 этажей, панельный'),
 (1, 2, 'Общественные здания', 1, 'Школы', 9, 'Школа на 550 мест');
INSERT INTO structura VALUES
 (2, 1, 'Земляные работы и основания', 1, 'Котлованы', 1, 'Разработка грунта', 1, 'Механизированная разработка', 1, 'Разработка грунта в котлованах экскаваторами'),
 (2, 1, 'Земляные работы и основания', 1, 'Котлованы', 1, 'Разработка грунта', 1, 'Механизированная разработка', 2, 'Обратная засыпка котлованов'),
 (3, 1, 'Земляные работы', 1, 'Разработка грунта', 1, 'Механизированные работы', 1, 'Экскаваторы', 1, 'Разработка грунта экскаваторами'),
 (3, 1, 'Земляные работы', 1, 'Разработка грунта', 1, 'Механизированные работы', 2, 'Бульдозеры', 2, 'Перемещение грунта бульдозерами'),
 (3, 1, 'Земляные работы', 1, 'Разработка грунта', 2, 'Ручные работы', 1, 'Разработка вручную', 3, 'Разработка грунта вручную'),
 (3, 2, 'Бетонные работы', 1, 'Фундаменты', 1, 'Монолитные конструкции', 1, 'Фундаменты', 1, 'Устройство ленточных фундаментов');

-- Part I sheets get their prices from the sheet totals below; a "0" price hides the sheet.
INSERT INTO obosn VALUES
 (1, 5, 1, 0, 0, '1.00501', 'Общестроительные работы', '', NULL, NULL),
 (1, 5, 2, 0, 0, '1.00502', 'Внутренние сантехнические работы', '', NULL, NULL),
 (1, 5, 3, 0, 0, '1.00503', 'Благоустройство территории', '', '0', '0'),
 (1, 7, 1, 0, 0, '1.00701', 'Общестроительные работы', '', NULL, NULL),
 (1, 7, 2, 0, 0, '1.00702', 'Внутренние сантехнические работы', '', NULL, NULL),
 (1, 9, 1, 0, 0, '1.00901', 'Общестроительные работы', '', NULL, NULL),
 (2, 1, 1, 1, 1, '2.1-1-1-1', 'Разработка грунта в котлованах объемом до 1000 м3', '1000 м3', '15400', '115500'),
 (2, 1, 1, 1, 2, '2.1-1-1-2', 'Разработка грунта в котлованах объемом свыше 1000 м3', '1000 м3', '12800', '96000'),
 (2, 1, 1, 2, 1, '2.1-1-2-1', 'Обратная засыпка котлованов с уплотнением', '1000 м3', '9600', '72000'),
 (3, 1, 1, 1, 1, '3.1-1-1-1', 'Разработка грунта экскаватором в отвал, группа грунтов 1', '1000 м3', '2150', '16125'),
 (3, 1, 1, 1, 2, '3.1-1-1-2', 'Разработка грунта экскаватором в отвал, группа грунтов 2', '1000 м3', '2630', '19725'),
 (3, 1, 1, 2, 1, '3.1-1-2-1', 'Перемещение грунта бульдозером на 10 м', '1000 м3', '840', '6300'),
 (3, 1, 1, 3, 1, '3.1-1-3-1', 'Разработка грунта вручную в траншеях', '100 м3', '3900', '29250'),
 (3, 2, 1, 1, 1, '3.2-1-1-1', 'Устройство ленточных фундаментов из бетона', '100 м3', '98000', '735000');

INSERT INTO u_opis VALUES
 (1, 1, 'Комплекс включает разработку грунта экскаватором с погрузкой в автосамосвалы, зачистку дна вручную и вывоз грунта.'),
 (1, 2, 'Комплекс включает засыпку пазух котлованов бульдозером и послойное уплотнение грунта.');

INSERT INTO analogi VALUES
 (5, 1, 0, 'Жилой дом 9 этажей, кирпичный', 'Стены кирпичные, перекрытия из сборных плит', 'кирпич', 25000, 3000, 7500, 9, 2.8),
 (7, 1, 0, 'Жилой дом 5 этажей, панельный', 'Стены и перекрытия из сборных панелей', 'панель', 12000, 1500, 3600, 5, 2.7),
 (9, 2, 0, 'Школа на 550 мест', 'Каркас монолитный, стены из кирпича', 'кирпич', 30000, 2500, 8200, 3, 3.6);

INSERT INTO analogi_opis VALUES
 (5, 1, 'Фундаменты', 'Ленточные железобетонные'),
 (5, 2, 'Стены', 'Кирпичные толщиной 640 мм'),
 (5, 3, 'Перекрытия', 'Сборные железобетонные плиты'),
 (9, 1, 'Каркас', 'Монолитный железобетонный');

INSERT INTO analogi_pokaz VALUES
 (5, '1', 1, 'Строительный объем', 'м3', 25000),
 (5, '1.1', 2, 'в т.ч. подземной части', 'м3', 3000),
 (5, '2', 3, 'Общая площадь', 'м2', 7500),
 (5, '3', 4, 'Количество квартир', 'шт', 120),
 (7, '1', 1, 'Строительный объем', 'м3', 12000),
 (7, '2', 2, 'Общая площадь', 'м2', 3600),
 (9, '1', 1, 'Строительный объем', 'м3', 30000),
 (9, '2', 2, 'Количество мест', 'место', 550);

-- kod1 0 is the object total, kod2 0 a sheet total, kod3 0 a chapter head (some without details).
INSERT INTO analogi_svod (kod0, kod1, kod2, kod3, o_name, edizm, objem, e_bVsego, e_Vsego, prim) VALUES
 (5, 0, 0, 0, 'Жилой дом 9 этажей, всего', 'м3', 25000, 300, 2250, ''),
 (5, 1, 0, 0, 'Общестроительные работы', 'м3', 25000, 260, 1950, ''),
 (5, 1, 1, 0, 'Земляные работы', 'м3', 6200, 12.5, 93.75, 'с вывозом грунта'),
 (5, 1, 2, 0, 'Фундаменты', 'м3', 1800, 95, 712.5, ''),
 (5, 1, 2, 1, 'Фундаменты ленточные', 'м3', 1200, 90, 675, ''),
 (5, 1, 2, 2, 'Фундаменты столбчатые', 'м3', 600, 105, 787.5, ''),
 (5, 1, 3, 0, 'Стены', 'м2', 9000, 80, 600, ''),
 (5, 1, 3, 1, 'Стены наружные', 'м2', 6000, 85, 637.5, ''),
 (5, 1, 3, 2, 'Стены внутренние', '100 м2', 2, 220.25, 1250.25, ''),
 (5, 2, 0, 0, 'Внутренние сантехнические работы', 'м3', 25000, 40, 300, ''),
 (5, 2, 1, 0, 'Отопление', 'м3', 25000, 18, 135, ''),
 (5, 2, 2, 0, 'Водопровод', 'м3', 25000, 12, 90, ''),
 (5, 2, 2, 1, 'Водопровод холодный', 'м', 1500, 120, 900, ''),
 (7, 0, 0, 0, 'Жилой дом 5 этажей, всего', 'м3', 12000, 268, 2010, ''),
 (7, 1, 0, 0, 'Общестроительные работы', 'м3', 12000, 230, 1725, ''),
 (7, 1, 1, 0, 'Земляные работы', 'м3', 3000, 12, 90, ''),
 (7, 1, 2, 0, 'Фундаменты', 'м3', 900, 92, 690, ''),
 (7, 1, 2, 1, 'Фундаменты ленточные', 'м3', 900, 92, 690, ''),
 (7, 1, 3, 0, 'Стены', 'м2', 4800, 75, 562.5, ''),
 (7, 1, 3, 1, 'Стены наружные', 'м2', 4800, 75, 562.5, ''),
 (7, 2, 0, 0, 'Внутренние сантехнические работы', 'м3', 12000, 38, 285, ''),
 (7, 2, 1, 0, 'Отопление', 'м3', 12000, 17, 127.5, ''),
 (9, 0, 0, 0, 'Школа на 550 мест, всего', 'м3', 30000, 250, 1875, ''),
 (9, 1, 0, 0, 'Общестроительные работы', 'м3', 30000, 250, 1875, ''),
 (9, 1, 1, 0, 'Земляные работы', 'м3', 7000, 12, 90, '');
UPDATE analogi_svod SET bVsego = e_bVsego * objem, Vsego = e_Vsego * objem;
UPDATE analogi_svod SET
 bVsego_P = bVsego / (SELECT plos FROM analogi a WHERE a.kod0 = analogi_svod.kod0),
 Vsego_P = Vsego / (SELECT plos FROM analogi a WHERE a.kod0 = analogi_svod.kod0),
 bVsego_M = bVsego / (SELECT objem FROM analogi a WHERE a.kod0 = analogi_svod.kod0),
 Vsego_M = Vsego / (SELECT objem FROM analogi a WHERE a.kod0 = analogi_svod.kod0);
UPDATE obosn SET
 bVsego = (SELECT CAST(CAST(s.bVsego AS INT) AS TEXT) FROM analogi_svod s WHERE s.kod0 = obosn.shifr AND s.kod1 = obosn.nomer AND s.kod2 = 0),
 Vsego = (SELECT CAST(CAST(s.Vsego AS INT) AS TEXT) FROM analogi_svod s WHERE s.kod0 = obosn.shifr AND s.kod1 = obosn.nomer AND s.kod2 = 0)
 WHERE part = 1 AND Vsego IS NULL;

-- A subsection (1.1.3.3) no analog has, and a chapter without subsections, reach both ways frmFiltr lists rows;
-- a section (1.3) has no chapter.
INSERT INTO Mbook_Et VALUES
 (1, 0, 0, 0, 'Жилые здания'),
 (1, 1, 0, 0, 'Общестроительные работы'),
 (1, 1, 1, 0, 'Земляные работы'),
 (1, 1, 2, 0, 'Фундаменты'),
 (1, 1, 2, 1, 'Фундаменты ленточные'),
 (1, 1, 2, 2, 'Фундаменты столбчатые'),
 (1, 1, 3, 0, 'Стены'),
 (1, 1, 3, 1, 'Стены наружные'),
 (1, 1, 3, 2, 'Стены внутренние'),
 (1, 1, 3, 3, 'Стены из блоков'),
 (1, 2, 0, 0, 'Внутренние сантехнические работы'),
 (1, 2, 1, 0, 'Отопление'),
 (1, 2, 2, 0, 'Водопровод'),
 (1, 2, 2, 1, 'Водопровод холодный'),
 (1, 3, 0, 0, 'Благоустройство территории'),
 (2, 0, 0, 0, 'Общественные здания'),
 (2, 1, 0, 0, 'Общестроительные работы'),
 (2, 1, 1, 0, 'Земляные работы');
COMMIT;

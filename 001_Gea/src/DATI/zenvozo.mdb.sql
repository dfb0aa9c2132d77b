-- zenvozo.mdb: report legend, material categories and the catalogue of building materials (read-only reference data).
CREATE TABLE legenda (ID INTEGER NOT NULL DEFAULT 0, Simbolo TEXT, Font TEXT, Pedice TEXT, "Unità di misura" TEXT);
INSERT INTO legenda VALUES (13,'s','Arial','','m'),(14,'ρ','Arial','','kg/m³'),(15,'λ','Arial','','W/mK'),
(16,'c','Arial','','J/kgK'),(17,'μ','Arial','','-'),(18,'M','Arial','s','kg/m²'),(19,'R','Arial','','m²K/W'),
(20,'s','Arial','d','m'),(21,'a','Arial','','mm²/s');
CREATE TABLE catMat (ID INTEGER NOT NULL DEFAULT 0, cat VARCHAR(3) COLLATE NOCASE, descr TEXT COLLATE NOCASE);
INSERT INTO catMat VALUES (1,'CLS','Calcestruzzi e massetti'),(2,'IMP','Impermeabilizzanti'),(3,'INA','Intercapedini d''aria'),
(4,'INI','Intercapedini non ventilate'),(5,'INT','Intonaci'),(6,'ISO','Isolanti'),(7,'LEG','Legno e derivati'),
(8,'MET','Metalli'),(9,'MUR','Murature'),(10,'PLA','Materie plastiche'),(11,'ROC','Rocce e pietre naturali'),
(12,'SOL','Solai'),(13,'VAR','Vari'),(14,'UTE','Materiali dell''utente'),(15,'PCM','Materiali a cambiamento di fase'),
(16,'GOM','Gomme'),(17,'PAV','Pavimenti e rivestimenti'),(18,'SIG','Sigillanti'),(19,'RES','Resine'),(20,'TRN','Terreni'),
(21,'CPT','Compositi'),(22,'NUL','Strati nulli'),(23,'LAS','Lastre');
CREATE TABLE materiali (ID INTEGER NOT NULL DEFAULT 0, cat VARCHAR(3) COLLATE NOCASE, norma TEXT COLLATE NOCASE,
descr TEXT COLLATE NOCASE, descrMulti TEXT COLLATE NOCASE, spess DOUBLE NOT NULL DEFAULT 0, rho DOUBLE NOT NULL DEFAULT 0,
lambda DOUBLE NOT NULL DEFAULT 0, massaSup DOUBLE NOT NULL DEFAULT 0, res DOUBLE NOT NULL DEFAULT 0,
C DOUBLE NOT NULL DEFAULT 0, mu DOUBLE NOT NULL DEFAULT 0, vent TINYINT NOT NULL DEFAULT 0,
areaVent DOUBLE NOT NULL DEFAULT 0, epsEst DOUBLE NOT NULL DEFAULT 0.9, epsInt DOUBLE NOT NULL DEFAULT 0.9,
rigDin DOUBLE NOT NULL DEFAULT 0, colR INTEGER NOT NULL DEFAULT 0, colG INTEGER NOT NULL DEFAULT 0,
colB INTEGER NOT NULL DEFAULT 0, bUte TINYINT NOT NULL DEFAULT 0, azienda TEXT COLLATE NOCASE);
INSERT INTO materiali (ID,cat,norma,descr,spess,rho,lambda,C,mu) VALUES
(1,'CLS','10456','Calcestruzzo di media densità 2000 kg/m³',0.05,2000,1.35,1000,60),
(2,'CLS','10456','Calcestruzzo armato (1% di acciaio)',0.2,2300,2.3,1000,80),
(3,'CLS','10351p2','Malta di cemento (massetto)',0.05,2000,1.4,1000,20),
(4,'CLS','10351p2','Calcestruzzo alleggerito con argilla espansa',0.06,800,0.27,1000,6),
(5,'CLS','letteratura','Massetto autolivellante a base di anidrite',0.045,2100,1.2,1000,15),
(6,'ISO','10351p2','Polistirene espanso sinterizzato (EPS) 30 kg/m³',0.03,30,0.036,1450,60),
(7,'ISO','10351p2','Polistirene espanso estruso (XPS)',0.03,35,0.034,1450,150),
(8,'ISO','10351p2','Poliuretano espanso rigido (PUR)',0.03,35,0.028,1400,60),
(9,'ISO','letteratura','Pannello bugnato in EPS per pavimento radiante',0.03,30,0.035,1450,60),
(10,'PLA','10456','Polietilene a bassa densità (foglio)',0.0002,920,0.33,2200,100000),
(11,'PLA','10456','Polietilene ad alta densità',0.002,980,0.5,1800,100000),
(12,'PLA','10456','Polivinilcloruro (PVC)',0.002,1390,0.17,900,50000),
(13,'MET','10456','Acciaio',0.001,7800,50,450,1000000),
(14,'MET','10456','Rame',0.001,8900,380,380,1000000),
(15,'MET','10456','Alluminio',0.001,2700,160,880,1000000),
(16,'MUR','10355','Muratura in mattoni forati (8 cm)',0.08,800,0.4,840,7),
(17,'MUR','10355','Muratura in mattoni pieni (12 cm)',0.12,1800,0.72,840,7),
(18,'SOL','10355','Solaio in laterocemento 16+4',0.2,1300,0.667,840,7),
(19,'SOL','10355','Solaio in laterocemento 20+4',0.24,1250,0.727,840,7),
(20,'PAV','10456','Piastrelle in ceramica',0.01,2300,1.3,840,1000000),
(21,'PAV','10456','Marmo',0.02,2800,3.5,1000,10000),
(22,'PAV','10456','Parquet in legno 700 kg/m³',0.012,700,0.18,1600,50),
(23,'INT','10351p2','Intonaco di calce e gesso',0.015,1400,0.7,1000,10),
(24,'INT','10351p2','Intonaco di calce e cemento',0.015,1800,0.9,1000,20),
(25,'LEG','10456','Legno di conifera 500 kg/m³',0.02,500,0.13,1600,50),
(26,'LAS','10456','Lastra in cartongesso',0.0125,900,0.25,1000,10);
-- The rows give c in J/(kg·K); C is kept in kcal/(kg·K), the unit the code stores (CalToJ 4184).
UPDATE materiali SET massaSup=spess*rho, res=spess/lambda, C=C/4184;


-- Fw (ClsFinestra.CaricaFw): exposure factor of the glazing's solar factor, g = Fw * g normal, by number of panes
-- (vetri 1..3) and month; orientations 0 horizontal, S, SE, E, NE, N, NO, O, SO at ordinals 3..11. Worked out
-- (UNI/TS 11300-1 definition, 45 N, UNI 10349:2016 Milano monthly irradiation) as the irradiation-weighted
-- transmittance over the day relative to normal incidence: clear 4 mm panes (Fresnel, n 1.526, absorption 0.03
-- each), beam by its incidence angle, diffuse and ground-reflected as hemispherical. Each VALUES row holds
-- horizontal, S, SE, E, NE, N; NO, O, SO mirror NE, E, SE.
CREATE TABLE Fw (ID INTEGER PRIMARY KEY, vetri INTEGER NOT NULL DEFAULT 0, mese INTEGER NOT NULL DEFAULT 0,
  Oriz REAL NOT NULL DEFAULT 0, S REAL NOT NULL DEFAULT 0, SE REAL NOT NULL DEFAULT 0, E REAL NOT NULL DEFAULT 0,
  NE REAL NOT NULL DEFAULT 0, N REAL NOT NULL DEFAULT 0, NO REAL NOT NULL DEFAULT 0, O REAL NOT NULL DEFAULT 0,
  SO REAL NOT NULL DEFAULT 0);
INSERT INTO Fw SELECT column1, column2, column3, column4, column5, column6, column7, column8, column9, column8,
  column7, column6 FROM (VALUES
(1, 1, 1, 0.83, 0.97, 0.95, 0.9, 0.89, 0.92),
(2, 1, 2, 0.88, 0.96, 0.94, 0.92, 0.88, 0.92),
(3, 1, 3, 0.91, 0.93, 0.94, 0.93, 0.89, 0.92),
(4, 1, 4, 0.93, 0.89, 0.93, 0.93, 0.91, 0.9),
(5, 1, 5, 0.94, 0.86, 0.91, 0.93, 0.92, 0.88),
(6, 1, 6, 0.94, 0.84, 0.9, 0.93, 0.92, 0.88),
(7, 1, 7, 0.94, 0.84, 0.9, 0.94, 0.92, 0.87),
(8, 1, 8, 0.94, 0.87, 0.92, 0.93, 0.91, 0.88),
(9, 1, 9, 0.92, 0.91, 0.94, 0.93, 0.9, 0.91),
(10, 1, 10, 0.9, 0.95, 0.94, 0.92, 0.89, 0.92),
(11, 1, 11, 0.85, 0.97, 0.95, 0.91, 0.89, 0.92),
(12, 1, 12, 0.82, 0.98, 0.95, 0.9, 0.9, 0.92),
(13, 2, 1, 0.78, 0.97, 0.93, 0.88, 0.86, 0.89),
(14, 2, 2, 0.84, 0.95, 0.93, 0.89, 0.85, 0.89),
(15, 2, 3, 0.89, 0.9, 0.92, 0.91, 0.86, 0.89),
(16, 2, 4, 0.91, 0.86, 0.91, 0.91, 0.88, 0.87),
(17, 2, 5, 0.92, 0.81, 0.88, 0.91, 0.89, 0.85),
(18, 2, 6, 0.92, 0.79, 0.87, 0.91, 0.9, 0.84),
(19, 2, 7, 0.92, 0.79, 0.87, 0.92, 0.9, 0.84),
(20, 2, 8, 0.92, 0.83, 0.9, 0.92, 0.89, 0.85),
(21, 2, 9, 0.9, 0.88, 0.92, 0.91, 0.87, 0.89),
(22, 2, 10, 0.87, 0.93, 0.93, 0.9, 0.85, 0.89),
(23, 2, 11, 0.81, 0.96, 0.93, 0.88, 0.85, 0.89),
(24, 2, 12, 0.77, 0.97, 0.93, 0.87, 0.87, 0.89),
(25, 3, 1, 0.76, 0.97, 0.92, 0.87, 0.85, 0.89),
(26, 3, 2, 0.83, 0.94, 0.92, 0.89, 0.84, 0.89),
(27, 3, 3, 0.88, 0.9, 0.92, 0.9, 0.85, 0.89),
(28, 3, 4, 0.91, 0.85, 0.9, 0.9, 0.87, 0.86),
(29, 3, 5, 0.92, 0.8, 0.88, 0.91, 0.88, 0.83),
(30, 3, 6, 0.92, 0.77, 0.86, 0.91, 0.89, 0.83),
(31, 3, 7, 0.92, 0.77, 0.86, 0.91, 0.89, 0.82),
(32, 3, 8, 0.91, 0.82, 0.89, 0.91, 0.88, 0.83),
(33, 3, 9, 0.9, 0.87, 0.91, 0.9, 0.86, 0.88),
(34, 3, 10, 0.86, 0.92, 0.92, 0.89, 0.84, 0.89),
(35, 3, 11, 0.79, 0.96, 0.92, 0.87, 0.84, 0.89),
(36, 3, 12, 0.74, 0.97, 0.92, 0.86, 0.86, 0.89));

-- Ug (ClsFinestra.CalcUg): glazing thermal transmittance (W/m2K) of vertical glazing, EN 673 (EN ISO 10077-1
-- Annex C); nrVetri = panes; emiss = ClsFinestra.IndEps: 0 uncoated (0.837), 1..4 one coated surface (two in
-- triple glazing) of emissivity 0.2, 0.15, 0.1, 0.05; spess = ClsFinestra.IndSpess: gaps of 6, 8, 12, 16, 20 mm
-- (4 mm panes); G = normal solar factor (UNI/TS 11300-1, EN ISO 13790); U per gas at ordinal 4 + IndGas, gases in
-- the order of ClsIntercGas: 0 air, 1 argon, 2 SF6, 3 krypton. Single glazing: one row, uncoated (0, 0).
CREATE TABLE Ug (nrVetri INTEGER NOT NULL DEFAULT 0, emiss INTEGER NOT NULL DEFAULT 0,
  spess INTEGER NOT NULL DEFAULT 0, G REAL NOT NULL DEFAULT 0, Uaria REAL NOT NULL DEFAULT 0,
  Uargon REAL NOT NULL DEFAULT 0, USF6 REAL NOT NULL DEFAULT 0, Ukripton REAL NOT NULL DEFAULT 0);
INSERT INTO Ug VALUES
(1, 0, 0, 0.85, 5.8, 5.8, 5.8, 5.8),
(2, 0, 0, 0.75, 3.3, 3, 3, 2.8), (2, 0, 1, 0.75, 3.1, 2.9, 3.1, 2.7), (2, 0, 2, 0.75, 2.8, 2.7, 3.1, 2.6), (2, 0, 3, 0.75, 2.7, 2.6, 3.1, 2.6), (2, 0, 4, 0.75, 2.7, 2.6, 3.1, 2.6),
(2, 1, 0, 0.67, 2.7, 2.3, 2.3, 1.9), (2, 1, 1, 0.67, 2.4, 2.1, 2.4, 1.7), (2, 1, 2, 0.67, 2, 1.8, 2.4, 1.6), (2, 1, 3, 0.67, 1.8, 1.6, 2.5, 1.6), (2, 1, 4, 0.67, 1.8, 1.7, 2.5, 1.6),
(2, 2, 0, 0.67, 2.7, 2.3, 2.3, 1.8), (2, 2, 1, 0.67, 2.3, 2, 2.3, 1.6), (2, 2, 2, 0.67, 1.9, 1.6, 2.4, 1.5), (2, 2, 3, 0.67, 1.7, 1.5, 2.5, 1.5), (2, 2, 4, 0.67, 1.7, 1.5, 2.5, 1.5),
(2, 3, 0, 0.67, 2.6, 2.2, 2.1, 1.7), (2, 3, 1, 0.67, 2.2, 1.9, 2.2, 1.4), (2, 3, 2, 0.67, 1.8, 1.5, 2.3, 1.3), (2, 3, 3, 0.67, 1.6, 1.4, 2.4, 1.3), (2, 3, 4, 0.67, 1.6, 1.4, 2.4, 1.4),
(2, 4, 0, 0.67, 2.5, 2.1, 2, 1.5), (2, 4, 1, 0.67, 2.1, 1.7, 2.1, 1.3), (2, 4, 2, 0.67, 1.7, 1.3, 2.2, 1.1), (2, 4, 3, 0.67, 1.4, 1.2, 2.3, 1.2), (2, 4, 4, 0.67, 1.5, 1.2, 2.3, 1.2),
(3, 0, 0, 0.7, 2.3, 2.1, 1.9, 1.8), (3, 0, 1, 0.7, 2.1, 1.9, 1.9, 1.7), (3, 0, 2, 0.7, 1.9, 1.8, 2, 1.6),
(3, 1, 0, 0.5, 1.8, 1.5, 1.3, 1.1), (3, 1, 1, 0.5, 1.5, 1.3, 1.3, 1), (3, 1, 2, 0.5, 1.2, 1, 1.3, 0.8),
(3, 2, 0, 0.5, 1.7, 1.4, 1.2, 1.1), (3, 2, 1, 0.5, 1.5, 1.2, 1.2, 0.9), (3, 2, 2, 0.5, 1.2, 1, 1.3, 0.7),
(3, 3, 0, 0.5, 1.7, 1.3, 1.1, 1), (3, 3, 1, 0.5, 1.4, 1.1, 1.1, 0.8), (3, 3, 2, 0.5, 1.1, 0.9, 1.2, 0.6),
(3, 4, 0, 0.5, 1.6, 1.2, 1.1, 0.9), (3, 4, 1, 0.5, 1.3, 1, 1.1, 0.7), (3, 4, 2, 0.5, 1, 0.8, 1.1, 0.5);

-- ft (ClsCarDina.CalcF): conversion of the declared conductivity to design conditions, EN ISO 10456:
-- lambda = lambdaD * exp(ft (T - 10)) * exp(fw (W(ur) - W(0.5))). Per material type IDmat (ClsCarDina.Tipo) at
-- most 5 rows, ID ascending with lambda: ft (1/K) interpolated over lambda (W/mK). Moisture: tipoUmid 1 = volume
-- (m3/m3, f psi), 2 = mass (kg/kg, f u); W50, W80 = moisture content at 23 C 50% and 80%; W100 = the content
-- at 100% of the sorption curve of ClsCarDina.W through those two points; fw = the moisture conversion coefficient.
-- W50, W80 and fw after EN ISO 10456's moisture table; the ft values are representative of each material.
-- IDmat 1 expanded polystyrene (EPS), 2 extruded polystyrene (XPS), 3 polyurethane (PUR), 4 mineral wool,
-- 5 expanded cork, 6 clay brick masonry.
CREATE TABLE ft (IDmat INTEGER NOT NULL DEFAULT 0, ID INTEGER PRIMARY KEY, lambda REAL NOT NULL DEFAULT 0,
  ft REAL NOT NULL DEFAULT 0, tipoUmid INTEGER NOT NULL DEFAULT 0, W50 REAL NOT NULL DEFAULT 0,
  W80 REAL NOT NULL DEFAULT 0, W100 REAL NOT NULL DEFAULT 0, fw REAL NOT NULL DEFAULT 0);
INSERT INTO ft VALUES
(1, 1, 0.031, 0.0033, 1, 0, 0, 0, 4), (1, 2, 0.036, 0.0036, 1, 0, 0, 0, 4), (1, 3, 0.04, 0.0041, 1, 0, 0, 0, 4),
(2, 4, 0.03, 0.003, 1, 0, 0, 0, 2.5), (2, 5, 0.036, 0.0034, 1, 0, 0, 0, 2.5),
(3, 6, 0.022, 0.0055, 1, 0, 0, 0, 6), (3, 7, 0.028, 0.005, 1, 0, 0, 0, 6),
(4, 8, 0.032, 0.0046, 1, 0, 0, 0, 4), (4, 9, 0.037, 0.005, 1, 0, 0, 0, 4), (4, 10, 0.045, 0.0058, 1, 0, 0, 0, 4),
(5, 11, 0.04, 0.0035, 2, 0.008, 0.011, 0.0126, 6),
(6, 12, 0.5, 0.001, 1, 0.007, 0.012, 0.0158, 10);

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
UPDATE materiali SET massaSup=spess*rho, res=spess/lambda;

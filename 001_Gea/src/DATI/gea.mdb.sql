-- gea.mdb: pipe diameters and local pressure-loss coefficients (UNI 9182), read-only reference data.
CREATE TABLE diametri (ID INTEGER NOT NULL DEFAULT 0, DN TEXT COLLATE NOCASE, diam TEXT COLLATE NOCASE);
INSERT INTO diametri VALUES (1,'16x2','Ø12'),(2,'18x2','Ø14'),(3,'26x3','Ø20'),(4,'32x3','Ø26'),(5,'40x3.5','Ø33'),
(6,'50x4','Ø42'),(7,'63x4.5','Ø54'),(8,'75x8.4','Ø58'),(9,'75x6.8','Ø61'),(10,'110x10','Ø90');
CREATE TABLE catPL (ID INTEGER NOT NULL DEFAULT 0, cat TEXT COLLATE NOCASE, descr TEXT COLLATE NOCASE);
INSERT INTO catPL VALUES (1,'001','Curve'),(2,'002','Diramazioni e confluenze'),(3,'003','Variazioni di sezione'),
(4,'004','Valvole');
CREATE TABLE perditeLoc (ID INTEGER NOT NULL DEFAULT 0, nr INTEGER NOT NULL DEFAULT 0, cat TEXT COLLATE NOCASE,
descr TEXT COLLATE NOCASE, K DOUBLE NOT NULL DEFAULT 0, Ph DOUBLE NOT NULL DEFAULT 0);
INSERT INTO perditeLoc (ID,cat,descr,K) VALUES (1,'001','Curva stretta a 90° (r/d = 1,5)',1.0),
(2,'001','Curva normale a 90° (r/d = 2,5)',0.5),(3,'001','Curva larga a 90° (r/d > 3,5)',0.3),
(4,'001','Curva stretta a U (r/d = 1,5)',2.0),(5,'002','Diramazione semplice a T',1.0),
(6,'002','Confluenza semplice a T',1.0),(7,'002','Diramazione doppia a T',3.0),(8,'002','Confluenza doppia a T',3.0),
(9,'003','Allargamento',1.0),(10,'003','Restringimento',0.5),(11,'004','Valvola di intercettazione diritta',8.5),
(12,'004','Saracinesca a passaggio ridotto',1.0),(13,'004','Valvola a sfera a passaggio totale',0.2);
CREATE TABLE perditeLocK (ID INTEGER NOT NULL DEFAULT 0, IDdiam INTEGER NOT NULL DEFAULT 0,
mat1 DOUBLE NOT NULL DEFAULT 0, mat2 DOUBLE NOT NULL DEFAULT 0);
INSERT INTO perditeLocK SELECT p.ID, d.ID, p.K, p.K FROM perditeLoc p, diametri d WHERE p.ID NOT IN (11,12) ORDER BY p.ID, d.ID;
INSERT INTO perditeLocK VALUES (11,1,10,10),(11,2,8.5,8.5),(11,3,7,7),(11,4,6,6),(11,5,5,5),(11,6,5,5),(11,7,5,5),
(11,8,5,5),(11,9,5,5),(11,10,5,5),(12,1,1.2,1.2),(12,2,1,1),(12,3,0.8,0.8),(12,4,0.6,0.6),(12,5,0.5,0.5),
(12,6,0.5,0.5),(12,7,0.5,0.5),(12,8,0.5,0.5),(12,9,0.5,0.5),(12,10,0.5,0.5);

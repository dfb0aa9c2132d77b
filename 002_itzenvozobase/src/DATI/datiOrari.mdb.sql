-- Hourly climate of a year (ClsClimaOra.LeggiDati, Bute 0): DATI\datiOrari.mdb. ClsClimaOra reads every row of a
-- province (sigla) ordered by mese, giorno, ora into its hourly arrays and takes the row order as the hour of the
-- year, so a province needs the full year: 8760 rows, ora 1..24 of each day. The rows are built here from the
-- typical day of each month of datiClimatici.mdb (UNI 10349:2016: temperN, pressioniN, irrMeseN, deltaT, ventoN):
-- temp = monthly mean + ph profile x daily range; radTot = the month's daily global horizontal irradiation
-- spread over the daylight hours of the mean day as a sine (solar time); press = vapour partial pressure
-- (Pa), the month's, at most the saturation pressure (PressSat, WMO); Urel (%) from it; vVent = mean wind (m/s).
CREATE TABLE datiOrari (sigla TEXT COLLATE NOCASE NOT NULL, mese INTEGER NOT NULL, giorno INTEGER NOT NULL,
  ora INTEGER NOT NULL, temp REAL NOT NULL DEFAULT 0, radTot REAL NOT NULL DEFAULT 0, press REAL NOT NULL DEFAULT 0,
  Urel REAL NOT NULL DEFAULT 0, vVent REAL NOT NULL DEFAULT 0);

-- typical day of each month: mean temperature (C), daily range (C), daily global horizontal irradiation (Wh/m2),
-- vapour pressure (Pa), wind (m/s), sunrise (solar hour)
CREATE TEMP TABLE mese (sigla, mese, giorni, temp, escurs, rad, press, vVent, alba);
INSERT INTO mese VALUES
('MI', 1, 31, 2.5, 6, 1222, 620, 1.3, 7.52),
('MI', 2, 28, 4.6, 8, 2056, 660, 1.3, 6.88),
('MI', 3, 31, 9.6, 10, 3361, 860, 1.3, 6.14),
('MI', 4, 30, 13.9, 10, 4528, 1140, 1.3, 5.35),
('MI', 5, 31, 18.6, 10, 5556, 1520, 1.3, 4.66),
('MI', 6, 30, 22.7, 10, 6222, 1870, 1.3, 4.29),
('MI', 7, 31, 25.1, 11, 6389, 2100, 1.3, 4.44),
('MI', 8, 31, 24.2, 11, 5333, 2050, 1.3, 5.02),
('MI', 9, 30, 19.8, 10, 3889, 1680, 1.3, 5.77),
('MI', 10, 31, 14.3, 8, 2389, 1320, 1.3, 6.56),
('MI', 11, 30, 8.6, 6, 1333, 960, 1.3, 7.29),
('MI', 12, 31, 3.7, 5, 1000, 680, 1.3, 7.69),
('RM', 1, 31, 8.3, 9, 2056, 850, 2.6, 7.34),
('RM', 2, 28, 9.1, 9, 2861, 870, 2.6, 6.77),
('RM', 3, 31, 11.6, 10, 4083, 1000, 2.6, 6.12),
('RM', 4, 30, 14.3, 11, 5111, 1170, 2.6, 5.43),
('RM', 5, 31, 18.5, 11, 6139, 1510, 2.6, 4.82),
('RM', 6, 30, 22.6, 12, 6806, 1860, 2.6, 4.5),
('RM', 7, 31, 25.4, 12, 7000, 2070, 2.6, 4.63),
('RM', 8, 31, 25.5, 12, 6083, 2120, 2.6, 5.14),
('RM', 9, 30, 21.9, 12, 4667, 1810, 2.6, 5.8),
('RM', 10, 31, 17.8, 11, 3306, 1510, 2.6, 6.5),
('RM', 11, 30, 12.9, 9, 2194, 1160, 2.6, 7.13),
('RM', 12, 31, 9.1, 8, 1778, 910, 2.6, 7.48);
-- hourly temperature profile: fraction of the daily range around the mean (the ph table of datiClimatici.mdb)
CREATE TEMP TABLE ora (ora, ph);
INSERT INTO ora VALUES
(1, -0.307), (2, -0.357), (3, -0.397), (4, -0.427), (5, -0.437), (6, -0.417), (7, -0.367), (8, -0.277), (9, -0.147), (10, 0.003), (11, 0.173), (12, 0.333),
(13, 0.453), (14, 0.533), (15, 0.563), (16, 0.533), (17, 0.463), (18, 0.353), (19, 0.223), (20, 0.093), (21, -0.017), (22, -0.117), (23, -0.197), (24, -0.257);

WITH RECURSIVE giorno(g) AS (SELECT 1 UNION ALL SELECT g + 1 FROM giorno WHERE g < 31),
ore AS (SELECT m.*, g, o.ora, o.ph, max(sin(pi() * (o.ora - 0.5 - m.alba) / (24 - 2 * m.alba)), 0) AS w
  FROM mese m JOIN giorno ON g <= m.giorni CROSS JOIN ora o),
val AS (SELECT *, round(temp + ph * escurs, 1) AS t FROM ore),
sat AS (SELECT *, 610.5 * exp(CASE WHEN t > 0 THEN 17.269 * t / (237.3 + t) ELSE 21.875 * t / (265.5 + t) END) AS ps
  FROM val)
INSERT INTO datiOrari
SELECT sigla, mese, g, ora, t, round(rad * w / sum(w) OVER (PARTITION BY sigla, mese, g), 1),
  round(min(press, ps)), round(100 * min(press, ps) / ps, 1), vVent
FROM sat ORDER BY sigla, mese, g, ora;

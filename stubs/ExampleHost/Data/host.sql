-- Sample data of the example host: the host's tables that the plug-in's queries join, with one
-- property (LG0001) of two floors, and a few assignments of the plug-in.
CREATE TABLE ixuser (id int PRIMARY KEY, name nvarchar(100));
CREATE TABLE qrr_raum (rkv_id nvarchar(50) PRIMARY KEY, tuersnr nvarchar(20), flaeche float, hoehe nvarchar(20));
CREATE TABLE qrr_luftraum (rkv_id nvarchar(50) PRIMARY KEY, flaeche nvarchar(20));
CREATE TABLE t_items_area (rkv_id nvarchar(50) PRIMARY KEY);
CREATE TABLE qrr_geschoss (rkv_id nvarchar(50), Unterscheidung nvarchar(50), geschossflaeche float, mittlere_geschosshoehe float);

INSERT INTO ixuser VALUES (1, 'Anna Berger');
INSERT INTO qrr_raum VALUES ('LG0001GEB01E00R001', '0.01', 24.5, '2.80');
INSERT INTO qrr_raum VALUES ('LG0001GEB01E00R002', '0.02', 18, '2.80');
INSERT INTO qrr_raum VALUES ('LG0001GEB01E00R003', '0.03', 12.25, 'k.A.');
INSERT INTO qrr_raum VALUES ('LG0001GEB01E01R001', '1.01', 30, '3.10');
INSERT INTO qrr_raum VALUES ('LG0001GEB01E01R002', '1.02', 15.5, '2.60');
INSERT INTO qrr_luftraum VALUES ('LG0001GEB01E01L001', '8.75');
INSERT INTO t_items_area SELECT rkv_id FROM qrr_raum;
INSERT INTO t_items_area SELECT rkv_id FROM qrr_luftraum;
INSERT INTO qrr_geschoss VALUES ('LG0001GEB01E00', 'Erdgeschoss', 70, 3.2);
INSERT INTO qrr_geschoss VALUES ('LG0001GEB01E01', '1. Obergeschoss', 65, 3.4);

INSERT INTO t_em_energieflaechen_bereiche (Bereich) VALUES ('Beheizte Fläche');
INSERT INTO t_em_energieflaechen_bereiche (Bereich) VALUES ('Gekühlte Fläche');
INSERT INTO t_em_energieflaechen VALUES ('LG0001GEB01E00R001', 1, 100, '21', 'Büro', 1, '2026-11-02 09:30:00');
INSERT INTO t_em_energieflaechen VALUES ('LG0001GEB01E00R002', 1, 50, '19', NULL, 1, '2026-11-02 09:31:00');
INSERT INTO t_em_energieflaechen VALUES ('LG0001GEB01E01R001', 1, 100, '21', NULL, 1, '2026-11-03 14:00:00');
INSERT INTO t_em_energieflaechen VALUES ('LG0001GEB01E01L001', 1, 100, NULL, NULL, 1, '2026-11-03 14:05:00');
INSERT INTO t_em_energieflaechen VALUES ('LG0001GEB01E01R002', 2, 100, '24', 'Serverraum', 1, '2026-11-04 10:00:00');

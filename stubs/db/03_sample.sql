-- Sample data for the example: one user who may see every module, a few rows per module.
INSERT INTO ixuser VALUES (1, 'Muster Max', '1001', 'mmuster', 'FM'), (2, 'Huber Anna', '1002', 'ahuber', 'FM');
INSERT INTO ixxtab VALUES (1, 1, 10);
INSERT INTO t_rkvvsecpolicy (id, providedname, grouplevel, allowread, rkv_id)
SELECT 100 + n, p, 100, true, NULL FROM unnest(ARRAY['AFBManagement', 'Alarmierungsmanagement', 'Aufzugsmanagement', 'Brandschutz', 'BrandschutzBuch',
  'Belegungsmanagement', 'Buechermanagement', 'Firmenverwaltung', 'Flaechenmanagement', 'ImmoReports', 'Kostenstellen', 'Kunstgutermanagement',
  'Liegenschaftsmanagement', 'Mietflmgmt', 'Objektmanagement', 'Parkplatzmanagement', 'Personaldatenverwaltung', 'ProzessDokumente',
  'Reinigungsmanagement', 'Schluessel', 'Dokumentenmanagement', 'Berichtsmanagement']) WITH ORDINALITY AS t(p, n);
INSERT INTO ixxtab SELECT 9, 10, id FROM t_rkvvsecpolicy;

INSERT INTO t_liegenschaft VALUES
 ('100001', 'Amtshaus Mitte', 'Verwaltung', 'Hauptstraße', '1', '1010', 'Wien', 'Bund'),
 ('100002', 'Schule Nord', 'Schule', 'Nordweg', '12', '1210', 'Wien', 'Land'),
 ('100003', 'Depot Süd', 'Lager', 'Südring', '5', '1100', 'Wien', 'Bund');
INSERT INTO t_objekt VALUES
 ('100001', '001', 'Hauptgebäude', 'Hauptstraße', '1', '1001;', '1002;', '1001;', '1003;', '1002;', NULL, '1004;', '1003;', '1003;', '1001;', '1004;', '1004;', '1002;', '1001;'),
 ('100001', '002', 'Nebengebäude', 'Hauptstraße', '1a', '1001;1003;', '1002;', '1001;', NULL, '1002;', NULL, NULL, '1003;', '1003;', NULL, NULL, '1004;', NULL, '1001;'),
 ('100002', '001', 'Schulgebäude', 'Nordweg', '12', '1002;', '1004;', '1002;', NULL, '1004;', NULL, '1003;', '1003;', NULL, '1002;', NULL, NULL, NULL, '1002;'),
 ('100003', '001', 'Halle A', 'Südring', '5', '1003;', NULL, '1003;', '1004;', NULL, NULL, NULL, NULL, '1004;', NULL, NULL, NULL, '1003;', NULL);
INSERT INTO t_fms_person VALUES
 ('1001', 'Muster Max', 'FM-01', 'Facility Management', '100001,100002,100003,', '101', '+43 1 5000', 'max.muster@example.org'),
 ('1002', 'Huber Anna', 'FM-02', 'Facility Management', '100001,', '102', '+43 1 5000', 'anna.huber@example.org'),
 ('1003', 'Berger Karl', 'HT-01', 'Haustechnik', '100002,', NULL, NULL, NULL),
 ('1004', 'Wagner Eva', 'SI-01', 'Sicherheit', '100003,', '104', '+43 1 5000', 'eva.wagner@example.org');
INSERT INTO t_stub_zuweisung_pers VALUES ('1001', 'Brandschutz', '100001'), ('1001', 'Liegenschaftsmanagement', '100002'), ('1002', 'Objektmanagement', '100001-001'), ('1003', 'Schluessel', '100002');
INSERT INTO t_stub_belegung VALUES ('1001', '100001-001-0001', '2025-01-01', NULL), ('1002', '100002-001-0003', '2024-01-01', '2025-06-30');

INSERT INTO t_fm_version (berid, rkv_id, version, versionstext, aktuell)
SELECT b, l, 1, 'Bestand 2026', true FROM generate_series(1, 6) b, unnest(ARRAY['100001', '100002', '100003']) l ORDER BY l, b;
INSERT INTO t_fm_version (berid, rkv_id, version, versionstext, aktuell) VALUES (1, '100001', 2, 'Planung 2027', false), (3, '100001', 2, 'Umbau 2027', false);
INSERT INTO t_flnorm VALUES (1, 'DIN 277'), (2, 'ÖNORM B 1800');
INSERT INTO t_flnutz VALUES (1, 'Büro'), (2, 'Balkon'), (3, 'Lager');

INSERT INTO t_alarman_text (filename, editors, bezeichnung, alarmtext) VALUES
 ('100001-001_Brandalarm.txt', '1001;1002;', 'Brandalarm Hauptgebäude', 'Gebäude räumen, Feuerwehr 122 verständigen.'),
 ('100002-001_Einbruch.txt', '1003;', 'Einbruchalarm Schule', 'Polizei 133 verständigen, Schulwart informieren.'),
 ('100003-001_Wasser.txt', '1001;', 'Wasserschaden Halle', 'Haupthahn schließen, Haustechnik rufen.');
INSERT INTO qrr_raum VALUES ('100001-001-0001', 'E.01', 'R001', 'Büro'), ('100001-001-0002', '', 'R002', 'Archiv'), ('100003-001-0001', '', '', 'Lagerraum');
INSERT INTO t_bu_inventar (invnr, kbez, titel, autor, beschlagwortung, standort, rkv_id) VALUES
 ('B-0001', 'FM-Handbuch', 'Handbuch Facility Management', 'Meier', 'Facility, Betrieb', '100001-001', '100001-001-0001'),
 ('B-0002', 'Brandschutz', 'Brandschutz in der Praxis', 'Gruber', 'Brandschutz', '100001-001', '100001-001-0002'),
 ('B-0003', 'Schulbau', 'Schulbau heute', 'Novak', 'Schule, Planung', '100002', NULL);
INSERT INTO t_ku_inventar (inventarnr, bezeichnung, kuenstler, art, rkv_id, raum_id) VALUES
 ('K-100', 'Donaulandschaft', 'Anonym', 'Ölgemälde', '100001-001', '100001-001-0002'),
 ('K-101', 'Bronzefigur', 'Steiner', 'Skulptur', '100003-001', '100003-001-0001');
INSERT INTO t_firmenverwaltung (gewerk, liegid, firma, uidnummer, plz, ort, adresse, tel, email, ansp1, geloescht, chuid, chdat, projekt) VALUES
 ('Reinigung', '100001', 'Sauber GmbH', 'ATU11111111', '1030', 'Wien', 'Putzgasse 3', '+43 1 111', 'office@sauber.example', 'Frau Klar', 0, 1, '2026-10-01 08:00', 'Reinigung 2026'),
 ('Aufzüge', '100002', 'Lift AG', 'ATU22222222', '4020', 'Linz', 'Schachtweg 7', '+43 732 222', 'info@lift.example', 'Herr Hoch', 0, 1, '2026-09-15 12:00', NULL),
 ('Elektro', '100003', 'Strom & Co', 'ATU33333333', '8010', 'Graz', 'Kabelstraße 1', NULL, NULL, NULL, NULL, NULL, NULL, NULL);
INSERT INTO t_aufzug (lift_id, lieg_id, objekt_id, art, fabriksnr) VALUES
 ('L-01', '100001', '001', 'Personenaufzug', 'F-1001'), ('L-02', '100001', '002', 'Lastenaufzug', 'F-1002'), ('L-03', '100002', '001', 'Personenaufzug', 'F-2001');
INSERT INTO t_miet_preis_typ (name) VALUES ('Büromiete'), ('Lagermiete');
INSERT INTO t_miet_mieter (name) VALUES ('Alpha Beratung'), ('Beta Logistik');
INSERT INTO t_miet_areal (rkv_id, name, status, miet_typ, flnutz_id, flaeche, sonderkosten, bemerkung) VALUES
 ('100001-001', 'Büro EG', NULL, 1, 1, 120, 0, NULL),
 ('100001-002', 'Balkon OG', NULL, 1, 2, 15, 0, 'Balkon zum Büro'),
 ('100003-001', 'Halle Nord', NULL, 2, 3, 500, 250, NULL),
 ('100002-001', 'Alter Lagerraum', 'geloescht', 2, 3, 40, 0, NULL);
INSERT INTO t_miet_mieter_zuw (areal_id, mieter_id, date_from, date_to) VALUES (1, 1, '20250101000000', '20271231000000'), (2, 1, '20250101000000', '20271231000000'), (3, 2, '20260101000000', '20281231000000');
INSERT INTO t_pm_doc (typ, bezeichnung, laufzeitvon, laufzeitbis, bemerkung) VALUES
 ('Wartungsvertrag', 'Aufzugswartung', '2025-01-01', '2027-12-31', 'jährlich'),
 ('Reinigungsvertrag', 'Unterhaltsreinigung', '2026-01-01', '2026-12-31', NULL),
 ('Mietvertrag', 'Lagerhalle', '2026-01-01', '2028-12-31', NULL);
INSERT INTO t_pm_vertrag VALUES (1, '100002'), (2, '100001'), (3, '100003-001');
INSERT INTO t_schlm_anlage (nr, name, lieg_id, hersteller) VALUES ('SA-01', 'Hauptschließanlage Amtshaus', '100001', 'Evva'), ('SA-02', 'Schließanlage Schule', '100002', 'Kaba');
INSERT INTO fmsproject VALUES ('100001', '100001'), ('100002', '100002'), ('100003', '100003');

INSERT INTO t_brandschutz (liegid, objekt_id, bs_beauf, bs_beauf_stv, bs_bsb_gesondert, bs_bswart, letzte_pruefung, naechste_pruefung, bemerkung) VALUES
 ('100001', '000', '1001;', '1002;', '1003;', '1004;', '2026-03-01', '2027-03-01', 'Gesamte Liegenschaft'),
 ('100002', '001', '1002;', '1003;', '1001;', '1004;1003;', '2025-11-15', '2026-11-15', NULL),
 ('100003', '001', '1003;', NULL, NULL, '1004;', '2026-06-30', '2027-06-30', NULL);
INSERT INTO t_brandschutz_schulung VALUES ('1001', 'Brandschutzbeauftragter Grundkurs', '2025-03-10', 'Verwaltung'), ('1002', 'Brandschutzwart', '2026-02-01', 'Schule'), ('1004', 'Brandschutzwart', '2024-05-20', 'Lager');
INSERT INTO t_brandschutzbuch_rundgang (liegid, objekt_id, jahr, rundgangwann, dauer, dauermin, abgeschlossen) VALUES
 ('100001', '001', 2025, '2025-03-12 09:00', 1, 30, 1), ('100002', '001', 2025, '2025-06-20 10:00', 0, 45, 0),
 ('100001', '001', 2026, '2026-01-14 08:30', 2, 0, 1), ('100001', '002', 2026, '2026-02-18 13:00', 1, 15, 0), ('100002', '001', 2026, '2026-01-27 11:00', 0, 50, 1);
INSERT INTO t_brandschutzbuch_rundgangmangel (refidrundgang, art, klassifizierung, beschreibung, perserinnerung) VALUES
 (1, 'Fluchtweg', 'A', 'Fluchtweg verstellt', '1001;'), (1, 'Feuerlöscher', 'B', 'Prüfplakette abgelaufen', '1001;1002;'),
 (3, 'Fluchtweg', 'B', 'Notbeleuchtung defekt', '1002;'), (3, 'Brandschutztür', 'A', 'Tür verkeilt', '1001;'), (5, 'Feuerlöscher', 'C', 'Löscher fehlt', '1003;');
INSERT INTO t_liegenschaft_inventarisierung (liegid, jahr, bezeichnung, wert) VALUES
 ('100001-000-000', 2024, 'Inventur Amtshaus', 250000), ('100001-001-000', 2025, 'Inventur Hauptgebäude', 180000), ('100002-000-000', 2025, 'Inventur Schule', 90000);

INSERT INTO t_doc_cat VALUES (1, 'Pläne', 'plaene', 'Dokumentenmanagement'), (2, 'Verträge', 'vertraege', 'Dokumentenmanagement');
INSERT INTO t_doc_wordtocat VALUES (1, 1, 'Grundriss'), (2, 1, 'Mietvertrag');
INSERT INTO ixdoc (path, name, ext, hid, rkv, cruid, crdat) VALUES
 ('\\dox\plaene', 'Grundriss_EG', 'pdf', 'H001.01', 'HID', 1, '2026-11-03 10:00'),
 ('\\dox\vertraege', 'Mietvertrag_Beta', 'pdf', 'H003', 'HID', 2, '2026-12-01 09:30'),
 ('\\dox\plaene', 'Lageplan', 'dwg', NULL, 'RKV', 1, '2025-05-05 15:00');
INSERT INTO torterio_dox.pidx VALUES ('H001', '100001-001'), ('H003', '100003');
INSERT INTO t_doc_ext VALUES (1, 1, 1, 1, '100001-001', 'Grundriss Erdgeschoss', 'AZ-2026-01'), (2, 2, 1, 2, '100003', 'Mietvertrag Halle', 'AZ-2026-02'), (3, 1, 1, NULL, '100002', 'Lageplan Schule', 'AZ-2025-07');

INSERT INTO t_fm_berichte_vorlagen (vorlagenname, cruid, crdat) VALUES ('Auswahl Mitte und Süd', 1, '2026-12-01 09:00'), ('Schulen', 1, '2026-12-01 09:05');
INSERT INTO t_fm_berichte_zuw (vorlagenrefid, rkvids) VALUES (1, '100001;100003');

-- The host's tables (stand-in): every table the plug-in's SQL names, with the columns it reads, and the stand-in's own tables.
CREATE TABLE t_liegenschaft (liegid text PRIMARY KEY, wirtschaftskoerper text, objekttyp text, strasse text, hausnr text, plz text, ort text, eigentuemer text);
CREATE TABLE t_objekt (liegid text, objid text, bez text, strasse text, hausnr text, brand_beauf text, brand_vertret text,
  management_int text, management_ext text, betreuung_int text, betreuung_ext text, portier text, betr_hochbau text, betr_haustech text,
  polreferent text, alarm_aufzuege text, alarm_heizung text, alarm_zutritt text, sicherheitsbeauftragter text, PRIMARY KEY (liegid, objid));
CREATE TABLE t_fm_version (id serial, berid int, rkv_id text, version int, versionstext text, aktuell boolean);
CREATE TABLE t_flnorm (flnorm_id int, flnorm_text text);
CREATE TABLE t_flnutz (flnutz_id int, flnutz_text text);
CREATE TABLE t_alarman_text (autoid serial PRIMARY KEY, filename text, editors text, bezeichnung text, alarmtext text);
CREATE TABLE qrr_raum (rkv_id text, tuersnr text, raumbuchnummer text, bez text);
CREATE TABLE t_bu_inventar (id serial PRIMARY KEY, invnr text, kbez text, titel text, autor text, beschlagwortung text, standort text, rkv_id text);
CREATE TABLE t_ku_inventar (id serial PRIMARY KEY, inventarnr text, bezeichnung text, kuenstler text, art text, rkv_id text, raum_id text);
CREATE TABLE t_firmenverwaltung (autoid serial PRIMARY KEY, gewerk text, liegid text, firma text, uidnummer text, aranr text, ankonr text, firmenbuchnr text,
  plz text, ort text, adresse text, handy text, tel text, fax text, email text, ansp1 text, funktion1 text, tel1 text, handy1 text, email1 text, fax1 text,
  ansp2 text, funktion2 text, tel2 text, handy2 text, email2 text, fax2 text, zahlungsbedingungen text, homepage text, bemerkung text, kommentar text,
  geloescht int, tel2firma text, kundennr text, chuid int, chdat timestamp, projekt text);
CREATE TABLE t_aufzug (auto_id serial PRIMARY KEY, lift_id text, lieg_id text, objekt_id text, art text, fabriksnr text);
CREATE TABLE t_miet_areal (areal_id serial PRIMARY KEY, rkv_id text, name text, status text, miet_typ int, flnutz_id int, flaeche numeric, sonderkosten numeric, bemerkung text);
CREATE TABLE t_miet_mieter (mieter_id serial PRIMARY KEY, name text);
CREATE TABLE t_miet_mieter_zuw (zuw_id serial PRIMARY KEY, areal_id int, mieter_id int, date_from text, date_to text);
CREATE TABLE t_miet_preis_typ (id serial PRIMARY KEY, name text);
CREATE TABLE t_pm_doc (autoid serial PRIMARY KEY, typ text, bezeichnung text, laufzeitvon timestamp, laufzeitbis timestamp, bemerkung text);
CREATE TABLE t_pm_vertrag (vertragsid int, rkvid text);
CREATE TABLE t_schlm_anlage (id serial PRIMARY KEY, nr text, name text, lieg_id text, hersteller text);
CREATE TABLE fmsproject (id text, rkv_key text);
CREATE TABLE t_brandschutz (auto_id serial PRIMARY KEY, liegid text, objekt_id text, bs_beauf text, bs_beauf_stv text, bs_bsb_gesondert text, bs_bswart text,
  letzte_pruefung timestamp, naechste_pruefung timestamp, bemerkung text);
CREATE TABLE t_brandschutz_schulung (pnr text, schulungsname text, schulungsdt timestamp, objecttype text);
CREATE TABLE t_brandschutzbuch_rundgang (autoid serial PRIMARY KEY, liegid text, objekt_id text, jahr int, rundgangwann timestamp, dauer int, dauermin int, abgeschlossen int);
CREATE TABLE t_brandschutzbuch_rundgangmangel (autoid serial PRIMARY KEY, refidrundgang int, art text, klassifizierung text, beschreibung text, perserinnerung text);
CREATE TABLE t_liegenschaft_inventarisierung (id serial PRIMARY KEY, liegid text, jahr int, bezeichnung text, wert numeric);
CREATE TABLE ixdoc (id serial PRIMARY KEY, path text, name text, ext text, hid text, rkv text, cruid int, crdat timestamp);
CREATE TABLE t_doc_ext (docid int, categoryid int, wid int, firmenid int, rkv_id text, bezeichnung text, az text);
CREATE TABLE t_doc_cat (categoryid int PRIMARY KEY, category text, catdir text, providedname text);
CREATE TABLE t_doc_wordtocat (categoryid int, wid int, word text);
CREATE TABLE ixuser (id int primary key, name text, pnr text, "user" text, organisation text);
CREATE TABLE ixxtab (xid int, id1 int, id2 int);
CREATE TABLE t_rkvvsecpolicy (id int, providedname text, grouplevel int, allowread boolean, rkv_id text);
CREATE TABLE t_fms_person (pnr text, ident text, dstnrzk text, orgbez text, liegids text, klappe text, hauptnrbez text, email text);
CREATE TABLE t_stub_zuweisung_pers (pnr text, modulname text, rkv_id text);
CREATE TABLE t_stub_listenansicht (modul text, name text, userid int, spaltenname text, typ text, wert text);
CREATE TABLE t_stub_belegung (pnr text, rkvid text, von timestamp, bis timestamp);

-- The program's database. The build runs this script through sqlite3 to make support.dll beside
-- the executable, unless a support.dll is already there.
CREATE TABLE Setup_table (var_name TEXT PRIMARY KEY, var_dec_value DECIMAL);
INSERT INTO Setup_table VALUES ('db_decimal_value', 0);

CREATE TABLE Amministrazioni (aa_id INTEGER PRIMARY KEY AUTOINCREMENT, cod_fisc TEXT, id_ente INTEGER,
  denominazione TEXT, rprog_nome TEXT, rprog_cognome TEXT);

CREATE TABLE Programmazioni_Triennali (table_id INTEGER PRIMARY KEY AUTOINCREMENT, anno_elenco_annuale TEXT,
  aa_id INTEGER);

CREATE TABLE Quadro_risorse (table_id INTEGER PRIMARY KEY AUTOINCREMENT, pt_id INTEGER, anno_inserim TEXT,
  pt_triennio TEXT,
  imp_vincolato_1 DECIMAL DEFAULT 0, imp_vincolato_2 DECIMAL DEFAULT 0, imp_vincolato_3 DECIMAL DEFAULT 0,
  imp_vincolato_totale DECIMAL DEFAULT 0,
  imp_mutuo_1 DECIMAL DEFAULT 0, imp_mutuo_2 DECIMAL DEFAULT 0, imp_mutuo_3 DECIMAL DEFAULT 0,
  imp_mutuo_totale DECIMAL DEFAULT 0,
  imp_capitali_privati_1 DECIMAL DEFAULT 0, imp_capitali_privati_2 DECIMAL DEFAULT 0,
  imp_capitali_privati_3 DECIMAL DEFAULT 0, imp_capitali_privati_totale DECIMAL DEFAULT 0,
  imp_trasf_immob_1 DECIMAL DEFAULT 0, imp_trasf_immob_2 DECIMAL DEFAULT 0, imp_trasf_immob_3 DECIMAL DEFAULT 0,
  imp_trasf_immob_totale DECIMAL DEFAULT 0,
  imp_stanz_bilancio_1 DECIMAL DEFAULT 0, imp_stanz_bilancio_2 DECIMAL DEFAULT 0,
  imp_stanz_bilancio_3 DECIMAL DEFAULT 0, imp_stanz_bilancio_totale DECIMAL DEFAULT 0,
  imp_altro_1 DECIMAL DEFAULT 0, imp_altro_2 DECIMAL DEFAULT 0, imp_altro_3 DECIMAL DEFAULT 0,
  imp_altro_totale DECIMAL DEFAULT 0,
  imp_1_totale DECIMAL DEFAULT 0, imp_2_totale DECIMAL DEFAULT 0, imp_3_totale DECIMAL DEFAULT 0);

CREATE TABLE Interventi_triennali (table_id INTEGER PRIMARY KEY AUTOINCREMENT, n_progressivo INTEGER,
  cod_interv_amm TEXT, anno_intervento TEXT, localizzazione_cod_istat TEXT, descrizione_interv TEXT,
  tipo_opera INTEGER, id_categoria INTEGER, piu_annualita TEXT,
  costo_stimato_1 DECIMAL DEFAULT 0, costo_stimato_2 DECIMAL DEFAULT 0, costo_stimato_3 DECIMAL DEFAULT 0,
  costo_stimato_tot DECIMAL DEFAULT 0, trasf_immob_flag TEXT, tipo_apporto_capitale INTEGER,
  imp_capitale_privato DECIMAL DEFAULT 0, pt_id INTEGER, has_int_annuale TEXT, order_id INTEGER);

CREATE TABLE Interventi_annuali (table_id INTEGER PRIMARY KEY AUTOINCREMENT, conf_urbanistica TEXT,
  conf_ambientale TEXT, stato_progettazione INTEGER, finalita INTEGER, priorita TEXT, trim_inizio_lav TEXT,
  anno_inizio_lav TEXT, trim_fine_lav TEXT, anno_fine_lav TEXT, id_rproc INTEGER, interv_triennale_id INTEGER);

CREATE TABLE Elenco_immobili (table_id INTEGER PRIMARY KEY AUTOINCREMENT, desc_immobile TEXT,
  piena_proprieta TEXT, solo_superficie TEXT, valore_stimato DECIMAL DEFAULT 0, annualita TEXT,
  interv_triennale_id INTEGER);

CREATE TABLE Resp_proc (id_rproc INTEGER PRIMARY KEY AUTOINCREMENT, cf_rproc TEXT, nome_rproc TEXT,
  cognome_rproc TEXT);

CREATE TABLE Note_schede (table_id INTEGER PRIMARY KEY AUTOINCREMENT, pt_id INTEGER, note_scheda1 TEXT,
  note_scheda2 TEXT, note_scheda3 TEXT, note_scheda2b TEXT);

-- Code lists of the three-year programme forms.
CREATE TABLE supp_tipo_interventi (id_intervento INTEGER PRIMARY KEY, cod_intervento TEXT, tipo_intervento TEXT);
INSERT INTO supp_tipo_interventi VALUES
  (1, '01', 'Nuova costruzione'), (2, '02', 'Demolizione'), (3, '03', 'Recupero'),
  (4, '04', 'Ristrutturazione'), (5, '05', 'Restauro'), (6, '06', 'Manutenzione ordinaria'),
  (7, '07', 'Manutenzione straordinaria'), (8, '08', 'Completamento'), (9, '09', 'Ampliamento'),
  (10, '99', 'Altro');

CREATE TABLE supp_categorie_intervento (id_cat_interv INTEGER PRIMARY KEY, cod_cat_interv TEXT, cat_interv TEXT,
  descr_cat_interv TEXT);
INSERT INTO supp_categorie_intervento VALUES
  (1, 'A01', '01', 'A01 01 - Stradali'),
  (2, 'A01', '02', 'A01 02 - Aeroportuali'),
  (3, 'A01', '03', 'A01 03 - Ferrovie'),
  (4, 'A01', '04', 'A01 04 - Marittime lacuali e fluviali'),
  (5, 'A01', '88', 'A01 88 - Altre modalità di trasporto'),
  (6, 'A02', '05', 'A02 05 - Difesa del suolo'),
  (7, 'A02', '11', 'A02 11 - Opere di protezione ambiente'),
  (8, 'A02', '15', 'A02 15 - Risorse idriche'),
  (9, 'A02', '99', 'A02 99 - Altre infrastrutture per ambiente e territorio'),
  (10, 'A03', '06', 'A03 06 - Produzione e distribuzione di energia elettrica'),
  (11, 'A03', '16', 'A03 16 - Produzione e distribuzione di energia non elettrica'),
  (12, 'A03', '99', 'A03 99 - Altre infrastrutture del settore energetico'),
  (13, 'A04', '07', 'A04 07 - Telecomunicazioni e tecnologie informatiche'),
  (14, 'A04', '13', 'A04 13 - Infrastrutture per l''agricoltura'),
  (15, 'A04', '14', 'A04 14 - Infrastrutture per la pesca'),
  (16, 'A04', '39', 'A04 39 - Infrastrutture per attività industriali'),
  (17, 'A04', '40', 'A04 40 - Annona, commercio e artigianato'),
  (18, 'A05', '08', 'A05 08 - Sociali e scolastiche'),
  (19, 'A05', '09', 'A05 09 - Abitative'),
  (20, 'A05', '11', 'A05 11 - Beni culturali'),
  (21, 'A05', '12', 'A05 12 - Sport e spettacolo'),
  (22, 'A05', '30', 'A05 30 - Sanitarie'),
  (23, 'A05', '31', 'A05 31 - Culto'),
  (24, 'A05', '32', 'A05 32 - Difesa'),
  (25, 'A05', '33', 'A05 33 - Direzionali e amministrative'),
  (26, 'A05', '34', 'A05 34 - Giudiziarie e penitenziarie'),
  (27, 'A05', '35', 'A05 35 - Igienico sanitario'),
  (28, 'A05', '36', 'A05 36 - Pubblica sicurezza'),
  (29, 'A05', '37', 'A05 37 - Turistico');

CREATE TABLE supp_tipo_apporto_cap_priv (id_tipo_apporto INTEGER PRIMARY KEY, cod_tipo_apporto TEXT,
  nome_tipo_apporto TEXT);
INSERT INTO supp_tipo_apporto_cap_priv VALUES
  (1, '01', 'Finanza di progetto'), (2, '02', 'Concessione di costruzione e gestione'),
  (3, '03', 'Sponsorizzazione'), (4, '04', 'Società partecipate o di scopo'), (5, '99', 'Altro');

CREATE TABLE supp_finalita (id_finalita INTEGER PRIMARY KEY, cod_finalita TEXT, nome_finalita TEXT);
INSERT INTO supp_finalita VALUES
  (1, 'MIS', 'Miglioramento e incremento di servizio'), (2, 'CPA', 'Conservazione del patrimonio'),
  (3, 'ADN', 'Adeguamento normativo'), (4, 'COP', 'Completamento d''opera'),
  (5, 'VAB', 'Valorizzazione beni vincolati'), (6, 'URB', 'Qualità urbana'),
  (7, 'AMB', 'Qualità ambientale');

CREATE TABLE supp_stati_progettazione (id_stato_prog INTEGER PRIMARY KEY, cod_stato_prog TEXT, nome_stato_prog TEXT);
INSERT INTO supp_stati_progettazione VALUES
  (1, 'SF', 'Studio di fattibilità'), (2, 'PP', 'Progetto preliminare'),
  (3, 'PD', 'Progetto definitivo'), (4, 'PE', 'Progetto esecutivo');

-- cod_istat is region, province and comune, three digits each; a region row has province and
-- comune '000', a province row comune '000', and '-' stands for the names a row doesn't have.
CREATE TABLE supp_codici_istat (cod_istat TEXT PRIMARY KEY, cod_regione TEXT, cod_prov TEXT, cod_comune TEXT,
  den_regione TEXT, den_prov TEXT, den_prov_sigla TEXT, den_comune TEXT);
CREATE TEMP TABLE capoluoghi (cod_regione, den_regione, cod_prov, den_prov, sigla, cod_comune, den_comune);
INSERT INTO capoluoghi VALUES
  ('001', 'Piemonte', '001', 'Torino', 'TO', '272', 'Torino'),
  ('002', 'Valle d''Aosta', '007', 'Aosta', 'AO', '003', 'Aosta'),
  ('003', 'Lombardia', '015', 'Milano', 'MI', '146', 'Milano'),
  ('004', 'Trentino-Alto Adige', '022', 'Trento', 'TN', '205', 'Trento'),
  ('005', 'Veneto', '027', 'Venezia', 'VE', '042', 'Venezia'),
  ('006', 'Friuli-Venezia Giulia', '032', 'Trieste', 'TS', '006', 'Trieste'),
  ('007', 'Liguria', '010', 'Genova', 'GE', '025', 'Genova'),
  ('008', 'Emilia-Romagna', '037', 'Bologna', 'BO', '006', 'Bologna'),
  ('009', 'Toscana', '048', 'Firenze', 'FI', '017', 'Firenze'),
  ('010', 'Umbria', '054', 'Perugia', 'PG', '039', 'Perugia'),
  ('011', 'Marche', '042', 'Ancona', 'AN', '002', 'Ancona'),
  ('012', 'Lazio', '058', 'Roma', 'RM', '091', 'Roma'),
  ('013', 'Abruzzo', '066', 'L''Aquila', 'AQ', '049', 'L''Aquila'),
  ('014', 'Molise', '070', 'Campobasso', 'CB', '006', 'Campobasso'),
  ('015', 'Campania', '063', 'Napoli', 'NA', '049', 'Napoli'),
  ('016', 'Puglia', '072', 'Bari', 'BA', '006', 'Bari'),
  ('017', 'Basilicata', '076', 'Potenza', 'PZ', '063', 'Potenza'),
  ('018', 'Calabria', '079', 'Catanzaro', 'CZ', '023', 'Catanzaro'),
  ('019', 'Sicilia', '082', 'Palermo', 'PA', '053', 'Palermo'),
  ('020', 'Sardegna', '092', 'Cagliari', 'CA', '009', 'Cagliari');
INSERT INTO supp_codici_istat
  SELECT cod_regione || '000000', cod_regione, '000', '000', den_regione, '-', '-', '-' FROM capoluoghi;
INSERT INTO supp_codici_istat
  SELECT cod_regione || cod_prov || '000', cod_regione, cod_prov, '000', den_regione, den_prov, sigla, '-' FROM capoluoghi;
INSERT INTO supp_codici_istat
  SELECT cod_regione || cod_prov || cod_comune, cod_regione, cod_prov, cod_comune, den_regione, den_prov, sigla, den_comune
  FROM capoluoghi;

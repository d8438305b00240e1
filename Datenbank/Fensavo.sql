-- Fensavo database (Fensavo.mdb): tables, views (the Access saved queries) and the rows the program needs at
-- start. SQLite dialect, read through the OleDb stand-in (stubs/OleDb); install.sh makes bin/Fensavo.mdb from it:
--   sqlite3 Fensavo.mdb < Datenbank/Fensavo.sql
-- Declared types give the .NET column types: VARCHAR(n)/LONGTEXT String, INTEGER Int32, SMALLINT Int16 (the 0/1
-- flags), DOUBLE Double, DATETIME DateTime (stored as text 'yyyy-MM-dd HH:mm:ss.fff'). Text that the program
-- compares or sorts is COLLATE NOCASE, as Jet compares text without case.
PRAGMA foreign_keys = OFF;

-- One row per language of the program (Sprache/Sprache in KPAOfflineIni.xml); the language-filtered views
-- give every row once per language.
CREATE TABLE LANGUAGE (LANGUAGE_ID VARCHAR(2) COLLATE NOCASE NOT NULL PRIMARY KEY);

-- Texts shown for the *_MSGKEY columns, per language.
CREATE TABLE MSG_DISPLAY (
    MSG_ID INTEGER NOT NULL PRIMARY KEY,
    MSG_LANGUAGE_ID VARCHAR(2) COLLATE NOCASE NOT NULL,
    MSG_KEY VARCHAR(50) COLLATE NOCASE NOT NULL,
    MSG_DISPLAY VARCHAR(50),
    UNIQUE (MSG_LANGUAGE_ID, MSG_KEY));
CREATE TABLE FENSAVO_PARAMS (
    PARAM_NAME VARCHAR(255) COLLATE NOCASE NOT NULL PRIMARY KEY,
    PARAM_VALUE VARCHAR(255));

-- Lookups: id, attributes and the key of their name in MSG_DISPLAY.
CREATE TABLE PRAEP_TYP (PRT_ID INTEGER NOT NULL PRIMARY KEY, PRT_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE PRAEP_STATUS (PST_ID INTEGER NOT NULL PRIMARY KEY, PST_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE MD_TYP (MDT_ID INTEGER NOT NULL PRIMARY KEY, MDT_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE MDO_STATUS (MDS_ID INTEGER NOT NULL PRIMARY KEY, MDS_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE QUALITAETS_MONOGR (QUA_ID INTEGER NOT NULL PRIMARY KEY, QUA_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE ZUS_EINHEIT (ZUE_ID INTEGER NOT NULL PRIMARY KEY, ZUE_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE STOFF_STATUS (STS_ID INTEGER NOT NULL PRIMARY KEY, STS_MSGKEY VARCHAR(50) COLLATE NOCASE);
CREATE TABLE HERSTELLVERFAHREN_STATUS (HVS_ID INTEGER NOT NULL PRIMARY KEY, HVS_MSGKEY VARCHAR(255) COLLATE NOCASE);
CREATE TABLE THERAPIE_RICHTUNG (
    THR_ID INTEGER NOT NULL PRIMARY KEY,
    THR_MSGKEY VARCHAR(50) COLLATE NOCASE,
    THR_EXPLIZITE_POTENZ SMALLINT NOT NULL DEFAULT 0);
-- Application forms (GAF_ID_PARENT NULL) and their dosage forms; one row per GAF_ID.
CREATE TABLE GALENISCHEFORM (
    GAF_ID INTEGER NOT NULL PRIMARY KEY,
    GAF_ID_PARENT INTEGER REFERENCES GALENISCHEFORM(GAF_ID),
    GAF_MSGKEY VARCHAR(50) COLLATE NOCASE,
    GAF_MD_REQUIRED SMALLINT NOT NULL DEFAULT 0);
-- Which forms a therapy direction offers.
CREATE TABLE TERI_GAFO (
    TEGA_ID INTEGER PRIMARY KEY AUTOINCREMENT,
    TEGA_THR_ID INTEGER,
    TEGA_GAF_ID INTEGER,
    UNIQUE (TEGA_THR_ID, TEGA_GAF_ID));
CREATE TABLE POTENZ (
    POT_ID INTEGER NOT NULL PRIMARY KEY,
    POT_CODE VARCHAR(10),
    POT_STEP DOUBLE NOT NULL,
    POT_LOG DOUBLE NOT NULL);
CREATE TABLE HERSTELLVERFAHREN (
    HVF_ID INTEGER NOT NULL PRIMARY KEY,
    HVF_NAME VARCHAR(50),
    HVF_MSGKEY VARCHAR(255) COLLATE NOCASE,
    HVF_MD_REQUIRED SMALLINT,
    HVF_SOR_IDX INTEGER,
    HVF_HVS_ID INTEGER REFERENCES HERSTELLVERFAHREN_STATUS(HVS_ID));

-- Substance master data (replaced by the import of the master data file).
CREATE TABLE STOFF_BEZEICHNUNG (
    STB_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    STB_NAME VARCHAR(100) COLLATE NOCASE);
CREATE TABLE STOFF (
    STF_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    STF_MD_REQUIRED SMALLINT,
    STF_TSE_FORM SMALLINT,
    STF_COMMENT LONGTEXT,
    STF_COMMENT_REFER SMALLINT,
    STF_KONTRA_IND LONGTEXT,
    STF_UAW LONGTEXT,
    STB_ID VARCHAR(36) COLLATE NOCASE REFERENCES STOFF_BEZEICHNUNG(STB_ID),
    STS_ID INTEGER REFERENCES STOFF_STATUS(STS_ID),
    THR_ID INTEGER REFERENCES THERAPIE_RICHTUNG(THR_ID),
    STF_PFLANZENTEIL VARCHAR(128));
CREATE TABLE STOFF_SYNONYM (
    STF_ID VARCHAR(36) COLLATE NOCASE NOT NULL REFERENCES STOFF(STF_ID),
    STB_ID VARCHAR(36) COLLATE NOCASE NOT NULL REFERENCES STOFF_BEZEICHNUNG(STB_ID),
    PRIMARY KEY (STF_ID, STB_ID));
-- Names as '@name1@name2…'.
CREATE TABLE STOFF_SYNONYMS (
    STF_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY REFERENCES STOFF(STF_ID),
    STF_SYNS_INC LONGTEXT,
    STF_SYNS_EXC LONGTEXT);
CREATE TABLE STOFF_MELDEVERFAHREN (
    STFMLD_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    STFMLD_POT_HOEHE DOUBLE,
    POT_ID INTEGER REFERENCES POTENZ(POT_ID),
    GAF_ID INTEGER REFERENCES GALENISCHEFORM(GAF_ID),
    STF_ID VARCHAR(36) COLLATE NOCASE REFERENCES STOFF(STF_ID));

-- User data: company base dossiers, master dossiers, preparations, compositions and the two link tables
-- (SetupUpdateFensavoDB carries them into a new database).
CREATE TABLE OFFLINE_FBD (
    FBD_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    FBD_NUMMER VARCHAR(6) COLLATE NOCASE,
    ZIH_NUMMER VARCHAR(12),
    HST_NUMMER VARCHAR(12),
    FBD_BEMERK VARCHAR(255),
    ZIH_BEMERK VARCHAR(255),
    HST_BEMERK VARCHAR(255));
CREATE TABLE OFFLINE_MDO (
    MDO_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    MDO_NUMMER VARCHAR(12) COLLATE NOCASE,
    MDO_BENENN VARCHAR(255),
    MDO_BESCHREIB VARCHAR(255),
    MDO_FIRST_EXPORTED DATETIME,
    MDO_LAST_EXPORTED DATETIME,
    MDO_LAST_SAVED DATETIME,
    FBD_ID VARCHAR(36) COLLATE NOCASE REFERENCES OFFLINE_FBD(FBD_ID),
    MDS_ID INTEGER REFERENCES MDO_STATUS(MDS_ID),
    MDT_ID INTEGER REFERENCES MD_TYP(MDT_ID));
CREATE TABLE OFFLINE_PRP (
    PRP_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    STF_ID VARCHAR(36) COLLATE NOCASE,
    PRP_SACHBEZ VARCHAR(255),
    PRP_ART_NR VARCHAR(255),
    PRP_FIRST_EXPORTED DATETIME,
    PRP_LAST_EXPORTED DATETIME,
    PRP_LAST_SAVED DATETIME,
    FBD_ID VARCHAR(36) COLLATE NOCASE REFERENCES OFFLINE_FBD(FBD_ID),
    PRT_ID INTEGER REFERENCES PRAEP_TYP(PRT_ID),
    THR_ID INTEGER REFERENCES THERAPIE_RICHTUNG(THR_ID),
    GAF_ID INTEGER REFERENCES GALENISCHEFORM(GAF_ID),
    PST_ID INTEGER REFERENCES PRAEP_STATUS(PST_ID),
    PRP_VALIDIERT SMALLINT);
CREATE TABLE OFFLINE_ZUS (
    ZUS_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    ZUS_POT_HOEHE DOUBLE,
    ZUS_MENGE DOUBLE,
    ZUE_ID INTEGER REFERENCES ZUS_EINHEIT(ZUE_ID),
    ZUS_PRAEZIS LONGTEXT,
    ZUS_PRAEZIS_2 LONGTEXT,
    PRP_ID VARCHAR(36) COLLATE NOCASE REFERENCES OFFLINE_PRP(PRP_ID),
    POT_ID INTEGER REFERENCES POTENZ(POT_ID),
    QUA_ID INTEGER REFERENCES QUALITAETS_MONOGR(QUA_ID),
    HVF_ID INTEGER REFERENCES HERSTELLVERFAHREN(HVF_ID),
    STF_ID VARCHAR(36) COLLATE NOCASE REFERENCES STOFF(STF_ID));
CREATE TABLE OFFLINE_PRAEP_MDS (
    PRP_ID VARCHAR(36) COLLATE NOCASE NOT NULL REFERENCES OFFLINE_PRP(PRP_ID),
    MDO_ID VARCHAR(36) COLLATE NOCASE NOT NULL REFERENCES OFFLINE_MDO(MDO_ID),
    PRIMARY KEY (PRP_ID, MDO_ID));
CREATE TABLE OFFLINE_PRAEP_GFS (
    PRP_GAF_ID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    PRP_ID VARCHAR(36) COLLATE NOCASE REFERENCES OFFLINE_PRP(PRP_ID),
    GAF_ID INTEGER REFERENCES GALENISCHEFORM(GAF_ID));
CREATE TABLE ChangeFBDImport (
    ChangeFBDImportID VARCHAR(36) COLLATE NOCASE NOT NULL PRIMARY KEY,
    ImportDate DATETIME);

-- Views (the saved queries). A language-filtered view joins LANGUAGE, so that each row appears once per
-- language even where a lookup or a text is missing; the others name things in German.
CREATE VIEW V_PRAEP_TYP AS
SELECT t.PRT_ID, m.MSG_DISPLAY AS PRT_NAME, l.LANGUAGE_ID AS PRT_LANGUAGE_ID
FROM PRAEP_TYP t CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = t.PRT_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_PRAEP_STATUS AS
SELECT s.PST_ID, m.MSG_DISPLAY AS PST_NAME, l.LANGUAGE_ID AS PRAEP_STATUS_LANGUAGE_ID
FROM PRAEP_STATUS s CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = s.PST_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_THERAPIERICHTUNG AS
SELECT t.THR_ID, l.LANGUAGE_ID AS THR_LANGUAGE_ID, m.MSG_DISPLAY AS THR_NAME, t.THR_EXPLIZITE_POTENZ
FROM THERAPIE_RICHTUNG t CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = t.THR_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

-- one row per (GAF_ID, allowed THR_ID) and language; GAF_THR_ID is NULL when no TERI_GAFO row exists
CREATE VIEW V_GALENISCHEFORM AS
SELECT g.GAF_ID_PARENT, g.GAF_ID, m.MSG_DISPLAY AS GAF_NAME, g.GAF_MD_REQUIRED,
       tg.TEGA_THR_ID AS GAF_THR_ID, l.LANGUAGE_ID AS GAF_LANGUAGE_ID
FROM GALENISCHEFORM g CROSS JOIN LANGUAGE l
LEFT JOIN TERI_GAFO tg ON tg.TEGA_GAF_ID = g.GAF_ID
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = g.GAF_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_QUALITAETS_MONOGR AS
SELECT q.QUA_ID, m.MSG_DISPLAY AS QUA_NAME, l.LANGUAGE_ID AS QUA_LANGUAGE_ID
FROM QUALITAETS_MONOGR q CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = q.QUA_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_MD_TYP AS
SELECT t.MDT_ID, m.MSG_DISPLAY AS MDT_NAME, l.LANGUAGE_ID AS MDT_LANGUAGE_ID
FROM MD_TYP t CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = t.MDT_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_MDO_STATUS AS
SELECT s.MDS_ID, m.MSG_DISPLAY AS MDS_NAME, l.LANGUAGE_ID AS MDS_LANGUAGE_ID
FROM MDO_STATUS s CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = s.MDS_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_ZUS_EINHEIT AS
SELECT e.ZUE_ID, m.MSG_DISPLAY AS ZUE_NAME, l.LANGUAGE_ID AS ZUE_LANGUAGE_ID
FROM ZUS_EINHEIT e CROSS JOIN LANGUAGE l
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = e.ZUE_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

-- HVF_NAME is the text of HVF_MSGKEY (a plain column keeps its declared type).
CREATE VIEW V_HERSTELLVERFAHREN AS
SELECT h.HVF_ID, m.MSG_DISPLAY AS HVF_NAME, h.HVF_MD_REQUIRED,
       s.HVS_MSGKEY, h.HVF_SOR_IDX, l.LANGUAGE_ID AS HVF_LANGUAGE_ID
FROM HERSTELLVERFAHREN h CROSS JOIN LANGUAGE l
LEFT JOIN HERSTELLVERFAHREN_STATUS s ON s.HVS_ID = h.HVF_HVS_ID
LEFT JOIN MSG_DISPLAY m ON m.MSG_KEY = h.HVF_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW v_praeparat AS
SELECT p.PRP_ID, p.STF_ID, p.PRP_SACHBEZ, sb.STB_NAME, p.FBD_ID, f.FBD_NUMMER,
       p.THR_ID, mt.MSG_DISPLAY AS THR_NAME, p.PRP_ART_NR, p.GAF_ID, mg.MSG_DISPLAY AS GAF_NAME,
       p.PRT_ID, mp.MSG_DISPLAY AS PRT_NAME, g.GAF_MD_REQUIRED, p.PST_ID,
       p.PRP_FIRST_EXPORTED, p.PRP_LAST_EXPORTED, p.PRP_LAST_SAVED, ms.MSG_DISPLAY AS PST_NAME,
       p.PRP_VALIDIERT, l.LANGUAGE_ID AS GAF_LANGUAGE_ID
FROM OFFLINE_PRP p CROSS JOIN LANGUAGE l
LEFT JOIN STOFF s              ON s.STF_ID = p.STF_ID
LEFT JOIN STOFF_BEZEICHNUNG sb ON sb.STB_ID = s.STB_ID
LEFT JOIN OFFLINE_FBD f        ON f.FBD_ID = p.FBD_ID
LEFT JOIN THERAPIE_RICHTUNG t  ON t.THR_ID = p.THR_ID
LEFT JOIN MSG_DISPLAY mt       ON mt.MSG_KEY = t.THR_MSGKEY AND mt.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN GALENISCHEFORM g     ON g.GAF_ID = p.GAF_ID
LEFT JOIN MSG_DISPLAY mg       ON mg.MSG_KEY = g.GAF_MSGKEY AND mg.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN PRAEP_TYP pt         ON pt.PRT_ID = p.PRT_ID
LEFT JOIN MSG_DISPLAY mp       ON mp.MSG_KEY = pt.PRT_MSGKEY AND mp.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN PRAEP_STATUS ps      ON ps.PST_ID = p.PST_ID
LEFT JOIN MSG_DISPLAY ms       ON ms.MSG_KEY = ps.PST_MSGKEY AND ms.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_MASTERDOSSIER AS
SELECT o.MDO_ID, o.MDO_NUMMER, o.MDO_BENENN, o.MDO_BESCHREIB, o.MDT_ID, mt.MSG_DISPLAY AS MDT_NAME,
       o.FBD_ID, f.FBD_NUMMER, o.MDO_FIRST_EXPORTED, o.MDO_LAST_EXPORTED, o.MDO_LAST_SAVED,
       o.MDS_ID, ms.MSG_DISPLAY AS MDS_NAME, l.LANGUAGE_ID AS MDS_LANGUAGE_ID
FROM OFFLINE_MDO o CROSS JOIN LANGUAGE l
LEFT JOIN OFFLINE_FBD f  ON f.FBD_ID = o.FBD_ID
LEFT JOIN MD_TYP t       ON t.MDT_ID = o.MDT_ID
LEFT JOIN MSG_DISPLAY mt ON mt.MSG_KEY = t.MDT_MSGKEY AND mt.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN MDO_STATUS s   ON s.MDS_ID = o.MDS_ID
LEFT JOIN MSG_DISPLAY ms ON ms.MSG_KEY = s.MDS_MSGKEY AND ms.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

-- not filtered by language: 'de' so that each link appears once
CREATE VIEW V_PRAEP_MDO AS
SELECT x.PRP_ID, x.MDO_ID, o.MDO_NUMMER, o.MDT_ID, mt.MSG_DISPLAY AS MDT_NAME, o.MDO_BENENN, o.MDO_BESCHREIB
FROM OFFLINE_PRAEP_MDS x
LEFT JOIN OFFLINE_MDO o  ON o.MDO_ID = x.MDO_ID
LEFT JOIN MD_TYP t       ON t.MDT_ID = o.MDT_ID
LEFT JOIN MSG_DISPLAY mt ON mt.MSG_KEY = t.MDT_MSGKEY AND mt.MSG_LANGUAGE_ID = 'de';

CREATE VIEW V_PRAEP_GFS AS
SELECT x.PRP_GAF_ID, x.PRP_ID, x.GAF_ID, m.MSG_DISPLAY AS GAF_NAME, g.GAF_MD_REQUIRED, g.GAF_ID_PARENT,
       l.LANGUAGE_ID AS GAF_LANGUAGE_ID
FROM OFFLINE_PRAEP_GFS x CROSS JOIN LANGUAGE l
LEFT JOIN GALENISCHEFORM g ON g.GAF_ID = x.GAF_ID
LEFT JOIN MSG_DISPLAY m    ON m.MSG_KEY = g.GAF_MSGKEY AND m.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

CREATE VIEW V_ZUSAMMENSETZUNG AS
SELECT z.ZUS_ID, z.STF_ID, sb.STB_NAME, z.POT_ID, po.POT_CODE, z.ZUS_POT_HOEHE, z.ZUS_MENGE,
       z.ZUE_ID, me.MSG_DISPLAY AS ZUE_NAME, z.QUA_ID, mq.MSG_DISPLAY AS QUA_NAME,
       z.HVF_ID, mh.MSG_DISPLAY AS HVF_NAME,
       z.ZUS_PRAEZIS, z.PRP_ID, h.HVF_MD_REQUIRED, s.STF_MD_REQUIRED, s.STF_TSE_FORM,
       mss.MSG_DISPLAY AS STS_NAME, s.THR_ID, mt.MSG_DISPLAY AS THR_NAME, z.ZUS_PRAEZIS_2,
       s.STF_PFLANZENTEIL, l.LANGUAGE_ID AS QUA_LANGUAGE_ID
FROM OFFLINE_ZUS z CROSS JOIN LANGUAGE l
LEFT JOIN STOFF s              ON s.STF_ID = z.STF_ID
LEFT JOIN STOFF_BEZEICHNUNG sb ON sb.STB_ID = s.STB_ID
LEFT JOIN POTENZ po            ON po.POT_ID = z.POT_ID
LEFT JOIN ZUS_EINHEIT e        ON e.ZUE_ID = z.ZUE_ID
LEFT JOIN MSG_DISPLAY me       ON me.MSG_KEY = e.ZUE_MSGKEY AND me.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN QUALITAETS_MONOGR q  ON q.QUA_ID = z.QUA_ID
LEFT JOIN MSG_DISPLAY mq       ON mq.MSG_KEY = q.QUA_MSGKEY AND mq.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN HERSTELLVERFAHREN h  ON h.HVF_ID = z.HVF_ID
LEFT JOIN MSG_DISPLAY mh       ON mh.MSG_KEY = h.HVF_MSGKEY AND mh.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN STOFF_STATUS st      ON st.STS_ID = s.STS_ID
LEFT JOIN MSG_DISPLAY mss      ON mss.MSG_KEY = st.STS_MSGKEY AND mss.MSG_LANGUAGE_ID = l.LANGUAGE_ID
LEFT JOIN THERAPIE_RICHTUNG t  ON t.THR_ID = s.THR_ID
LEFT JOIN MSG_DISPLAY mt       ON mt.MSG_KEY = t.THR_MSGKEY AND mt.MSG_LANGUAGE_ID = l.LANGUAGE_ID;

-- POTENZ = POT_CODE & STFMLD_POT_HOEHE (display text, e.g. 'D12'); whole numbers without '.0'
CREATE VIEW V_SPEZIFISCHE_POTENZ AS
SELECT m.STFMLD_ID, m.POT_ID,
       COALESCE(po.POT_CODE, '') ||
       CASE WHEN m.STFMLD_POT_HOEHE IS NULL THEN ''
            WHEN m.STFMLD_POT_HOEHE = CAST(m.STFMLD_POT_HOEHE AS INTEGER)
                 THEN CAST(CAST(m.STFMLD_POT_HOEHE AS INTEGER) AS TEXT)
            ELSE CAST(m.STFMLD_POT_HOEHE AS TEXT) END AS POTENZ,
       m.STF_ID, m.GAF_ID, m.STFMLD_POT_HOEHE
FROM STOFF_MELDEVERFAHREN m
LEFT JOIN POTENZ po ON po.POT_ID = m.POT_ID;

-- one row per substance (default name); not filtered by language: names in German
CREATE VIEW V_STOFF_DETAILS AS
SELECT s.STF_ID, s.STB_ID, s.STS_ID, b.STB_NAME, y.STF_SYNS_INC, y.STF_SYNS_EXC, s.STF_PFLANZENTEIL,
       s.THR_ID, s.STF_MD_REQUIRED, s.STF_TSE_FORM, s.STF_COMMENT, s.STF_KONTRA_IND, s.STF_UAW,
       ms.MSG_DISPLAY AS STS_NAME, mt.MSG_DISPLAY AS THR_NAME
FROM STOFF s
LEFT JOIN STOFF_BEZEICHNUNG b ON b.STB_ID = s.STB_ID
LEFT JOIN STOFF_SYNONYMS y    ON y.STF_ID = s.STF_ID
LEFT JOIN STOFF_STATUS st     ON st.STS_ID = s.STS_ID
LEFT JOIN MSG_DISPLAY ms      ON ms.MSG_KEY = st.STS_MSGKEY AND ms.MSG_LANGUAGE_ID = 'de'
LEFT JOIN THERAPIE_RICHTUNG t ON t.THR_ID = s.THR_ID
LEFT JOIN MSG_DISPLAY mt      ON mt.MSG_KEY = t.THR_MSGKEY AND mt.MSG_LANGUAGE_ID = 'de';

-- Rows the program needs at start. The ids are those of the program's enumerations (KPAGlobals).
INSERT INTO LANGUAGE (LANGUAGE_ID) VALUES ('de'), ('fr');
-- CheckPraeparate 'TRUE' makes the next start check the released preparations; has.version is the version of
-- the imported master data.
INSERT INTO FENSAVO_PARAMS (PARAM_NAME, PARAM_VALUE) VALUES ('CheckPraeparate', 'FALSE'), ('has.version', '0');
INSERT INTO PRAEP_TYP VALUES (1, 'preparationtype.1'), (2, 'preparationtype.2');
INSERT INTO PRAEP_STATUS VALUES (0, 'preparationstatus.0'), (2, 'preparationstatus.2'), (3, 'preparationstatus.3');
INSERT INTO MDO_STATUS VALUES (0, 'masterdossierstatus.0'), (2, 'masterdossierstatus.2'), (3, 'masterdossierstatus.3');
INSERT INTO MD_TYP VALUES (1, 'masterdossiertype.1'), (2, 'masterdossiertype.2'), (3, 'masterdossiertype.3');
INSERT INTO STOFF_STATUS VALUES (1, 'substancestatus.1'), (2, 'substancestatus.2');
INSERT INTO HERSTELLVERFAHREN_STATUS VALUES (1, 'manufacturingtechnique.status.1'), (2, 'manufacturingtechnique.status.2');
INSERT INTO ZUS_EINHEIT VALUES (0, 'unit.0'), (1, 'unit.1'), (2, 'unit.2'), (3, 'unit.3'), (4, 'unit.4'), (5, 'unit.5'),
    (6, 'unit.6'), (7, 'unit.7'), (8, 'unit.8'), (9, 'unit.9'), (10, 'unit.10'), (11, 'unit.11'), (12, 'unit.12'),
    (13, 'unit.13'), (14, 'unit.14');
INSERT INTO QUALITAETS_MONOGR VALUES (1, 'quality.1'), (2, 'quality.2'), (3, 'quality.3'), (4, 'quality.4'), (5, 'quality.5');
-- POT_STEP: dilution of one step; POT_LOG: its decimal logarithm.
INSERT INTO POTENZ VALUES (1, 'E', 10, 1), (2, 'D', 10, 1), (3, 'LK', 10, 1), (4, 'Q', 50000, 4.69897), (5, 'Pf', 10, 1),
    (6, 'MV', 10, 1);
INSERT INTO THERAPIE_RICHTUNG VALUES (1, 'therapy.1', 0), (2, 'therapy.2', 0), (3, 'therapy.3', 1), (4, 'therapy.4', 0),
    (5, 'therapy.5', 0), (6, 'therapy.6', 0), (7, 'therapy.7', 0), (8, 'therapy.8', 0), (9, 'therapy.9', 0),
    (10, 'therapy.10', 0), (11, 'therapy.11', 0), (12, 'therapy.12', 0);
INSERT INTO GALENISCHEFORM VALUES (1, NULL, 'galenicform.1', 0), (2, NULL, 'galenicform.2', 0), (3, NULL, 'galenicform.3', 1),
    (4, NULL, 'galenicform.4', 0), (5, NULL, 'galenicform.5', 0), (6, NULL, 'galenicform.6', 0), (7, NULL, 'galenicform.7', 0),
    (101, 1, 'galenicform.101', 0), (102, 1, 'galenicform.102', 0), (301, 3, 'galenicform.301', 0), (302, 3, 'galenicform.302', 0);
-- Every therapy direction offers internal and external use with their dosage forms; orthomolecular ones vitamins.
INSERT INTO TERI_GAFO (TEGA_THR_ID, TEGA_GAF_ID)
    SELECT t.THR_ID, g.GAF_ID FROM THERAPIE_RICHTUNG t, GALENISCHEFORM g
    WHERE g.GAF_ID IN (1, 3) OR g.GAF_ID_PARENT IN (1, 3) OR (g.GAF_ID = 5 AND t.THR_ID BETWEEN 4 AND 9)
    ORDER BY t.THR_ID, g.GAF_ID;
INSERT INTO HERSTELLVERFAHREN VALUES (1, 'Verfahren 1', 'manufacturingtechnique.1', 0, 1, 1),
    (2, 'Verfahren 2', 'manufacturingtechnique.2', 1, 2, 1), (3, 'Verfahren 3', 'manufacturingtechnique.3', 0, 3, 2);

INSERT INTO MSG_DISPLAY (MSG_LANGUAGE_ID, MSG_KEY, MSG_DISPLAY) VALUES
    ('de', 'preparationtype.1', 'Einzelmittel'), ('fr', 'preparationtype.1', 'Remède unitaire'),
    ('de', 'preparationtype.2', 'Komplexmittel'), ('fr', 'preparationtype.2', 'Remède complexe'),
    ('de', 'preparationstatus.0', 'Neu'), ('fr', 'preparationstatus.0', 'Nouveau'),
    ('de', 'preparationstatus.2', 'Bereit f. Export'), ('fr', 'preparationstatus.2', 'Prêt pour l''export'),
    ('de', 'preparationstatus.3', 'Exportiert'), ('fr', 'preparationstatus.3', 'Exporté'),
    ('de', 'masterdossierstatus.0', 'Neu'), ('fr', 'masterdossierstatus.0', 'Nouveau'),
    ('de', 'masterdossierstatus.2', 'Freigegeben'), ('fr', 'masterdossierstatus.2', 'Validé'),
    ('de', 'masterdossierstatus.3', 'Exportiert'), ('fr', 'masterdossierstatus.3', 'Exporté'),
    ('de', 'masterdossiertype.1', 'Stoff'), ('fr', 'masterdossiertype.1', 'Substance'),
    ('de', 'masterdossiertype.2', 'Applikationsart'), ('fr', 'masterdossiertype.2', 'Mode d''application'),
    ('de', 'masterdossiertype.3', 'Herstellung'), ('fr', 'masterdossiertype.3', 'Fabrication'),
    ('de', 'substancestatus.1', 'aktiv'), ('fr', 'substancestatus.1', 'actif'),
    ('de', 'substancestatus.2', 'inaktiv'), ('fr', 'substancestatus.2', 'inactif'),
    ('de', 'unit.0', 'keine'), ('fr', 'unit.0', 'aucune'),
    ('de', 'unit.1', '%'), ('fr', 'unit.1', '%'),
    ('de', 'unit.2', '‰'), ('fr', 'unit.2', '‰'),
    ('de', 'unit.3', 'ppm'), ('fr', 'unit.3', 'ppm'),
    ('de', 'unit.4', 'andere'), ('fr', 'unit.4', 'autre'),
    ('de', 'unit.5', 'ppb'), ('fr', 'unit.5', 'ppb'),
    ('de', 'unit.6', 'mg/g'), ('fr', 'unit.6', 'mg/g'),
    ('de', 'unit.7', 'g/g'), ('fr', 'unit.7', 'g/g'),
    ('de', 'unit.8', 'ml/ml'), ('fr', 'unit.8', 'ml/ml'),
    ('de', 'unit.9', 'µl/l'), ('fr', 'unit.9', 'µl/l'),
    ('de', 'unit.10', 'ml/l'), ('fr', 'unit.10', 'ml/l'),
    ('de', 'unit.11', 'g'), ('fr', 'unit.11', 'g'),
    ('de', 'unit.12', 'ml'), ('fr', 'unit.12', 'ml'),
    ('de', 'unit.13', 'Potenz'), ('fr', 'unit.13', 'Dynamisation'),
    ('de', 'unit.14', 'negativ'), ('fr', 'unit.14', 'négatif'),
    ('de', 'quality.1', 'Ph. Eur.'), ('fr', 'quality.1', 'Ph. Eur.'),
    ('de', 'quality.2', 'HAB'), ('fr', 'quality.2', 'HAB'),
    ('de', 'quality.3', 'Ph. Helv.'), ('fr', 'quality.3', 'Ph. Helv.'),
    ('de', 'quality.4', 'DAB'), ('fr', 'quality.4', 'DAB'),
    ('de', 'quality.5', 'andere Quelle'), ('fr', 'quality.5', 'autre source'),
    ('de', 'therapy.1', 'Schulmedizin'), ('fr', 'therapy.1', 'Médecine classique'),
    ('de', 'therapy.2', 'Therapierichtung 2'), ('fr', 'therapy.2', 'Orientation 2'),
    ('de', 'therapy.3', 'Blütentherapie'), ('fr', 'therapy.3', 'Thérapie florale'),
    ('de', 'therapy.4', 'Orthomolekularmedizin 1'), ('fr', 'therapy.4', 'Médecine orthomoléculaire 1'),
    ('de', 'therapy.5', 'Orthomolekularmedizin 2'), ('fr', 'therapy.5', 'Médecine orthomoléculaire 2'),
    ('de', 'therapy.6', 'Orthomolekularmedizin 3'), ('fr', 'therapy.6', 'Médecine orthomoléculaire 3'),
    ('de', 'therapy.7', 'Orthomolekularmedizin 4'), ('fr', 'therapy.7', 'Médecine orthomoléculaire 4'),
    ('de', 'therapy.8', 'Orthomolekularmedizin 5'), ('fr', 'therapy.8', 'Médecine orthomoléculaire 5'),
    ('de', 'therapy.9', 'Orthomolekularmedizin 6'), ('fr', 'therapy.9', 'Médecine orthomoléculaire 6'),
    ('de', 'therapy.10', 'Labor'), ('fr', 'therapy.10', 'Laboratoire'),
    ('de', 'therapy.11', 'Therapierichtung 11'), ('fr', 'therapy.11', 'Orientation 11'),
    ('de', 'therapy.12', 'Pflanzenheilkunde'), ('fr', 'therapy.12', 'Phytothérapie'),
    ('de', 'galenicform.1', 'Einnahme innerlich'), ('fr', 'galenicform.1', 'Usage interne'),
    ('de', 'galenicform.2', 'Fertigarzneimittel'), ('fr', 'galenicform.2', 'Médicament prêt à l''emploi'),
    ('de', 'galenicform.3', 'Anwendung äusserlich'), ('fr', 'galenicform.3', 'Usage externe'),
    ('de', 'galenicform.4', 'Basis'), ('fr', 'galenicform.4', 'Base'),
    ('de', 'galenicform.5', 'Vitamin'), ('fr', 'galenicform.5', 'Vitamine'),
    ('de', 'galenicform.6', 'Aufbereitung'), ('fr', 'galenicform.6', 'Préparation'),
    ('de', 'galenicform.7', 'Nichtanwendung'), ('fr', 'galenicform.7', 'Non-utilisation'),
    ('de', 'galenicform.101', 'Tabletten'), ('fr', 'galenicform.101', 'Comprimés'),
    ('de', 'galenicform.102', 'Tropfen'), ('fr', 'galenicform.102', 'Gouttes'),
    ('de', 'galenicform.301', 'Salbe'), ('fr', 'galenicform.301', 'Pommade'),
    ('de', 'galenicform.302', 'Creme'), ('fr', 'galenicform.302', 'Crème'),
    ('de', 'manufacturingtechnique.1', 'Verfahren 1'), ('fr', 'manufacturingtechnique.1', 'Procédé 1'),
    ('de', 'manufacturingtechnique.2', 'Verfahren 2'), ('fr', 'manufacturingtechnique.2', 'Procédé 2'),
    ('de', 'manufacturingtechnique.3', 'Verfahren 3'), ('fr', 'manufacturingtechnique.3', 'Procédé 3');

-- Elbase schema (SQLite): the tables the library reads and writes, named as OpenNIS names them
-- for an Access-type connection. GIS feature tables keep their geometry as text in "Geometry".

-- Register (TekOk)
CREATE TABLE ANLEGGSTYPER (
    ID INTEGER PRIMARY KEY,
    Anleggstype TEXT
);

CREATE TABLE ANLEGGSDELTYPER (
    ID INTEGER PRIMARY KEY,
    Anleggsdel TEXT,
    AnleggstyperID INTEGER
);

CREATE TABLE ANLEGG (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Anlegg TEXT,
    AnleggstyperID INTEGER,
    MoranleggID INTEGER
);

CREATE TABLE KATALOGER (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    t1 TEXT,
    AnleggsdeltyperID INTEGER,
    KatalogerID INTEGER
);

-- Also the Cascade object and cable table (STED_NR, KOMP_*, KAB_*, OVER_ID, OBJ_TYPE).
CREATE TABLE ANLEGGSDELER (
    ID INTEGER PRIMARY KEY,
    Komponentnavn TEXT,
    AnleggsdeltyperID INTEGER,
    AnleggID INTEGER,
    Morpost INTEGER,
    KatalogerID INTEGER,
    Postnr INTEGER,
    Antall INTEGER,
    STED_NR INTEGER,
    KOMP_ID INTEGER,
    KOMP_NAVN TEXT,
    KAB_ID INTEGER,
    KAB_NAVN TEXT,
    OVER_ID INTEGER,
    OBJ_TYPE INTEGER
);

-- Cascade places
CREATE TABLE NDR_ADM_DATA (
    STED_NR INTEGER PRIMARY KEY,
    NAVN TEXT,
    Type INTEGER
);

CREATE TABLE NDS_KNUTEPUNKT (
    KNUT_ID INTEGER,
    KOMP_ID INTEGER
);

-- Links between GIS features (GIS_ID) and register objects (Objekt_ID)
CREATE TABLE NIS_TekOkPunkt_Link (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GIS_ID INTEGER,
    Objekt_ID INTEGER,
    RB_PRMRY INTEGER,
    RB_SCNDRY INTEGER,
    Telemator_ID TEXT,
    IDSQL INTEGER
);

CREATE TABLE NIS_TekOkSkare_Link (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GIS_ID INTEGER,
    Objekt_ID INTEGER,
    RB_PRMRY INTEGER,
    RB_SCNDRY INTEGER,
    Telemator_ID TEXT,
    IDSQL INTEGER
);

CREATE TABLE NIS_TekOkTrase_Link (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GIS_ID INTEGER,
    Objekt_ID INTEGER,
    RB_PRMRY INTEGER,
    RB_SCNDRY INTEGER,
    CABLEID INTEGER,
    IDSQL INTEGER
);

CREATE TABLE NIS_TekOkSnitt_Link (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GIS_ID INTEGER,
    Objekt_ID INTEGER
);

CREATE TABLE NIS_TekOkRor_Link (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GIS_ID INTEGER,
    Objekt_ID INTEGER,
    Ror_ID INTEGER,
    GIS_Type INTEGER
);

CREATE TABLE NIS_Tekst_Link (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    GIS_ID INTEGER,
    Objekt_ID INTEGER,
    RB_PRMRY INTEGER,
    RB_SCNDRY INTEGER
);

-- GIS feature tables
CREATE TABLE GNIS_Knutepunkt (
    ID INTEGER PRIMARY KEY,
    Navn TEXT,
    Geometry TEXT
);

CREATE TABLE GNIS_Trase (
    ID INTEGER PRIMARY KEY,
    TYPE INTEGER,
    Geometry TEXT
);

CREATE TABLE GNIS_Skare (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_Snitt (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_SnittKabel (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_Ror (
    ID INTEGER PRIMARY KEY,
    Objekt_ID INTEGER,
    Geometry TEXT
);

CREATE TABLE GNIS_Tekst (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_Linje (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_Mastefeste (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_Plan (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

CREATE TABLE GNIS_Utmaal (
    ID INTEGER PRIMARY KEY,
    Geometry TEXT
);

-- Warehouse metadata: GAliasTable gives the names of the modification log tables
-- (TableType 'GModifications' and 'GModifiedTables').
CREATE TABLE GAliasTable (
    TableType TEXT PRIMARY KEY,
    TableName TEXT
);

CREATE TABLE ModifiedTables (
    ModifiedTableID INTEGER PRIMARY KEY AUTOINCREMENT,
    TableName TEXT,
    KeyField1 TEXT
);

CREATE TABLE ModificationLog (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    Type INTEGER,
    KeyValue1 TEXT,
    ModifiedTableID INTEGER,
    SessionID INTEGER
);

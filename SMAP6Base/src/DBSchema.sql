-- The schema of a SMAP data base file (SQLite). DBCreator.ConnectDB runs it on a new file; the
-- GUID data base and the UGS application data base are files of the same schema.
-- Text columns compared with the values of the callers ignore case, as paths and GUIDs do.

-- The SMAP tables (the names 010_SMAP6COM keeps callers' SQL away from).
CREATE TABLE alanguage (id_lang INTEGER PRIMARY KEY, name TEXT NOT NULL);
CREATE TABLE priority (id INTEGER NOT NULL, id_lang INTEGER NOT NULL, priority TEXT,
    PRIMARY KEY (id, id_lang));
CREATE TABLE categories (
    id_cat INTEGER PRIMARY KEY AUTOINCREMENT,
    aGUID TEXT COLLATE NOCASE NOT NULL DEFAULT '00000000000000000000000000000000',
    Version INTEGER NOT NULL DEFAULT 0,
    Branch TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    Spec TEXT NOT NULL DEFAULT '',
    catalog INTEGER NOT NULL DEFAULT 0,
    norm INTEGER NOT NULL DEFAULT 0,
    Navigation TEXT NOT NULL DEFAULT '#',
    DXFcode TEXT NOT NULL DEFAULT '#');
CREATE TABLE lngcat (id_cat INTEGER NOT NULL, id_lang INTEGER NOT NULL,
    Branch TEXT COLLATE NOCASE NOT NULL, Spec TEXT NOT NULL, PRIMARY KEY (id_cat, id_lang));
-- One row per document version; the columns are those of dsDoc.Doc.
CREATE TABLE documents (
    id_doc INTEGER PRIMARY KEY AUTOINCREMENT,
    Filepath TEXT COLLATE NOCASE NOT NULL DEFAULT '',
    PartName TEXT,
    aGUID TEXT COLLATE NOCASE NOT NULL DEFAULT '00000000000000000000000000000000',
    SourceFilepath TEXT COLLATE NOCASE,
    Revision INTEGER NOT NULL DEFAULT 0,
    Version INTEGER NOT NULL DEFAULT 0,
    StatusID INTEGER NOT NULL DEFAULT 0,
    Priority INTEGER NOT NULL DEFAULT 0,
    id_cat INTEGER NOT NULL DEFAULT -1,
    VariantID INTEGER NOT NULL DEFAULT -1,
    origDoc TEXT COLLATE NOCASE NOT NULL DEFAULT '#',
    parentDoc TEXT COLLATE NOCASE NOT NULL DEFAULT '#',
    LinkFN TEXT NOT NULL DEFAULT '#',
    LasRev INTEGER NOT NULL DEFAULT 0,
    m_state INTEGER NOT NULL DEFAULT 0);
CREATE TABLE lngdoc (id_doc INTEGER NOT NULL, id_lang INTEGER NOT NULL, PartName TEXT NOT NULL,
    PRIMARY KEY (id_doc, id_lang));
CREATE TABLE properties (
    id_prop INTEGER PRIMARY KEY,
    aGUID TEXT COLLATE NOCASE NOT NULL DEFAULT '00000000000000000000000000000000',
    smap_type INTEGER NOT NULL,
    unitclass INTEGER NOT NULL DEFAULT 0,
    shortcut TEXT NOT NULL DEFAULT '#');
CREATE TABLE lngprop (id_prop INTEGER NOT NULL, id_lang INTEGER NOT NULL, name TEXT COLLATE NOCASE NOT NULL,
    PRIMARY KEY (id_prop, id_lang));
-- A characteristic in a category.
CREATE TABLE cats_prop (id_cat INTEGER NOT NULL, id_prop INTEGER NOT NULL, unit INTEGER NOT NULL DEFAULT 0,
    customunit TEXT, variable TEXT, flags INTEGER NOT NULL DEFAULT 0, label TEXT,
    PRIMARY KEY (id_cat, id_prop));
CREATE TABLE prop_vals (id_doc INTEGER NOT NULL, id_prop INTEGER NOT NULL, strval TEXT, numval REAL,
    valformat INTEGER NOT NULL DEFAULT 0, PRIMARY KEY (id_doc, id_prop));
-- The bounds of interval values (valformat RANGE).
CREATE TABLE int_vals (id_doc INTEGER NOT NULL, id_prop INTEGER NOT NULL, num_1 REAL, num_2 REAL,
    PRIMARY KEY (id_doc, id_prop));
CREATE TABLE catdefault (id_cat INTEGER NOT NULL, id_doc INTEGER NOT NULL, id_prop INTEGER NOT NULL,
    strval TEXT, numval REAL, valformat INTEGER NOT NULL DEFAULT 0, PRIMARY KEY (id_cat, id_doc, id_prop));
-- type: LinkType (1 basic, 2 inter-part).
CREATE TABLE links (id_doc INTEGER NOT NULL, id_linked INTEGER NOT NULL, type INTEGER NOT NULL,
    PRIMARY KEY (id_doc, id_linked, type));
-- Named among the SMAP tables; no member of the code reads or writes it.
CREATE TABLE paths (id_path INTEGER PRIMARY KEY, path TEXT COLLATE NOCASE);

-- The UGS application tables, keyed by the part GUID.
CREATE TABLE ugs_cs (id_cs INTEGER PRIMARY KEY AUTOINCREMENT, name TEXT NOT NULL UNIQUE);
CREATE TABLE ugs_cs_val (aGUID TEXT COLLATE NOCASE NOT NULL, id_cs INTEGER NOT NULL, val REAL, strdisp TEXT,
    unit INTEGER, unitclass INTEGER, valformat INTEGER, io INTEGER, et INTEGER, sn INTEGER, rt TEXT,
    id_norm INTEGER, descr TEXT, pipclass TEXT, PRIMARY KEY (aGUID, id_cs));
CREATE TABLE ugs_bc (aGUID TEXT COLLATE NOCASE PRIMARY KEY, bltd_sd REAL, bltd_l REAL, vle_hd REAL,
    cnd_hwf REAL, cnd_hwc REAL, bltd_c REAL, bltd_tx REAL, bltd_tc TEXT, bltd_hh REAL, cnd_fl_id REAL,
    cnd_fl_t REAL, cnd_fl_od REAL, cnd_fl_c REAL, cnd_fl_bt REAL, cnd_fl_tc TEXT, bltd_w REAL,
    cnd_fl_f REAL, id_norm INTEGER, catGUID TEXT, descr TEXT);
CREATE TABLE ugs_fw (aGUID TEXT COLLATE NOCASE PRIMARY KEY, id_norm INTEGER, parttype TEXT);

-- The GUID data base tables.
CREATE TABLE guid_cats (id_cat INTEGER PRIMARY KEY AUTOINCREMENT, guidCat TEXT COLLATE NOCASE NOT NULL,
    version INTEGER NOT NULL, UNIQUE (guidCat, version));
CREATE TABLE guid_catprops (id_cat INTEGER NOT NULL, guidProp TEXT COLLATE NOCASE NOT NULL);
CREATE TABLE guid_catnames (catPath TEXT COLLATE NOCASE NOT NULL, id_lang INTEGER NOT NULL,
    guidCat TEXT NOT NULL, PRIMARY KEY (catPath, id_lang));
CREATE TABLE guid_props (id_prop INTEGER PRIMARY KEY, guidProp TEXT COLLATE NOCASE NOT NULL UNIQUE);
CREATE TABLE guid_propnames (name TEXT COLLATE NOCASE NOT NULL, id_lang INTEGER NOT NULL,
    propclass INTEGER NOT NULL, unitclass INTEGER NOT NULL, guidProp TEXT NOT NULL,
    PRIMARY KEY (name, id_lang, propclass, unitclass));
CREATE TABLE guid_custom (name TEXT COLLATE NOCASE PRIMARY KEY, guid TEXT NOT NULL);

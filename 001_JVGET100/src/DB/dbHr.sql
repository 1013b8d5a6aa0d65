-- dbHr.db : payouts (JV-Data HR). One table per bet type.
-- Tanres win, Fkres place (keyed by runner), Wkres bracket quinella,
-- Urres quinella, Wdres quinella place, Utres exacta, Trres trio, Ttres trifecta
-- (keyed by race + combination). All are written with insert or replace.

CREATE TABLE Tanres (
    RID_U   TEXT NOT NULL PRIMARY KEY,  -- RID + UBan
    RID     TEXT,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    UBan    TEXT,
    TanHt   INTEGER,   -- payout (yen per 100)
    Nk      INTEGER,   -- popularity
    Ord     INTEGER    -- 1,2,3 in record order
);

CREATE TABLE Fkres (
    RID_U   TEXT NOT NULL PRIMARY KEY,  -- RID + UBan
    RID     TEXT,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    UBan    TEXT,
    FkHt    INTEGER,   -- payout (yen per 100)
    Nk      INTEGER,   -- popularity
    Ord     INTEGER    -- 1,2,3 in record order
);

CREATE TABLE Wkres (
    RID     TEXT NOT NULL,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    KBan    TEXT NOT NULL,   -- combination as in the record
    WkHt    INTEGER,
    Nk      INTEGER,
    Ord     INTEGER,
    PRIMARY KEY (RID, KBan)
);

CREATE TABLE Urres (
    RID     TEXT NOT NULL,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    KBan    TEXT NOT NULL,   -- combination as in the record
    UrHt    INTEGER,
    Nk      INTEGER,
    Ord     INTEGER,
    PRIMARY KEY (RID, KBan)
);

CREATE TABLE Wdres (
    RID     TEXT NOT NULL,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    KBan    TEXT NOT NULL,   -- combination as in the record
    WdHt    INTEGER,
    Nk      INTEGER,
    Ord     INTEGER,
    PRIMARY KEY (RID, KBan)
);

CREATE TABLE Utres (
    RID     TEXT NOT NULL,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    KBan    TEXT NOT NULL,   -- combination as in the record
    UtHt    INTEGER,
    Nk      INTEGER,
    Ord     INTEGER,
    PRIMARY KEY (RID, KBan)
);

CREATE TABLE Trres (
    RID     TEXT NOT NULL,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    KBan    TEXT NOT NULL,   -- combination as in the record
    TrHt    INTEGER,
    Nk      INTEGER,
    Ord     INTEGER,
    PRIMARY KEY (RID, KBan)
);

CREATE TABLE Ttres (
    RID     TEXT NOT NULL,
    RDate   TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    KBan    TEXT NOT NULL,   -- combination as in the record
    TtHt    INTEGER,
    Nk      INTEGER,
    Ord     INTEGER,
    PRIMARY KEY (RID, KBan)
);

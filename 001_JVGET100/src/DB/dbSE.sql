-- dbSE.db : runner records (JV-Data SE) -> race_all, and training ratings -> chokyo.

CREATE TABLE race_all (
    RID_U       TEXT NOT NULL PRIMARY KEY,  -- RID (16) + UBan (2)
    RID         TEXT,
    RDate       TEXT,      -- yyyyMMdd
    JoCd        TEXT,
    RaceNum     INTEGER,
    WBan        TEXT,      -- frame number '1'..'8'
    UBan        TEXT,      -- horse number '01'..'18' (kept as 2-char text)
    KettoNum    TEXT,
    SexCd       TEXT,
    Age         INTEGER,
    EW          TEXT,
    TrainerCd   TEXT,
    OwnnerCd    TEXT,
    Kinryo      INTEGER,   -- weight carried x10
    Blinker     TEXT,
    JockyCd     TEXT,
    Genryo      INTEGER,   -- apprentice allowance 0,-1,-2,-3
    Weight      INTEGER,   -- body weight
    PM_Weight   INTEGER,   -- body weight change
    IjoCd       TEXT,      -- '0' normal, '1'.. scratched/excluded/...
    Nyuchaku    INTEGER,
    Chaku       INTEGER,
    Tm          INTEGER,   -- time in 1/10 s
    TDiff       INTEGER,
    TNinki      INTEGER,
    TOdds       INTEGER,   -- win odds x10
    Time3F      INTEGER,
    Kyaku       INTEGER,
    Time3FRank  INTEGER,
    Lotation    INTEGER,
    RID_U01     TEXT,
    RID_U02     TEXT,
    RID_U03     TEXT,
    Flg         INTEGER,
    kyaku2      INTEGER,   -- set by SetKyakuAll
    Option01    TEXT,
    Option02    TEXT,
    Option03    TEXT,
    Tataki      INTEGER,
    Senreki     TEXT,
    C2          INTEGER,   -- corner positions (read by SetKyakuAll)
    C3          INTEGER,
    C4          INTEGER,
    DKbn        TEXT,      -- SE data kind
    FKettoNum   TEXT,
    MFKettoNum  TEXT,
    Ryaku       TEXT       -- jockey short name
);

-- Training ratings scraped by WebGet (CHO / CHO2).
CREATE TABLE chokyo (
    RID_U TEXT NOT NULL PRIMARY KEY,
    Point INTEGER,          -- A..E -> 5..1, else 0
    Msg   TEXT
);

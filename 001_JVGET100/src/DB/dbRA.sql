-- dbRA.db : race records (JV-Data RA) -> race_o.

CREATE TABLE race_o (
    RID      TEXT NOT NULL PRIMARY KEY,  -- yyyyMMdd + jo + kai + nichi + race (16)
    RDate    TEXT,      -- filled from RA bytes 29-32 by InitDB
    JoCd     TEXT,      -- venue code '01'..'10'
    RaceNum  INTEGER,
    GradeCd  TEXT,
    KindCd   TEXT,
    KigoCd   TEXT,
    JuryoCd  TEXT,
    Joken1   TEXT,
    Joken2   TEXT,
    Joken3   TEXT,
    Joken4   TEXT,
    Joken5   TEXT,      -- compared with '703','005','010','016','999'
    Kyori    INTEGER,
    TrackCd  TEXT,
    Hasso    TEXT,      -- 'yyyy/MM/dd HH:mm:00'
    Todate   INTEGER,   -- registered runners
    Tosu     INTEGER,   -- starters
    SD       TEXT,      -- '1' turf, '2' dirt, '3' jump (track_mst.sd)
    Baba     TEXT,      -- going (turf or dirt byte of the RA record)
    RaceName TEXT,
    Shokin   INTEGER,
    LR       TEXT,
    IjoCd    TEXT,      -- RA data kind / change code ('2','6','7',...)
    LV1      INTEGER,
    LV2      INTEGER
);

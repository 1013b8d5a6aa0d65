-- dbTF.db : real-time win/place odds (JV-Data O1, 0B31).
CREATE TABLE tfodds (
    RID_U   TEXT NOT NULL PRIMARY KEY,  -- RID + UBan
    RID     TEXT,
    JoCd    TEXT,
    RaceNum INTEGER,
    TOdds   INTEGER,   -- win odds x10
    TNinki  INTEGER,
    FOdds1  INTEGER,   -- place odds low x10
    FOdds2  INTEGER,   -- place odds high x10
    FNinki  INTEGER,
    Mode    INTEGER,   -- 0, or 9 when the record had no timestamp
    GetDate TEXT       -- 'yyyy/MM/dd HH:mm:00' or ''
);

-- BaseDb.db : main database. OpenDB("BaseDb") opens it and attaches
-- dbRA, dbSE, dbMaster, dbKaisai, dbHr and dbTF. It holds the tables that
-- only the second program (VERTEX) uses: the index data and its helpers.

-- Index data loaded from <date>.dss by UpdateSS (insert or replace, one row per
-- runner). The .dss header names the columns (RID_U first); LoadDeba selects
-- N1..N3R, SS9, SS9R, SS10, SS11 and the ParamSet columns File1/File2
-- (N1, N2, N3, SS9, SS10, SS11).
CREATE TABLE ss0 (
    RID_U TEXT NOT NULL PRIMARY KEY,   -- race id (16) + horse number (2)
    N1    REAL,
    N1R   INTEGER,
    N2    REAL,
    N2R   INTEGER,
    N3    REAL,
    N3R   INTEGER,
    SS9   REAL,                        -- read as "cp"
    SS9R  INTEGER,                     -- read as "rank"
    SS10  REAL,
    SS11  REAL
);

-- Race ids listed in <date>.ds2 (insert or replace into ridlist values(@rid)).
CREATE TABLE ridlist (
    rid TEXT NOT NULL PRIMARY KEY
);

-- Dates whose index data has been imported (insert or replace into dtlist values(@dt)).
CREATE TABLE dtlist (
    dt TEXT NOT NULL PRIMARY KEY       -- yyyyMMdd
);

-- Cache of the previous ride of a runner (GetZJc):
-- insert or replace into zen values(@ridu,@ridu1,@ret,@cc,null)
CREATE TABLE zen (
    RID_U  TEXT NOT NULL PRIMARY KEY,  -- runner looked up
    ZRID_U TEXT,                       -- rid_u of the horse's previous race_all row
    zJc    TEXT,                       -- jockey code of that ride
    zChaku INTEGER,                    -- finishing position of that ride (NULL if 0)
    zMemo  TEXT                        -- always written as NULL by the code
);

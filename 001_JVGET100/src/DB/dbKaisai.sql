-- dbKaisai.db : race calendar.

-- Meeting days per venue. Kbn = YS data kind, '3' set for every RA race,
-- '9' for a cancelled day. insert or replace into kaisai values(dt,jo,kbn)
-- fixes the column order.
CREATE TABLE kaisai (
    KaisaiDt TEXT NOT NULL,   -- yyyyMMdd
    JoCd     TEXT NOT NULL,
    Kbn      TEXT,
    PRIMARY KEY (KaisaiDt, JoCd)
);

-- Race days at the JRA venues (insert or replace into rdate values(dt)),
-- listed by VERTEX's date combo.
CREATE TABLE rdate (
    dt TEXT NOT NULL PRIMARY KEY  -- yyyyMMdd
);

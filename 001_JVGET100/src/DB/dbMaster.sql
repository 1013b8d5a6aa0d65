-- dbMaster.db : code masters (read by InitSL in JVGET100 and JoNm in VERTEX)
-- and the horse / trainer / jockey / breeding / owner masters (UM, CH, KS, HN, BN).

CREATE TABLE jo_mst (
    jocd   TEXT NOT NULL PRIMARY KEY,
    Joname TEXT
);

CREATE TABLE kind_mst (
    Kindcd    TEXT NOT NULL PRIMARY KEY,
    Kindname6 TEXT
);

CREATE TABLE joken_mst (
    jokencd   TEXT NOT NULL PRIMARY KEY,
    jokenname TEXT
);

-- sd: '1' turf, '2' dirt, '3' jump. InitDB looks every RA track code up here
-- (slTrack(TrackCd) throws on an unknown code).
CREATE TABLE track_mst (
    trackcd TEXT NOT NULL PRIMARY KEY,
    sd      TEXT
);

CREATE TABLE horse (
    KettoNum   TEXT NOT NULL PRIMARY KEY,
    DelFlg     TEXT,
    EWFlg      TEXT,
    SexCd      TEXT,
    BaName     TEXT,
    BaNameEng  TEXT,
    TrainerCd  TEXT,
    OwnnerCd   TEXT,
    FKettoNum  TEXT,
    MFKettoNum TEXT,
    DelDate    TEXT,
    sFlg       INTEGER
);

CREATE TABLE trainer (
    TrainerCd TEXT NOT NULL PRIMARY KEY,
    DelFlg    TEXT,
    DelDate   TEXT,
    TrainerNm TEXT,
    EWFlg     TEXT
);

CREATE TABLE jocky (
    JockyCd   TEXT NOT NULL PRIMARY KEY,
    DelFlg    TEXT,
    BirthDay  TEXT,
    JockyNm   TEXT,
    Minarai   TEXT,
    EWFlg     TEXT,
    TrainerCd TEXT
);

CREATE TABLE blood (
    BloodNum TEXT NOT NULL PRIMARY KEY,
    KettoNum TEXT,
    BaName   TEXT,
    BaType1  INTEGER,
    BaType2  INTEGER,
    BaType3  INTEGER,
    BYear    INTEGER
);

CREATE TABLE ownner (
    OwnnerCd TEXT NOT NULL PRIMARY KEY,
    OwnnerNm TEXT
);

INSERT INTO jo_mst (jocd, Joname) VALUES
    ('01', '札幌'),
    ('02', '函館'),
    ('03', '福島'),
    ('04', '新潟'),
    ('05', '東京'),
    ('06', '中山'),
    ('07', '中京'),
    ('08', '京都'),
    ('09', '阪神'),
    ('10', '小倉');

INSERT INTO kind_mst (Kindcd, Kindname6) VALUES
    ('11', 'サラ系２歳'),
    ('12', 'サラ系３歳'),
    ('13', 'サラ系３歳以上'),
    ('14', 'サラ系４歳以上'),
    ('18', 'サラ障害３歳以上'),
    ('19', 'サラ障害４歳以上');

-- 001..016 = prize-money ceiling in units of 1,000,000 yen; 005/010/016 are the current class names.
INSERT INTO joken_mst (jokencd, jokenname) VALUES
    ('001', '100万円以下'),
    ('002', '200万円以下'),
    ('003', '300万円以下'),
    ('004', '400万円以下'),
    ('005', '１勝クラス(500万下)'),
    ('006', '600万円以下'),
    ('007', '700万円以下'),
    ('008', '800万円以下'),
    ('009', '900万円以下'),
    ('010', '２勝クラス(1000万下)'),
    ('011', '1100万円以下'),
    ('012', '1200万円以下'),
    ('013', '1300万円以下'),
    ('014', '1400万円以下'),
    ('015', '1500万円以下'),
    ('016', '３勝クラス(1600万下)'),
    ('701', '新馬'),
    ('702', '未出走'),
    ('703', '未勝利'),
    ('999', 'オープン');

INSERT INTO track_mst (trackcd, sd) VALUES
    ('10', '1'),
    ('11', '1'),
    ('12', '1'),
    ('13', '1'),
    ('14', '1'),
    ('15', '1'),
    ('16', '1'),
    ('17', '1'),
    ('18', '1'),
    ('19', '1'),
    ('20', '1'),
    ('21', '1'),
    ('22', '1'),
    ('23', '2'),
    ('24', '2'),
    ('25', '2'),
    ('26', '2'),
    ('27', '2'),
    ('28', '2'),
    ('29', '2'),
    ('51', '3'),
    ('52', '3'),
    ('53', '3'),
    ('54', '3'),
    ('55', '3'),
    ('56', '3'),
    ('57', '3'),
    ('58', '3'),
    ('59', '3');

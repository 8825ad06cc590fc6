-- 企画マスター出力処理が読む表（SQLite。日付は yyyymmdd の数値）
-- 企画マスタ
CREATE TABLE KIKAMF (
    KAISYA  INTEGER NOT NULL,   -- 会社
    TENPO   INTEGER NOT NULL,   -- 店舗（99999 は全店対象）
    CD      INTEGER NOT NULL,   -- 企画コード
    NM      TEXT,               -- 企画名
    STRDATE INTEGER NOT NULL,   -- 開始日
    ENDDATE INTEGER,            -- 終了日
    HSDATE  INTEGER,            -- 販売開始日
    HEDATE  INTEGER,            -- 販売終了日
    KEIHI   INTEGER,            -- 経費
    MEMO1   TEXT,               -- メモ
    PRIMARY KEY (KAISYA, TENPO, CD, STRDATE)
);
-- 店舗マスタ
CREATE TABLE TENPO (
    KAISYA  INTEGER NOT NULL,
    CD      INTEGER NOT NULL,
    NM      TEXT,
    PRIMARY KEY (KAISYA, CD)
);
-- メッセージマスタ（clsCommDB.FncGET_MSG）
CREATE TABLE MSGMF (
    MSGKBN  INTEGER NOT NULL,
    MSGNO   INTEGER NOT NULL,
    MSG     TEXT NOT NULL,
    PRIMARY KEY (MSGKBN, MSGNO)
);
INSERT INTO MSGMF VALUES (16, 16, '開始コードが終了コードより大きくなっています。');

-- SK2514 週間店舗分析: the tables the program reads, in PostgreSQL.
SET client_encoding = 'UTF8';

CREATE TABLE MSG (
    CD   integer PRIMARY KEY,
    MSG1 varchar(200) NOT NULL
);

CREATE TABLE SYSTM (
    KAISYA integer PRIMARY KEY,
    HAJIME integer NOT NULL,   -- 期首
    SIME   integer NOT NULL    -- 締日
);

CREATE TABLE TENPO (
    KAISYA integer,
    CD     integer,
    NAME   varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE BUMON (
    KAISYA integer,
    CD     integer,
    NAME   varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE KISETU (
    KAISYA integer,
    CD     integer,
    NAME   varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, CD)
);

-- 売上(URKEI 売上金額, UNEBIK 値引・ロス金額)
CREATE TABLE URTZM (
    HDATE integer NOT NULL, TENPO integer NOT NULL DEFAULT 0, DAIBUN integer NOT NULL DEFAULT 0,
    BUNRUI integer NOT NULL DEFAULT 0, BUMON integer NOT NULL DEFAULT 0, SIIRE integer NOT NULL DEFAULT 0,
    MAKER bigint NOT NULL DEFAULT 0, CLASS integer NOT NULL DEFAULT 0, SYOHIN bigint NOT NULL DEFAULT 0,
    TANTO integer NOT NULL DEFAULT 0, TOKUI integer NOT NULL DEFAULT 0, REPORT integer NOT NULL DEFAULT 0,
    ITAKU integer NOT NULL DEFAULT 0, REJI integer NOT NULL DEFAULT 0, HINBAN varchar(15) NOT NULL DEFAULT '',
    COLOR integer NOT NULL DEFAULT 0, SIZE integer NOT NULL DEFAULT 0, KISETU integer NOT NULL DEFAULT 0,
    URKEI numeric(15) NOT NULL DEFAULT 0,
    UNEBIK numeric(15) NOT NULL DEFAULT 0
);

-- 在庫移動(KBN 移動区分, UKEI 売価金額)
CREATE TABLE ZAIKZ (
    HDATE integer NOT NULL, TENPO integer NOT NULL DEFAULT 0, DAIBUN integer NOT NULL DEFAULT 0,
    BUNRUI integer NOT NULL DEFAULT 0, BUMON integer NOT NULL DEFAULT 0, SIIRE integer NOT NULL DEFAULT 0,
    MAKER bigint NOT NULL DEFAULT 0, CLASS integer NOT NULL DEFAULT 0, SYOHIN bigint NOT NULL DEFAULT 0,
    TANTO integer NOT NULL DEFAULT 0, TOKUI integer NOT NULL DEFAULT 0, REPORT integer NOT NULL DEFAULT 0,
    ITAKU integer NOT NULL DEFAULT 0, REJI integer NOT NULL DEFAULT 0, HINBAN varchar(15) NOT NULL DEFAULT '',
    COLOR integer NOT NULL DEFAULT 0, SIZE integer NOT NULL DEFAULT 0, KISETU integer NOT NULL DEFAULT 0,
    KBN integer NOT NULL,
    UKEI numeric(15) NOT NULL DEFAULT 0
);

CREATE INDEX URTZM_HDATE ON URTZM (HDATE);
CREATE INDEX ZAIKZ_HDATE ON ZAIKZ (HDATE);

INSERT INTO SYSTM VALUES (1, 4, 31);

INSERT INTO MSG VALUES
    (15, '該当データがありません。'),
    (17, '実行条件に誤りがあります。入力内容を確認してください。'),
    (20, '読み込み処理中です。'),
    (21, 'キャンセルしました。'),
    (22, '該当データがありません。'),
    (23, '該当データがありません。'),
    (26, '処理を開始します。'),
    (27, '書込みが終了しました。'),
    (29, '書込みが終了しました。'),
    (37, 'データ取得中です。'),
    (90, '画面定義ファイルが読み込めませんでした。');

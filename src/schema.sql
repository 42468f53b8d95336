-- The database of SK5010 (PostgreSQL): message master, system record, code names, sales lines and
-- stock history lines, with the messages and the system record the program needs.
CREATE TABLE MSGMF (NO integer PRIMARY KEY, MSG varchar(200) NOT NULL);
CREATE TABLE SYSTM (KAISYA integer PRIMARY KEY, HAJIME integer NOT NULL, SIME integer NOT NULL);
CREATE TABLE SNAME (KAISYA integer NOT NULL, MAIN integer NOT NULL, CD bigint NOT NULL, NM varchar(60) NOT NULL,
                    PRIMARY KEY (KAISYA, MAIN, CD));
CREATE TABLE URTZM (HIZUKE integer NOT NULL, TENPO integer NOT NULL DEFAULT 0, DAIBUN integer NOT NULL DEFAULT 0,
                    BUNRUI integer NOT NULL DEFAULT 0, BUMON integer NOT NULL DEFAULT 0, SIIRE integer NOT NULL DEFAULT 0,
                    MAKER bigint NOT NULL DEFAULT 0, CLASS integer NOT NULL DEFAULT 0, SYOHIN bigint NOT NULL DEFAULT 0,
                    TANTO integer NOT NULL DEFAULT 0, TOKUI bigint NOT NULL DEFAULT 0, REPORT integer NOT NULL DEFAULT 0,
                    ITAKU integer NOT NULL DEFAULT 0, REGI integer NOT NULL DEFAULT 0, HINBAN varchar(15) NOT NULL DEFAULT '',
                    COLOR integer NOT NULL DEFAULT 0, SIZE integer NOT NULL DEFAULT 0, KISETU integer NOT NULL DEFAULT 0,
                    KOSU numeric(12) NOT NULL DEFAULT 0, DKEI numeric(14) NOT NULL DEFAULT 0,
                    UKEI numeric(14) NOT NULL DEFAULT 0, URKEI numeric(14) NOT NULL DEFAULT 0);
CREATE INDEX URTZM_IDX_1 ON URTZM (HIZUKE, TENPO);
-- Stock movements: KBN is the 取得 slot the movement belongs to (its sign comes with the slot).
CREATE TABLE ZAIKO_RIREKI (LIKE URTZM INCLUDING DEFAULTS, KBN integer NOT NULL);
CREATE INDEX ZAIKO_RIREKI_IDX_1 ON ZAIKO_RIREKI (HIZUKE, TENPO);

INSERT INTO MSGMF VALUES
 (15, '該当するデータがありません。'),
 (17, '入力エラーがあります。内容を確認してください。'),
 (20, 'ファイルの書き出しでエラーが発生しました。'),
 (21, 'ファイルの書き出しを中止しました。'),
 (22, 'ＣＳＶファイル(.csv)を指定してください。'),
 (23, 'ＰＤＦファイル(.pdf)を指定してください。'),
 (26, 'ＣＳＶファイルを書き出します。'),
 (27, 'ＣＳＶファイルの書き出しが完了しました。'),
 (28, 'ＰＤＦファイルを書き出します。'),
 (29, 'ＰＤＦファイルを作成しています。'),
 (37, '処理中です。しばらくお待ちください。'),
 (90, '画面定義ファイルが読み込めません。');
INSERT INTO SYSTM VALUES (1, 3, 20);

-- MT0208 database (PostgreSQL). Codes as integers, dates as yyyymmdd integers.
CREATE TABLE systm (kaisya int PRIMARY KEY, nm varchar(60), zipcd varchar(10), addr1 varchar(60), addr2 varchar(60),
    tel varchar(20), fax varchar(20), hadengyo int NOT NULL DEFAULT 0, hajime int NOT NULL DEFAULT 4, sime int NOT NULL DEFAULT 0);
CREATE TABLE sname (kaisya int, main int, sub bigint, nm varchar(60), value1 numeric(12,2) NOT NULL DEFAULT 0,
    PRIMARY KEY (kaisya, main, sub));
CREATE TABLE tenpo (kaisya int, cd int, nm varchar(60), addr1 varchar(60), addr2 varchar(60), tel varchar(20), fax varchar(20),
    PRIMARY KEY (kaisya, cd));
CREATE TABLE siire (LIKE tenpo INCLUDING ALL);
CREATE TABLE maker (kaisya int, cd int, nm varchar(60), PRIMARY KEY (kaisya, cd));
CREATE TABLE tanto (LIKE maker INCLUDING ALL);
CREATE TABLE bumon (LIKE maker INCLUDING ALL);
-- Products; tenpo 0 when they are not kept per store.
CREATE TABLE syohn (kaisya int, tenpo int, cd bigint, nm varchar(60), PRIMARY KEY (kaisya, tenpo, cd));
-- Order lines (table 33). Prices: ukin/dkin before tax, ukins/dkins the slip's; taxkubn 0 copies the former.
CREATE TABLE hacyu (kaisya int, denp int, gyo int, s_date int NOT NULL, tenpo int NOT NULL, kubn int NOT NULL DEFAULT 0,
    siire int NOT NULL, ndate int NOT NULL, tanto int NOT NULL DEFAULT 0, maker int NOT NULL DEFAULT 0, bumon int NOT NULL DEFAULT 0,
    jan bigint NOT NULL, kosu numeric(9,1) NOT NULL, ukin numeric(11,2) NOT NULL, dkin numeric(11,2) NOT NULL,
    ukins numeric(11,2) NOT NULL, dkins numeric(11,2) NOT NULL, taxkubn int NOT NULL DEFAULT 1, memo1 varchar(60) NOT NULL DEFAULT '',
    hinban varchar(20) NOT NULL DEFAULT '', color_nm varchar(20) NOT NULL DEFAULT '', size_nm varchar(20) NOT NULL DEFAULT '',
    PRIMARY KEY (kaisya, denp, gyo));
CREATE TABLE msg (no int PRIMARY KEY, nm varchar(200) NOT NULL);
-- Document management numbers.
CREATE SEQUENCE print_seq;

INSERT INTO msg VALUES
 (15, '該当データは存在しません。'),
 (17, '入力内容に誤りがあります。訂正してください。'),
 (20, 'ファイルの書き出しに失敗しました。'),
 (21, 'ＣＳＶファイルの作成を中止しました。'),
 (22, 'ファイルの作成を中止しました。'),
 (23, 'ファイル名の拡張子が正しくありません。'),
 (24, '印刷を開始します。'),
 (25, '印刷が終了しました。'),
 (26, 'ＣＳＶファイル名を指定してください。'),
 (27, 'ＣＳＶファイルを作成しました。'),
 (28, 'ＰＤＦファイル名を指定してください。'),
 (29, 'ＰＤＦファイルを作成します。'),
 (90, '画面定義ファイルが読み込めません。');

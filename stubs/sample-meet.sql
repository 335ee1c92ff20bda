-- Sample meet for the Jet stand-in (OleDb.vb): the tables and columns that EntryChecker reads,
-- as SQLite. Make a meet file with: sqlite3 swim01.mdb < stubs/sample-meet.sql
CREATE TABLE 大会設定 (大会番号 INTEGER, 大会名１ TEXT, 開催地 TEXT, 始期間 DATETIME, 終期間 DATETIME, クラス分け BOOLEAN);
CREATE TABLE 選手マスター (選手番号 INTEGER, 登録団体 TEXT, 所属名称１ TEXT, 氏名 TEXT, 性別 INTEGER, 学校 TEXT, 学年 INTEGER, 生年月日 DATETIME, 新日水連コード TEXT);
CREATE TABLE エントリー (選手番号 INTEGER, 種目 TEXT, 距離 TEXT, エントリータイム TEXT, クラス番号 INTEGER, 不参加 BOOLEAN);
CREATE TABLE チームマスター (登録団体 TEXT, 性別 INTEGER, 種目 TEXT, 距離 TEXT, エントリータイム TEXT, クラス番号 INTEGER, 不参加 BOOLEAN);
CREATE TABLE クラス (番号 INTEGER, クラス名称 TEXT);
CREATE TABLE mt1100 (sKind TEXT, iSort INTEGER);
CREATE TABLE mt1200 (sDis TEXT, iSort INTEGER);

INSERT INTO 大会設定 VALUES (1, '第10回市民水泳大会', '市民プール', '2026-07-18', '2026-07-19', 1);

INSERT INTO mt1100 VALUES ('自由形', 1), ('背泳ぎ', 2), ('平泳ぎ', 3), ('バタフライ', 4), ('個人メドレー', 5), ('リレー', 6), ('メドレーリレー', 7);
INSERT INTO mt1200 VALUES ('25m', 1), ('50m', 2), ('100m', 3), ('200m', 4), ('400m', 5);
INSERT INTO クラス VALUES (1, '小学生の部'), (2, '中学生の部'), (3, '一般の部');

INSERT INTO 選手マスター VALUES
  (1, 'A01', '青空スイミング', '山田 太郎 ', 1, '中学', 2, '2012-05-10', '1000001'),
  (2, 'A01', '青空スイミング', '佐藤 花子', 2, '小学', 6, '2014-08-21', '1000002'),
  (3, 'A01', '青空スイミング', '鈴木 一郎', 1, '一般', NULL, '1990-01-15', '1000003'),
  (4, 'B02', '海辺水泳クラブ', '高橋 美咲', 2, '中学', 1, '2013-11-02', '2000001'),
  (5, 'B02', '海辺水泳クラブ', '田中 健', 1, '小学', 5, '2015-03-30', '2000002');

INSERT INTO エントリー VALUES
  (1, '自由形', '50m', '30.12', 2, 0),
  (1, 'バタフライ', '100m', '1:10.50', 2, 0),
  (1, '平泳ぎ', '200m', '2:55.00', 2, 1),
  (2, '背泳ぎ', '50m', '38.40', 1, 0),
  (2, '自由形', '100m', '1:15.20', 1, 0),
  (3, '個人メドレー', '200m', '2:30.00', 3, 0),
  (4, '平泳ぎ', '100m', '1:25.30', 2, 0),
  (4, '自由形', '50m', '31.80', 2, 0),
  (5, '自由形', '25m', '16.90', 1, 0);

INSERT INTO チームマスター VALUES
  ('A01', 1, 'リレー', '200m', '2:05.00', 3, 0),
  ('A01', 2, 'メドレーリレー', '400m', '5:20.00', 1, 0),
  ('A01', 3, 'リレー', '800m', '10:40.00', 3, 1);

-- Stand-in for the host program's Access database db\C7ProDB.mdb: the tables and queries TorviRen
-- reads and writes, as a SQLite file, with a small set of sample rows.
-- Build it with: sqlite3 db/C7ProDB.mdb < stubs/db/C7ProDB.sql

CREATE TABLE T_取扱物件 (
  物件番号 INTEGER PRIMARY KEY,
  物件名 TEXT,
  所在地 TEXT,
  価格 INTEGER,
  元付業者No INTEGER,
  客付業者No INTEGER,
  画像有無コード TEXT,
  画像公開方式 INTEGER
);
CREATE TABLE T_不要物件 (
  物件番号 INTEGER PRIMARY KEY,
  物件名 TEXT,
  所在地 TEXT,
  価格 INTEGER,
  元付業者No INTEGER,
  客付業者No INTEGER,
  画像有無コード TEXT,
  画像公開方式 INTEGER
);
CREATE TABLE 画像マスタ (
  ID INTEGER PRIMARY KEY AUTOINCREMENT,
  物件番号 INTEGER,
  種類 INTEGER,
  表示順 INTEGER,
  公開 INTEGER,
  画像公開 INTEGER,
  コメント TEXT,
  簡易コメント TEXT
);
CREATE TABLE T_業者 (
  業者番号 INTEGER PRIMARY KEY,
  業者名 TEXT,
  Tel TEXT,
  Fax TEXT,
  Email TEXT,
  URL TEXT,
  携帯電話 TEXT
);
-- One row per fee of a property, numbered 1 to 4.
CREATE TABLE T_取扱物件諸費用 (物件番号 INTEGER, 番号 INTEGER, 諸費用名 TEXT, 諸費用額 INTEGER);
CREATE TABLE T_不要物件諸費用 (物件番号 INTEGER, 番号 INTEGER, 諸費用名 TEXT, 諸費用額 INTEGER);

CREATE VIEW Q_取扱物件諸費用1 AS SELECT 物件番号 AS 諸費用物件番号1, 諸費用名 AS 諸費用名1, 諸費用額 AS 諸費用額1 FROM T_取扱物件諸費用 WHERE 番号 = 1;
CREATE VIEW Q_取扱物件諸費用2 AS SELECT 物件番号 AS 諸費用物件番号2, 諸費用名 AS 諸費用名2, 諸費用額 AS 諸費用額2 FROM T_取扱物件諸費用 WHERE 番号 = 2;
CREATE VIEW Q_取扱物件諸費用3 AS SELECT 物件番号 AS 諸費用物件番号3, 諸費用名 AS 諸費用名3, 諸費用額 AS 諸費用額3 FROM T_取扱物件諸費用 WHERE 番号 = 3;
CREATE VIEW Q_取扱物件諸費用4 AS SELECT 物件番号 AS 諸費用物件番号4, 諸費用名 AS 諸費用名4, 諸費用額 AS 諸費用額4 FROM T_取扱物件諸費用 WHERE 番号 = 4;
CREATE VIEW Q_不要物件諸費用1 AS SELECT 物件番号 AS 諸費用物件番号1, 諸費用名 AS 諸費用名1, 諸費用額 AS 諸費用額1 FROM T_不要物件諸費用 WHERE 番号 = 1;
CREATE VIEW Q_不要物件諸費用2 AS SELECT 物件番号 AS 諸費用物件番号2, 諸費用名 AS 諸費用名2, 諸費用額 AS 諸費用額2 FROM T_不要物件諸費用 WHERE 番号 = 2;
CREATE VIEW Q_不要物件諸費用3 AS SELECT 物件番号 AS 諸費用物件番号3, 諸費用名 AS 諸費用名3, 諸費用額 AS 諸費用額3 FROM T_不要物件諸費用 WHERE 番号 = 3;
CREATE VIEW Q_不要物件諸費用4 AS SELECT 物件番号 AS 諸費用物件番号4, 諸費用名 AS 諸費用名4, 諸費用額 AS 諸費用額4 FROM T_不要物件諸費用 WHERE 番号 = 4;
CREATE VIEW Q_元付業者 AS SELECT 業者番号 AS 元付業者番号, 業者名 AS 元付業者名, Tel AS 元付業者Tel, Fax AS 元付業者Fax, Email AS 元付業者Email, URL AS 元付業者URL, 携帯電話 AS 元付業者携帯電話 FROM T_業者;
CREATE VIEW Q_客付業者 AS SELECT 業者番号 AS 客付業者番号, 業者名 AS 客付業者名, Tel AS 客付業者Tel, Fax AS 客付業者Fax, Email AS 客付業者Email, URL AS 客付業者URL, 携帯電話 AS 客付業者携帯電話 FROM T_業者;

INSERT INTO T_業者 VALUES (1, '元町不動産', '03-1111-1111', '03-1111-1112', 'info@motomachi.example', 'http://motomachi.example/', '090-1111-1111');
INSERT INTO T_業者 VALUES (2, '客町ハウス', '03-2222-2221', '03-2222-2222', 'info@kyakumachi.example', 'http://kyakumachi.example/', '090-2222-2222');

INSERT INTO T_取扱物件 VALUES (1001, 'サンプルマンション101', '東京都千代田区1-1-1', 32000000, 1, 2, '11000000000000000000', 3);
INSERT INTO T_取扱物件諸費用 VALUES (1001, 1, '管理費', 12000);
INSERT INTO T_取扱物件諸費用 VALUES (1001, 2, '修繕積立金', 8000);
INSERT INTO 画像マスタ (物件番号, 種類, 表示順, 公開, 画像公開, コメント, 簡易コメント) VALUES (1001, 1, 1, 1, 0, '外観', '外観');
INSERT INTO 画像マスタ (物件番号, 種類, 表示順, 公開, 画像公開, コメント, 簡易コメント) VALUES (1001, 2, 1, 1, 1, '居間', '居間');

INSERT INTO T_不要物件 VALUES (2001, '旧サンプルハイツ202', '東京都港区2-2-2', 18000000, 2, 1, '00000000000000000000', 0);
INSERT INTO T_不要物件諸費用 VALUES (2001, 1, '管理費', 9000);

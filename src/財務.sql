-- 財務.MDB の表と初期値 (SQLite)。起動時にデータフォルダに 財務.MDB が無いとき、これから作る。
CREATE TABLE 各種設定値 (項目 TEXT COLLATE RTRIM, 値 TEXT);
INSERT INTO 各種設定値 VALUES ('消費税端数処理','切捨て'),('商品検索既定フィールド','品名'),('分類1','品種'),('分類2','メーカー'),('分類3','分類3'),
 ('主力口座','当座預金'),('起動時予定表示','1'),('顧客保有商品欄利用','0'),('顧客家族欄利用','0'),('DM印刷葉書自社名有無','0'),('DMオール全角','0'),
 ('DM印刷葉書年賀普通区分','普通'),('葉書郵便番号',''),('葉書住所1',''),('葉書住所2',''),('葉書社名',''),('葉書電話',''),('宛名ラベル規定値','1'),
 ('バーコードラベル規定値','1'),('バーコードMAX','0'),('プリンター主','');
CREATE TABLE 主仕訳 (仕訳番号 TEXT COLLATE RTRIM, 日付 DATETIME, 摘要文 TEXT, 伝票番号 TEXT, 処理年月 TEXT);
CREATE TABLE 仕訳帳 (仕訳番号 TEXT COLLATE RTRIM, 科目ID TEXT COLLATE RTRIM, 相手科目ID TEXT COLLATE RTRIM, 処理年月 TEXT, 税対応科目ID TEXT, 貸借区分 SMALLINT, 金額 DOUBLE, 原価 DOUBLE, 担当者 SMALLINT, 部門1 SMALLINT);
CREATE TABLE 売掛元帳 (仕訳番号 TEXT COLLATE RTRIM, 顧客ID TEXT COLLATE RTRIM, 摘要文 TEXT, 商品ID TEXT, 処理年月 TEXT);
CREATE TABLE 買掛元帳 (仕訳番号 TEXT COLLATE RTRIM, 仕先ID TEXT COLLATE RTRIM, 摘要文 TEXT, 商品ID TEXT, 処理年月 TEXT);
CREATE TABLE 商品出納帳 (仕訳番号 TEXT COLLATE RTRIM, 商品ID TEXT COLLATE RTRIM, 摘要文 TEXT, 商品メモ TEXT, 請求書用品名 TEXT, 仕客ID TEXT COLLATE RTRIM, 処理年月 TEXT, 数量 DOUBLE, 販売金額 DOUBLE, 税込金額 DOUBLE, 課税率 DOUBLE, 貸借区分 SMALLINT, 並順 INT, ポイント数 INT);
CREATE TABLE MT_商品 (商品ID TEXT COLLATE RTRIM, 品名 TEXT, かな名 TEXT, 備考 TEXT, 分類1ID TEXT COLLATE RTRIM, 分類2ID TEXT COLLATE RTRIM, 分類3ID TEXT COLLATE RTRIM, Bコード TEXT COLLATE RTRIM, 仕入単価 DOUBLE, 売り価格 DOUBLE, 管理 SMALLINT, ポイント値 INT, 記録要不要 SMALLINT);
CREATE TABLE MT_分類1 (分類1ID TEXT COLLATE RTRIM, 分類1名 TEXT COLLATE RTRIM);
CREATE TABLE MT_分類2 (分類2ID TEXT COLLATE RTRIM, 分類2名 TEXT COLLATE RTRIM);
CREATE TABLE MT_分類3 (分類3ID TEXT COLLATE RTRIM, 分類3名 TEXT COLLATE RTRIM);
CREATE TABLE MT_続柄 (続柄ID TEXT COLLATE RTRIM, 続柄名 TEXT COLLATE RTRIM);
CREATE TABLE MT_勘定科目 (科目ID TEXT COLLATE RTRIM, 科目名 TEXT COLLATE RTRIM);
INSERT INTO MT_勘定科目 VALUES ('1110','現    金'),('1120','当座預金'),('1130','受取手形'),('1140','売 掛 金'),('1150','割賦売掛金'),('1210','商    品'),
 ('2110','支払手形'),('2120','買 掛 金'),('2130','消 費 税'),('3110','先期繰越金'),('3120','先期利益'),('3130','当期利益'),('3298','諸    口'),('3299','残高'),
 ('4110','現金売上'),('4120','掛 売 上'),('4130','割賦売上'),('4140','売上値引き'),('5110','仕    入'),('5120','仕入割戻'),('7110','給料手当'),('7120','水道光熱費'),('8110','受取利息');
CREATE TABLE 地区TBL (地区ID INT, 地区名 TEXT);
CREATE TABLE 担当者 (担当ID SMALLINT, 担当者名 TEXT COLLATE RTRIM);
INSERT INTO 担当者 VALUES (0,'管理者');
CREATE TABLE 部門A (部門ID SMALLINT, 部門名 TEXT COLLATE RTRIM);
CREATE TABLE 摘要文 (番号 INT, 摘要文 TEXT);
CREATE TABLE BC摘要文 (番号 INT, 摘要文 TEXT);
CREATE TABLE MT_顧客台帳 (顧客ID TEXT COLLATE RTRIM, 氏名 TEXT, 顧客かな名 TEXT COLLATE RTRIM, 郵便番号 TEXT, 新住所 TEXT, 電話番号2 TEXT, 客層 TEXT, 訪問順 INT, 担当ID TEXT COLLATE RTRIM);
CREATE TABLE MT_仕入先台帳 (仕先ID TEXT COLLATE RTRIM, 会社名 TEXT, 仕先かな名 TEXT COLLATE RTRIM, 郵便番号 TEXT, 新住所 TEXT, 電話番号2 TEXT, 訪問順 INT);
CREATE TABLE 保有商品 (顧客ID TEXT COLLATE RTRIM, 商品ID TEXT, 分類1ID TEXT, 分類2ID TEXT, 品名 TEXT, 購入年月日 DATETIME, 入出庫数 DOUBLE, 購入価格 DOUBLE, メモ TEXT);
CREATE TABLE 消費税率TBL (税率ID INT, 税率 DOUBLE, 区分ID SMALLINT, 施行年月日 DATETIME);
INSERT INTO 消費税率TBL VALUES (1,0.03,1,'1989-04-01 00:00:00'),(2,0.05,1,'1997-04-01 00:00:00'),(3,0.08,1,'2014-04-01 00:00:00'),(4,0.1,1,'2019-10-01 00:00:00'),(5,0.08,2,'2019-10-01 00:00:00');
CREATE TABLE 課税区分TBL (区分ID SMALLINT, 区分名 TEXT COLLATE RTRIM);
INSERT INTO 課税区分TBL VALUES (1,'標準'),(2,'軽減');
CREATE TABLE 各月度の締日税率年度 (処理年月 TEXT, 処理年度 TEXT, 締日 SMALLINT, 締切法 SMALLINT);
INSERT INTO 各月度の締日税率年度 VALUES ('202601','2026',31,0),('202602','2026',31,0),('202603','2026',31,0),('202604','2026',31,0),('202605','2026',31,0),('202606','2026',31,0),
 ('202607','2026',31,0),('202608','2026',31,0),('202609','2026',31,0),('202610','2026',31,0),('202611','2026',31,0),('202612','2026',31,0);
CREATE TABLE クレジット欄 (割賦ID INTEGER PRIMARY KEY AUTOINCREMENT, 顧客ID TEXT COLLATE RTRIM, 分類1ID TEXT, 品名 TEXT, 支払方式 TEXT, 開始年月 TEXT, 終了年月 TEXT, ボーナス月A TEXT, ボーナス月B TEXT, メモ TEXT, 商品ID TEXT, 仕訳番号 TEXT COLLATE RTRIM,
 商品価格 INT, 消費税 INT, 頭金 INT, 金利 INT, 金利税 INT, 差引残高 INT, 支払総額 INT, 支払回数 INT, 初回金 INT, 月々払い額 INT, ボーナス額 INT);
CREATE TABLE 商品内訳メモ (仕訳番号 TEXT COLLATE RTRIM, 商品ID TEXT, 品種ID TEXT, コメント TEXT, 税込単価 DOUBLE, 数量 DOUBLE, 税抜価格 DOUBLE, 税込価格 DOUBLE, 記憶 SMALLINT);
CREATE TABLE 商品内訳メモ仮 (商品ID TEXT, 品種ID TEXT, コメント TEXT, 税込単価 DOUBLE, 数量 DOUBLE, 税抜価格 DOUBLE, 税込価格 DOUBLE);
CREATE TABLE 見積商品内訳メモ (見積ID TEXT, 商品ID TEXT, 品種ID TEXT, コメント TEXT, 税込単価 DOUBLE, 数量 DOUBLE, 税抜価格 DOUBLE, 税込価格 DOUBLE);
CREATE TABLE 仮納品商品内訳メモ (見積ID TEXT, 商品ID TEXT, 品種ID TEXT, コメント TEXT, 税込単価 DOUBLE, 数量 DOUBLE, 税抜価格 DOUBLE, 税込価格 DOUBLE);
CREATE TABLE 購入記録 (顧客ID TEXT COLLATE RTRIM, 商品ID TEXT, 分類1ID TEXT, 分類2ID TEXT, 品名 TEXT, 商品メモ TEXT, メモ TEXT, 備考 TEXT, 仕訳番号 TEXT COLLATE RTRIM, 購入年月日 DATETIME, 入出庫数 DOUBLE, 購入価格 DOUBLE, 税込価格 DOUBLE, ポイント数 INT);
CREATE TABLE 活動情報 (仕訳番号 TEXT COLLATE RTRIM);
CREATE TABLE 活動使用部品等 (仕訳番号 TEXT COLLATE RTRIM);
CREATE TABLE 税率MEMTBL (仕訳番号 TEXT COLLATE RTRIM, 税率 DOUBLE);
CREATE TABLE バーコードラベル編集用TBL (商品コード TEXT COLLATE RTRIM, 型式 TEXT, 容量 TEXT, 摘要1 TEXT, 摘要2 TEXT, 摘要3 TEXT, バーコード TEXT COLLATE RTRIM, 仕入単価 INT, 売単価 DOUBLE, 税込単価 DOUBLE, 管理 SMALLINT);
CREATE TABLE バーコードラベル通常TBL (商品コード TEXT COLLATE RTRIM, 型式 TEXT, 容量 TEXT, 摘要1 TEXT, 摘要2 TEXT, 摘要3 TEXT, バーコード TEXT COLLATE RTRIM, 仕入単価 INT, 売単価 DOUBLE, 税込単価 DOUBLE, 管理 SMALLINT, 登録日付 TEXT, 販売時仕訳ID TEXT COLLATE RTRIM);
CREATE TABLE バーコードラベル設定値 (NO INT, トップマージン REAL, ラベル高さ REAL, 縦間隔 REAL, 左マージン REAL, ラベル幅 REAL, 横間隔 REAL, 最大段数 SMALLINT, 最大列数 SMALLINT,
 品名X REAL, 品名Y REAL, 品名FS REAL, 品名FN TEXT, 品名FC DOUBLE, BCordX REAL, BCordY REAL, BCordFS REAL, BCordFN TEXT, BCordFC DOUBLE, 売価X REAL, 売価Y REAL, 売価FS REAL, 売価FN TEXT, 売価FC DOUBLE,
 容量X REAL, 容量Y REAL, 容量FS REAL, 容量FN TEXT, 容量FC DOUBLE, 摘要1X REAL, 摘要1Y REAL, 摘要1FS REAL, 摘要1FN TEXT, 摘要1FC DOUBLE, 摘要2X REAL, 摘要2Y REAL, 摘要2FS REAL, 摘要2FN TEXT, 摘要2FC DOUBLE,
 摘要3X REAL, 摘要3Y REAL, 摘要3FS REAL, 摘要3FN TEXT, 摘要3FC DOUBLE, 摘要1有無 SMALLINT, 摘要2有無 SMALLINT, 摘要3有無 SMALLINT);
CREATE TABLE ラベル設定値 (NO INT, トップマージン REAL, ラベル高さ REAL, 縦間隔 REAL, 左マージン REAL, ラベル幅 REAL, 横間隔 REAL, 最大段数 SMALLINT, 最大列数 SMALLINT);
INSERT INTO ラベル設定値 VALUES (1,12.9,42.3,0,18.6,86.4,0,6,2);
CREATE TABLE 簡単入力用仕訳データ (登録番号 INT, 摘要文 TEXT COLLATE RTRIM, 説明項目 TEXT, 借方科目 TEXT COLLATE RTRIM, 貸方科目 TEXT COLLATE RTRIM, 相手先コード TEXT, 掛摘要文 TEXT, 処理項目 TEXT, 借方金額 DOUBLE, 貸方金額 DOUBLE);
CREATE TABLE 予定_日常 (予定ID TEXT COLLATE RTRIM, 年月日 DATETIME, 開始時刻 TEXT, 終了時刻 TEXT, 担当者 TEXT COLLATE RTRIM, 相手先 TEXT, 用件内訳 TEXT, 完了日時 DATETIME);
CREATE TABLE 予定_毎月 (日 TEXT COLLATE RTRIM, 開始時刻 TEXT, 担当者 TEXT COLLATE RTRIM, 用件内訳 TEXT, 相手先 TEXT, 予定ID TEXT COLLATE RTRIM);
CREATE TABLE 自動設定用_科目 (並順 INT, 売上 TEXT, 売上相手科目 TEXT);
INSERT INTO 自動設定用_科目 VALUES (1,'4110','現    金'),(2,'4120','売 掛 金'),(3,'4130','割賦売掛金'),(4,'4140','現    金'),(5,' ',' '),(6,' ',' ');
CREATE TABLE DM用紙向きデータ (F_NAME TEXT COLLATE RTRIM, 区分TBL TEXT COLLATE RTRIM, 用紙向き TEXT, 用紙サイズ TEXT, 登録日時 DATETIME);
CREATE TABLE DM共通文データ (F_NAME TEXT COLLATE RTRIM, NO SMALLINT, コメント TEXT, 書体 TEXT, POSX REAL, POSY REAL, サイズ REAL, 色 INT, 表示有無 SMALLINT, 文字向き SMALLINT);
CREATE TABLE DM個別文データ (F_NAME TEXT COLLATE RTRIM, NO SMALLINT, コメント TEXT, 書体 TEXT, POSX REAL, POSY REAL, サイズ REAL, 色 INT, 表示有無 SMALLINT, 文字向き SMALLINT, 共通文組番号 TEXT);
CREATE TABLE DM挨拶文データ (F_NAME TEXT COLLATE RTRIM, NO SMALLINT, コメント TEXT, 書体 TEXT, POSX REAL, POSY REAL, サイズ REAL, 色 INT, 表示有無 SMALLINT);
CREATE TABLE DM画像データ (F_NAME TEXT COLLATE RTRIM, 画像ファイル名 TEXT, NO SMALLINT, 表示有無 SMALLINT, POSX REAL, POSY REAL, サイズX REAL, サイズY REAL);
CREATE TABLE 抽出済み題名 (フアイル名 TEXT COLLATE RTRIM, 担当ID TEXT, 区分TBL TEXT);
INSERT INTO バーコードラベル設定値 (NO, トップマージン, 左マージン, 横間隔, 縦間隔, ラベル高さ, ラベル幅, 最大列数, 最大段数,
 品名X, 品名Y, 品名FS, 品名FN, 品名FC, BCordX, BCordY, BCordFS, BCordFN, BCordFC, 売価X, 売価Y, 売価FS, 売価FN, 売価FC, 容量X, 容量Y, 容量FS, 容量FN, 容量FC,
 摘要1X, 摘要1Y, 摘要1FS, 摘要1FN, 摘要1FC, 摘要2X, 摘要2Y, 摘要2FS, 摘要2FN, 摘要2FC, 摘要3X, 摘要3Y, 摘要3FS, 摘要3FN, 摘要3FC, 摘要1有無, 摘要2有無, 摘要3有無)
 VALUES (1, 10, 5, 0, 0, 38.1, 66.7, 3, 7,
 3, 2, 9, 'ＭＳ ゴシック', 0, 6, 16, 1.5, 'ＭＳ ゴシック', 0, 3, 8, 11, 'ＭＳ ゴシック', 0, 40, 8, 8, 'ＭＳ ゴシック', 0,
 40, 2, 7, 'ＭＳ ゴシック', 0, 3, 12, 7, 'ＭＳ ゴシック', 0, 40, 12, 7, 'ＭＳ ゴシック', 0, 1, 1, 0);

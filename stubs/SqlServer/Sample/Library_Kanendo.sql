-- 見本データ (カタログ Library_Kanendo、前年度の貸出)。SQL Server の代わりがカタログを作った直後に SQLite で実行する。
-- 1003 が前年度の 3 月に借りた 100009 をまだ返していない。1102 の前年度の貸出は返却済み。
INSERT INTO [Ｔ＿貸出] ([登録番号], [生徒番号], [学科], [学年], [クラス], [生徒氏名], [書名], [請求番号], [貸出中フラグ],
                      [貸出年月日], [返却予定日], [返却年月日]) VALUES
  (100009, 1003, NULL, 2, '1', '鈴木 一郎', 'たのしい算数パズル', '410モ', 1,
   strftime('%Y/%m/%d', 'now', 'localtime', 'start of month', '-3 months', 'start of year', '+3 months', '-20 days'),
   strftime('%Y/%m/%d', 'now', 'localtime', 'start of month', '-3 months', 'start of year', '+3 months', '-13 days'), NULL),
  (100010, 1102, NULL, 2, '2', '高橋 さくら', '日本のむかし話', '388ミ', 0,
   strftime('%Y/%m/%d', 'now', 'localtime', 'start of month', '-3 months', 'start of year', '+3 months', '-40 days'),
   strftime('%Y/%m/%d', 'now', 'localtime', 'start of month', '-3 months', 'start of year', '+3 months', '-33 days'),
   strftime('%Y/%m/%d', 'now', 'localtime', 'start of month', '-3 months', 'start of year', '+3 months', '-35 days'));

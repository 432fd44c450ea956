-- 学校図書館システムのデータベース (今年度のカタログ Library)。
-- プログラムの SQL が使う表と列だけを素の CREATE TABLE / CREATE VIEW で書く。
-- SQL Server の代わり (stubs/SqlServer) は、カタログを初めて使うときにこのファイルから作る。
-- 型はプログラムの読み方に合わせる: フラグの比較 = True は BIT、CD有無・Cute_CD の = 1 は INT、日付は DATETIME、番号は FLOAT。

-- 貸出 (1 行 = 1 回の貸出。生徒番号 0 はクラス貸出)
CREATE TABLE [Ｔ＿貸出] (
  [登録番号] FLOAT NOT NULL,
  [生徒番号] FLOAT NOT NULL,
  [学科] NVARCHAR(50),
  [学年] INT,
  [クラス] NVARCHAR(50),
  [貸出中フラグ] BIT NOT NULL DEFAULT 0,
  [貸出年月日] DATETIME,
  [返却予定日] DATETIME,
  [返却年月日] DATETIME,
  [年] INT,
  [月] INT,
  [日] INT,
  [学期] NVARCHAR(50),
  [期間範囲] NVARCHAR(20),
  [時間] NVARCHAR(20)
);
CREATE INDEX [IX_貸出_登録番号] ON [Ｔ＿貸出] ([登録番号], [貸出中フラグ]);
CREATE INDEX [IX_貸出_生徒番号] ON [Ｔ＿貸出] ([生徒番号], [貸出年月日]);

-- 図書 (1 行 = 1 冊。ID は Ｔ＿図書詳細 の書誌)
CREATE TABLE [Ｔ＿図書] (
  [登録番号] FLOAT NOT NULL PRIMARY KEY,
  [ID] INT NOT NULL,
  [請求番号] NVARCHAR(50),
  [分類記号] NVARCHAR(50),
  [保管場所] NVARCHAR(100),
  [媒体種別] NVARCHAR(50),
  [媒体種別CD] NVARCHAR(10),
  [除籍フラグ] BIT NOT NULL DEFAULT 0,
  [不明図書フラグ] BIT NOT NULL DEFAULT 0,
  [帯出禁止フラグ] BIT NOT NULL DEFAULT 0,
  [その他登録番号1] NVARCHAR(50),
  [付記事項] NVARCHAR(255),
  [価格] INT,
  [不明図書回数] INT
);
CREATE INDEX [IX_図書_ID] ON [Ｔ＿図書] ([ID]);

-- 図書詳細 (書誌。かなの列は半角カタカナ)
CREATE TABLE [Ｔ＿図書詳細] (
  [ID] INT NOT NULL PRIMARY KEY,
  [書名] NVARCHAR(255),
  [書名かな] NVARCHAR(255),
  [副書名] NVARCHAR(255),
  [副書名かな] NVARCHAR(255),
  [叢書名等] NVARCHAR(255),
  [叢書名等かな] NVARCHAR(255),
  [著者名] NVARCHAR(255),
  [著者名かな] NVARCHAR(255),
  [出版社] NVARCHAR(255),
  [内容紹介] NVARCHAR(4000),
  [件名] NVARCHAR(500),
  [ISBN] NVARCHAR(20),
  [版年] INT,
  [判型] NVARCHAR(50),
  [帯出禁止フラグ] BIT DEFAULT 0
);

-- 利用者 (利用者 0・1 = 児童生徒・教員、2 = 職員。ふりがなは半角カタカナ)
CREATE TABLE [Ｔ＿生徒] (
  [生徒番号] FLOAT NOT NULL PRIMARY KEY,
  [利用者] INT,
  [学科] NVARCHAR(50),
  [学年] INT,
  [クラス] NVARCHAR(50),
  [出席番号] INT,
  [生徒氏名] NVARCHAR(100),
  [ふりがな] NVARCHAR(100),
  [性別] NVARCHAR(1),
  [その他生徒番号1] NVARCHAR(50)
);

-- 予約 (ID は書誌。予約日の順が順番)
CREATE TABLE [Ｔ＿予約] (
  [ID] INT NOT NULL,
  [生徒番号] FLOAT NOT NULL,
  [予約日] DATETIME NOT NULL
);
CREATE INDEX [IX_予約] ON [Ｔ＿予約] ([ID], [予約日]);

-- メッセージ (ID 1 = 利用者あて、2 = 図書館からのお知らせ)
CREATE TABLE [Ｔ＿メッセージ] (
  [ID] INT NOT NULL,
  [生徒番号] FLOAT,
  [メッセージ] NVARCHAR(500)
);

-- 基本情報 (設定 1 行。列名の括弧は半角 ( と全角 ）、数字は全角のものがある)
CREATE TABLE [Ｔ＿基本情報] (
  [学校名] NVARCHAR(100),
  [CD有無] INT DEFAULT 0,
  [Cute_CD] INT DEFAULT 0,
  [予約可能冊数] INT,
  [予約順優先] INT,
  [予約保管期限] INT,
  [最大貸出可能冊数(職員）] INT,
  [最大貸出可能冊数(生徒）] INT,
  [個人貸出期間(職員）] INT,
  [個人貸出期間(生徒）] INT,
  [クラス貸出期間] INT,
  [最大貸出可能冊数フラグ(職員）] INT,
  [最大貸出可能冊数フラグ(生徒）] INT,
  [個人貸出期間フラグ(職員）] INT,
  [個人貸出期間フラグ(生徒）] INT,
  [クラス貸出期間フラグ] INT,
  [貸出期間延長] INT,
  [貸出期間延長チェック] BIT,
  [帯出禁止フラグ] BIT,
  [情報保護] BIT,
  [ラベル１段印刷] BIT,
  [ラベル３段印刷] BIT,
  [貸出実績表示] INT,
  [蔵書スタート番号] FLOAT,
  [蔵書エンド番号] FLOAT,
  [生徒スタート番号] FLOAT,
  [生徒エンド番号] FLOAT,
  [不明図書処理回数] INT,
  [登録番号自動表示] BIT,
  [予約表示] INT,
  [予約表示フラグ] BIT,
  [予約者名表示] BIT DEFAULT 1,
  [図書記号項目] NVARCHAR(50),
  [個人宛メッセージ] BIT,
  [返却日貸出] BIT,
  [自動返却貸出] BIT,
  [集計名1] NVARCHAR(50),
  [集計スタート1] DATETIME,
  [集計エンド1] DATETIME,
  [集計名2] NVARCHAR(50),
  [集計スタート2] DATETIME,
  [集計エンド2] DATETIME,
  [集計名3] NVARCHAR(50),
  [集計スタート3] DATETIME,
  [集計エンド3] DATETIME,
  [集計名4] NVARCHAR(50),
  [集計スタート4] DATETIME,
  [集計エンド4] DATETIME,
  [区間冊数] INT,
  [貸出返却画面クリア時間] INT
);

-- 媒体種別マスタ (媒体ごとの貸出期間・冊数。職員と生徒)
CREATE TABLE [Ｔ＿媒体種別マスタ] (
  [ID] INT NOT NULL PRIMARY KEY,
  [媒体種別] NVARCHAR(50),
  [期間職員] INT,
  [冊数職員] INT,
  [期間生徒] INT,
  [冊数生徒] INT
);

-- 休館日マスタ (プログラムは T＿休館日マスタ とも書く)
CREATE TABLE [Ｔ＿休館日マスタ] (
  [休館日] DATETIME NOT NULL
);

-- 個人別読書実績 (検索一覧が 生徒番号 を数える)
CREATE TABLE [Ｔ＿個人別読書実績] (
  [生徒番号] FLOAT,
  [登録番号] FLOAT
);

-- 検索条件の選択肢になるマスタ
CREATE TABLE [Ｔ＿出版社マスタ] ([ID] INT, [出版社] NVARCHAR(255));
CREATE TABLE [Ｔ＿受入財源マスタ] ([ID] INT, [受入財源] NVARCHAR(100));
CREATE TABLE [Ｔ＿受入先マスタ] ([ID] INT, [受入先] NVARCHAR(100));
CREATE TABLE [Ｔ＿保管場所マスタ] ([ID] INT, [保管場所] NVARCHAR(100));
CREATE TABLE [Ｔ＿除籍理由マスタ] ([ID] INT, [除籍理由] NVARCHAR(100));

-- 貸出中の蔵書: 貸出中の冊 1 冊につき 1 行 (書誌 ID と 貸出中フラグ)。
-- 予約の処理は LEFT JOIN して 貸出中フラグ Is Null の書誌 (貸出中の冊が無い書誌) を選び、GROUP BY でまとめる。
CREATE VIEW [Ｑ＿蔵書_貸出中] AS
  SELECT z.[ID] AS [ID], k.[貸出中フラグ] AS [貸出中フラグ]
  FROM [Ｔ＿図書] z INNER JOIN [Ｔ＿貸出] k ON z.[登録番号] = k.[登録番号]
  WHERE k.[貸出中フラグ] = 1;

-- 書誌ごとの冊数: 蔵書数、貸出中の冊数、いま貸し出せる冊数 (貸出中・帯出禁止・除籍・不明でない冊)、
-- 帯出禁止・除籍・不明の冊数。検索一覧の絵と貸出可能冊数の表示が使う。
CREATE VIEW [Ｑ＿貸出可能冊数] AS
  SELECT z.[ID] AS [ID],
    COUNT(*) AS [蔵書数],
    SUM(CASE WHEN l.[登録番号] IS NOT NULL THEN 1 ELSE 0 END) AS [貸出冊数],
    SUM(CASE WHEN l.[登録番号] IS NULL AND z.[帯出禁止フラグ] = 0 AND z.[除籍フラグ] = 0 AND z.[不明図書フラグ] = 0
        THEN 1 ELSE 0 END) AS [貸出可能冊数],
    SUM(CASE WHEN z.[帯出禁止フラグ] = 1 THEN 1 ELSE 0 END) AS [帯出禁止カウント],
    SUM(CASE WHEN z.[除籍フラグ] = 1 THEN 1 ELSE 0 END) AS [除籍カウント],
    SUM(CASE WHEN z.[不明図書フラグ] = 1 THEN 1 ELSE 0 END) AS [不明カウント]
  FROM [Ｔ＿図書] z
  LEFT JOIN (SELECT [登録番号] FROM [Ｔ＿貸出] WHERE [貸出中フラグ] = 1 GROUP BY [登録番号]) l
    ON z.[登録番号] = l.[登録番号]
  GROUP BY z.[ID];

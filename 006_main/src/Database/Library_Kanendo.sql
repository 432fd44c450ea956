-- 学校図書館システムの前年度 (過年度) のデータベース (カタログ Library_Kanendo)。
-- プログラムはここの Ｔ＿貸出 だけを使う: 今年度の Ｔ＿貸出 と同じ列に、年度替わりで書き写した
-- 書名・請求番号・生徒氏名 を加えたもの (前年度の図書や利用者の表はここには無い)。
-- SQL Server の代わり (stubs/SqlServer) は、カタログを初めて使うときにこのファイルから作る。
CREATE TABLE [Ｔ＿貸出] (
  [登録番号] FLOAT NOT NULL,
  [生徒番号] FLOAT NOT NULL,
  [学科] NVARCHAR(50),
  [学年] INT,
  [クラス] NVARCHAR(50),
  [生徒氏名] NVARCHAR(100),
  [書名] NVARCHAR(255),
  [請求番号] NVARCHAR(50),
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

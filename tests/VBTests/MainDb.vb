Imports System.Data.SqlClient

''' <summary>
''' 006 のテスト共通: test.sh が LIBRARY_SQL_PORT で起動した SQL Server の代わりへ main の My.Settings を向け、
''' 各テストの前に表を空にして基本の行を入れる。
''' </summary>
Public Module MainDb
    ''' <summary>
    ''' Fixed once when the module loads, so every date built by D and Lend during a run uses the
    ''' same day.
    ''' </summary>
    Public ReadOnly Today As Date = Date.Today

    Public Function Conn(ByVal catalog As String) As String
        ' The server port is taken from the environment variable, and the catalog is chosen per
        ' call.
        Return "Data Source=127.0.0.1," & Environment.GetEnvironmentVariable("LIBRARY_SQL_PORT") & _
               ";Initial Catalog=" & catalog & ";User ID=test;Password=test"
    End Function

    ''' <summary>main.exe の接続文字列（アプリケーションの設定）をテスト用サーバーへ向ける。</summary>
    Public Sub UseTestServer()
        ' MySettings is not reachable from outside main, so it is found by reflection on main's
        ' assembly. The late-bound indexer changes the shared Default settings object in memory
        ' for the whole test process.
        Dim settings As Object = GetType(Global.main.frm_01_Main).Assembly.GetType("main.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("ServerConnection") = Conn("Library")
        settings("KanendoConnection") = Conn("Library_Kanendo")
    End Sub

    ''' <summary>SQL を実行する。値は @p0, @p1 … として渡す。</summary>
    Public Function Exec(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
        Return CInt(Run(sql, values, False))
    End Function

    Public Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
        Return Run(sql, values, True)
    End Function

    Private Function Run(ByVal sql As String, ByVal values() As Object, ByVal scalar As Boolean) As Object
        Dim catalog As String = If(sql.Contains("/*Kanendo*/"), "Library_Kanendo", "Library")
        Using cn As New SqlConnection(Conn(catalog)), cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                ' A parameter whose Value is Nothing counts as not supplied in SqlClient, so
                ' Nothing is sent as DBNull instead. Lend relies on this to store an empty return
                ' date.
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            cn.Open()
            ' ExecuteScalar returns the first column of the first row, while Exec converts
            ' ExecuteNonQuery's row count to Integer.
            If scalar Then Return cmd.ExecuteScalar()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function D(ByVal days As Integer) As String
        ' D(0) is today and negative days are in the past, in the yyyy/MM/dd form the tables and
        ' forms use.
        Return Today.AddDays(days).ToString("yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' 表を空にし、基本情報（今年度を 1 学期とする）、利用者（1001,1002: 3年1組、1101: 3年2組、9001: 職員）、
    ''' 図書（100001-100003: 書誌 1、100004: 書誌 2、100005: 除籍、100006: 帯出禁止）、図書館のお知らせを入れる。
    ''' </summary>
    Public Sub Reset()
        ' The connection strings are switched first, so both the deletes below and any form opened
        ' later use the test server.
        UseTestServer()
        For Each t As String In New String() {"Ｔ＿貸出", "Ｔ＿図書", "Ｔ＿図書詳細", "Ｔ＿生徒", "Ｔ＿予約", "Ｔ＿メッセージ", "Ｔ＿基本情報", "Ｔ＿媒体種別マスタ", "Ｔ＿休館日マスタ", "Ｔ＿個人別読書実績"}
            Exec("DELETE FROM " & t)
        Next
        ' The loan table in the Kanendo catalog is cleared too, through the catalog marker.
        Exec("/*Kanendo*/ DELETE FROM Ｔ＿貸出")
        ' The school year starts on 1 April. In months 1 to 3 it started the previous calendar
        ' year, and it ends the day before the next 1 April.
        Dim yearStart As New Date(If(Today.Month >= 4, Today.Year, Today.Year - 1), 4, 1)
        ' 区間冊数 is 10 here. RecordTests.Trip overwrites it for each world-trip test.
        Exec("INSERT INTO Ｔ＿基本情報 (学校名, CD有無, Cute_CD, 予約可能冊数, 予約順優先, 予約保管期限, " & _
             "[最大貸出可能冊数(職員）], [最大貸出可能冊数(生徒）], [個人貸出期間(職員）], [個人貸出期間(生徒）], クラス貸出期間, " & _
             "[最大貸出可能冊数フラグ(職員）], [最大貸出可能冊数フラグ(生徒）], [個人貸出期間フラグ(職員）], [個人貸出期間フラグ(生徒）], クラス貸出期間フラグ, " & _
             "貸出期間延長, 貸出期間延長チェック, 帯出禁止フラグ, 予約表示, 予約表示フラグ, 返却日貸出, 自動返却貸出, " & _
             "集計名1, 集計スタート1, 集計エンド1, 区間冊数, 貸出返却画面クリア時間) VALUES " & _
             "('テスト小学校', 0, 0, 2, 1, 7, 10, 3, 14, 7, 14, 1, 2, 1, 1, 1, 7, 1, 1, 1, 1, 0, 1, " & _
             "'本年度', @p0, @p1, 10, 0)", yearStart.ToString("yyyy/MM/dd"), yearStart.AddYears(1).AddDays(-1).ToString("yyyy/MM/dd"))
        Exec("INSERT INTO Ｔ＿媒体種別マスタ (ID, 媒体種別) VALUES (1, '図書')")
        Exec("INSERT INTO Ｔ＿生徒 (生徒番号, 利用者, 学年, クラス, 出席番号, 生徒氏名, ふりがな, 性別) VALUES " & _
             "(1001, 1, 3, '1', 1, '山田 太郎', 'ﾔﾏﾀﾞ ﾀﾛｳ', '1'), (1002, 1, 3, '1', 2, '佐藤 花子', 'ｻﾄｳ ﾊﾅｺ', '2'), " & _
             "(1101, 1, 3, '2', 1, '田中 次郎', 'ﾀﾅｶ ｼﾞﾛｳ', '1'), (9001, 2, 3, '1', NULL, '中村 先生', 'ﾅｶﾑﾗ ｾﾝｾｲ', '2')")
        Exec("INSERT INTO Ｔ＿図書詳細 (ID, 書名, 書名かな, 著者名, 著者名かな, 出版社, 内容紹介, 件名) VALUES " & _
             "(1, 'はらぺこねこの一週間', 'ﾊﾗﾍﾟｺﾈｺﾉｲｯｼｭｳｶﾝ', '山川 みどり', 'ﾔﾏｶﾜ ﾐﾄﾞﾘ', 'さくら書房', 'ねこが町を歩くお話。', 'ねこ'), " & _
             "(2, '星のふしぎ図鑑', 'ﾎｼﾉﾌｼｷﾞｽﾞｶﾝ', '宇宙研究会', 'ｳﾁｭｳｹﾝｷｭｳｶｲ', 'みらい出版', '星座と惑星の写真。', '天文')")
        ' All six copies are plain books; only 100005 has 除籍フラグ set and only 100006 has 帯出禁止フラグ
        ' set.
        Exec("INSERT INTO Ｔ＿図書 (登録番号, ID, 請求番号, 分類記号, 媒体種別, 媒体種別CD, 除籍フラグ, 不明図書フラグ, 帯出禁止フラグ) VALUES " & _
             "(100001, 1, '913ヤ', '913', '図書', '1', 0, 0, 0), (100002, 1, '913ヤ', '913', '図書', '1', 0, 0, 0), " & _
             "(100003, 1, '913ヤ', '913', '図書', '1', 0, 0, 0), (100004, 2, '440ウ', '440', '図書', '1', 0, 0, 0), " & _
             "(100005, 2, '440ウ', '440', '図書', '1', 1, 0, 0), (100006, 2, '440ウ', '440', '図書', '1', 0, 0, 1)")
        Exec("INSERT INTO Ｔ＿メッセージ (ID, 生徒番号, メッセージ) VALUES (2, 0, 'としょかんだより')")
    End Sub

    ''' <summary>貸出の行を入れる（days: 貸出日の今日からの日数、due: 返却予定日の日数、returned: 返却日の日数 または Nothing）。</summary>
    Public Sub Lend(ByVal book As Integer, ByVal student As Integer, ByVal days As Integer, ByVal due As Integer, Optional ByVal returned As Object = Nothing)
        ' The loan day is also split into year, month and day, which fill the separate 年, 月 and 日
        ' columns.
        Dim lent As Date = Today.AddDays(days)
        ' INSERT … SELECT copies grade and class from the student row, so an unknown student
        ' number inserts nothing. The lending flag is true only when no return day is given.
        Exec("INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 学年, クラス, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日, 年, 月, 日, 時間) " & _
             "SELECT @p0, 生徒番号, 学年, クラス, @p2, @p3, @p4, @p5, @p6, @p7, @p8, '10:00:00' FROM Ｔ＿生徒 WHERE 生徒番号 = @p1", _
             book, student, returned Is Nothing, D(days), D(due), If(returned Is Nothing, Nothing, D(CInt(returned))), lent.Year, lent.Month, lent.Day)
    End Sub
End Module

''' <summary>006 のテストの土台：各テストの前に表を入れ直し（MainDb.Reset）、後で CleanUp する。m_Msgs はメッセージボックスの本文</summary>
Public MustInherit Class MainTest
    Implements IDisposable

    ''' <summary>
    ''' Filled by Answer with the text of each message box in the order the boxes appear.
    ''' </summary>
    Protected ReadOnly m_Msgs As New List(Of String)

    Public Sub New()
        ' xUnit makes a new instance for each test, so this reset runs before every test in a
        ' derived class, ahead of the derived constructor's body.
        MainDb.Reset()
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        ' No extra forms are passed; only the forms still open are disposed and SpJrConfig.xml is
        ' restored.
        CleanUp()
    End Sub
End Class

Option Explicit On
Option Strict On

Imports M_Button
Imports VBReport7.Xls.Report.Sheet
Imports VBReport7.Xls.Report.Cell.CellRangeAddress

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rec_Count is the denominator for getData's progress dialog. It stays 0 unless it is assigned
    ''' before getData runs.
    ''' </summary>
    Private Rec_Count As Integer

    '****************************************************************
    ' レコードセットに対するSELECT-SQLを作成し、データ件数を返す
    '****************************************************************
    Private Function getDataCount(ByVal sWhere As String) As Integer

        Dim Cn As New SqlClient.SqlConnection   ' Connectionオブジェクト
        Dim Cm As New SqlClient.SqlCommand      ' Commandオブジェクト

        Dim sSelect As String                   ' SELECT-SQL生成用

        '-----------------------------
        ' SELECT COUNT文の作成
        '-----------------------------
        sSelect = "SELECT COUNT(ALL_DATA.登録番号) AS REC_COUNT "

        sSelect = sSelect & "FROM "
        ' The WHERE clause is applied inside this derived table, so sWhere must name the real
        ' table columns, such as Ｔ＿図書詳細.書名. The outer COUNT counts only rows whose 登録番号 is not
        ' NULL.
        sSelect = sSelect & "(SELECT  "

        sSelect = sSelect & "Ｔ＿図書.登録番号,"
        sSelect = sSelect & "Ｔ＿図書詳細.ID,"
        sSelect = sSelect & "Ｔ＿図書詳細.書名,"
        sSelect = sSelect & "Ｔ＿図書詳細.書名かな,"

        sSelect = sSelect & "Ｔ＿図書詳細.著者名,"
        sSelect = sSelect & "Ｔ＿図書詳細.著者名かな,"

        sSelect = sSelect & "Ｔ＿図書詳細.叢書名等,"
        sSelect = sSelect & "Ｔ＿図書詳細.叢書名等かな,"

        sSelect = sSelect & "Ｔ＿図書詳細.出版社,"

        sSelect = sSelect & "Ｔ＿図書.保管場所,"

        sSelect = sSelect & "Ｔ＿図書詳細.内容紹介,"

        sSelect = sSelect & "Ｔ＿図書.請求番号,"
        sSelect = sSelect & "Ｔ＿図書.分類記号 "

        sSelect = sSelect & "FROM Ｔ＿図書 "
        ' With a LEFT JOIN, books that have no detail row are still counted. A book with several
        ' detail rows is counted once per row.
        sSelect = sSelect & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        '-----------------
        ' WHERE句の追加 
        '-----------------
        If sWhere <> "" Then
            ' sWhere is pasted in as raw SQL with no WHERE keyword, for example "Ｔ＿図書詳細.書名 LIKE
            ' '%空%'". Because AND binds tighter than OR, a condition containing OR has to be
            ' parenthesized by the caller for the withdrawn filter to cover all of it.
            sSelect = sSelect & "WHERE " & sWhere & " and "
        Else
            sSelect = sSelect & "WHERE "
        End If
        ' Both branches end here, so withdrawn books (除籍フラグ other than 0) are always excluded.
        sSelect = sSelect & "Ｔ＿図書.除籍フラグ= 0) AS ALL_DATA "


        Try
            Cn.ConnectionString = Connection    ' データベースへの接続文字を設定 
            Cm.Connection = Cn                  ' 実行対象のConnectionを設定

            Cn.Open()                           ' データベースへの接続を開く

            Cm.CommandText = sSelect            ' 対象SQL文をCommandオブジェクトに設定
            Dim iRet As Integer                 ' レコード件数取得用

            ' COUNT returns 0 rather than NULL when nothing matches, so the CInt conversion is
            ' safe for the empty case.
            iRet = CInt(Cm.ExecuteScalar())     ' SELECT COUNTを実行

            Return iRet

        Catch ex As Exception
            ' After the message box, the function returns 0. The caller therefore sees the same
            ' value for a failed query as for a search with no hits.
            MessageBox.Show("レコード件数の取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        Finally
            ' Cn is always non-Nothing because it is created with New. Calling Close on a
            ' connection that never opened does nothing.
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function

    '****************************************************************
    ' レコードセットに対するSELECT-SQLを作成し、実行する
    '****************************************************************
    Private Function getData(ByVal sWhere As String) As Integer

        Dim Cn As New SqlClient.SqlConnection   ' Connectionオブジェクト
        Dim Cm As New SqlClient.SqlCommand      ' Commandオブジェクト
        Dim Dr As SqlClient.SqlDataReader       ' Datareaderオブジェクト

        Dim sSelect As String                   ' SELECT-SQL生成用

        '-----------------------------
        ' SELECT文の作成
        '-----------------------------
        sSelect = "SELECT "

        sSelect = sSelect & "Ｔ＿図書.登録番号,"
        sSelect = sSelect & "Ｔ＿図書詳細.ID,"
        ' ISNULL replaces the NULLs from the LEFT JOIN with ''. None of these expressions has an
        ' alias, so the resulting columns are unnamed.
        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.書名,''),"
        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.書名かな,''),"

        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.著者名,''),"
        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.著者名かな,''),"

        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.叢書名等,''),"
        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.叢書名等かな,''),"

        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.出版社,''),"

        sSelect = sSelect & "ISNULL(Ｔ＿図書.保管場所,''),"

        sSelect = sSelect & "ISNULL(Ｔ＿図書詳細.内容紹介,''),"

        sSelect = sSelect & "ISNULL(Ｔ＿図書.請求番号,''),"
        sSelect = sSelect & "ISNULL(Ｔ＿図書.分類記号,'') "

        sSelect = sSelect & "FROM Ｔ＿図書 "
        sSelect = sSelect & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "

        '-----------------
        ' WHERE句の追加 
        '-----------------
        If sWhere <> "" Then
            sSelect = sSelect & "WHERE " & sWhere & " and "
        Else
            sSelect = sSelect & "WHERE "
        End If
        sSelect = sSelect & "Ｔ＿図書.除籍フラグ= 0 "

        Try
            Cn.ConnectionString = Connection    ' データベースへの接続文字を設定 
            Cm.Connection = Cn                  ' 実行対象のConnectionを設定

            Cn.Open()                           ' データベースへの接続を開く

            Cm.CommandText = sSelect            ' 対象SQL文をCommandオブジェクトに設定
            ' The rows are only stepped through to advance the progress dialog. No column value is
            ' read or stored here.
            Dr = Cm.ExecuteReader               ' レコードセットを取得

            '「出力しています..」画面を表示
            Dim inf As New frm_Ex_Wait
            inf.Title = "しょりちゅう......"

            '件数を取得し、進捗管理ダイアログを初期化する
            inf.Max = Rec_Count

            inf.Value = 1
            inf.Show()

            'プログレスバー進捗処理
            Dim Value As Integer
            Value = 0   'プログレスバーVALUE


            ' Each row increments Value, but the message shows Value − 1. For example, the third
            ' row reads "2 / 1,234" when Rec_Count is 1234.
            Do While Dr.Read              ' 取得したレコードを1件ずつ読み込む
                Value = Value + 1
                inf.Value = Value
                inf.Msg = "しょりちゅう．．．．" & vbCrLf & vbCrLf & Format(Value - 1, "#,##0").ToString & " / " & Format(Rec_Count, "#,##0").ToString
                inf.Refresh()
                ' DoEvents lets the wait dialog repaint and register a Cancel click. The
                ' DialogResult check that follows then stops reading early.
                Application.DoEvents() 'その他のイベント処理を実行
                If inf.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    Exit Do
                End If

            Loop
            inf.Close() '完了したら、フォームを閉じる
            inf.Dispose()

        Catch ex As Exception
            MessageBox.Show("レコードの取得に失敗しました。" & vbCrLf & ex.ToString, "レコード件数取得エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        Finally
            If Cn IsNot Nothing Then
                Cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' The From, To and Join fields describe one search condition (a range plus AND/OR). The
    ''' remaining fields hold the text entered for each searchable item.
    ''' </summary>
    Friend Structure Rec_Search
        Public SearchItemName As String      '検索対象項目NAME
        Public SearchItemFrom As String      '検索条件検索文字FROM到
        Public SearchItemTo As String        '検索条件検索文字TO
        Public SearchItemJoin As String      'AND条件OR条件  

        Public Syomei As String              '書名：書名
        Public Tyosyamei As String           '著者名
        Public Sousyomei As String           '叢書名等
        Public Bunrui As String              '分類記号 
        Public Naiyou As String              '内容紹介
        Public Hokan As String               '所蔵場所
    End Structure

    '****************************************************************
    '   Public ：検索データ構造体
    '         書名、著者名、叢書名等、分類記号、内容紹介
    '****************************************************************
    Public Structure Rec_SearchData

        ''' <summary>
        ''' Rec_SearchData mirrors one row of getData's SELECT, with TourokuNO held as a Double,
        ''' plus 分類名称 and a lendable flag.
        ''' </summary>
        Public TourokuNO As Double          '登録番号 
        Public ID As Integer                '図書 ID 
        Public Syomei As String            '書名:書名
        Public SyomeiKana As String         '書名:書名かな
        Public Tyosyamei As String          '書名:著者名
        Public TyosyameiKana As String      '書名:著者名かな
        Public Sousyomei As String          '書名:叢書名等 
        Public SousyomeiKana As String      '書名:叢書名等かな
        Public Syuppan As String            '書名:出版社
        Public Hokan As String              '保管:所蔵場所
        Public Naiyou As String             '書名:内容紹介 
        Public Seikyu As String             '台帳:請求番号
        Public Bunrui As String             '台帳:分類記号 
        Public Bunrui_S As String           '分類名称 
        Public Kasidasi_F As String         '台帳:貸出可不可可 
    End Structure

End Class

' Builds the class-loan lists of the rental form, where a whole class borrows under student number
' 0. Update1 puts the form into class mode, stores the chosen department, grade and class, then
' calls Class_Count, which writes the number of class loans in the current April-to-March year
' into txt_KojinKasidasi. The three CreateRental_Class_WK methods fill m_tblRental_WK1, WK2 and
' WK3 with overdue, not-yet-due and returned loans for the same keys, tagging each row with a
' marker and a status number of 1, 2 or 5. All of these methods share the form's Cn connection and
' SQL command, so each one clears the command's parameters before and after its query and closes
' the connection when it finishes. Failures are appended to SPJr_ERR.txt in the startup folder
' instead of being raised to the caller.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナによって生成されたコード "


#End Region


#Region "「クラス」ボタンをクリックした時 "
    ''' <summary>
    ''' Switches the form to a class selection. Guest code 0 and a fixed name take the place of a
    ''' student, and the chosen keys are copied into the m_strBefore fields, which every later call
    ''' receives. Guest entry and search are then locked. The count is taken, CreateRental_Class
    ''' runs, the count is taken again so it reflects that run, and Color_Chenge runs last.
    ''' </summary>
    Private Function Update1(ByVal SelectGakka As String, ByVal SelectGakunen As Integer, ByVal SelectClass As String)

        ' Guest code 0 lines up with the 生徒番号=0 condition used by every query in this file.
        txt_GuestCode.Text = "0"
        txt_Simei.Text = "*クラス貸出*"
        ' The Integer grade reaches the label, and from there m_strBeforeGakunen, as text, which
        ' is the form the String parameters below expect.
        lbl_Gakka.Text = SelectGakka
        lbl_Gakunen.Text = SelectGakunen
        lbl_Class.Text = SelectClass

        ' These fields are read back from the labels rather than from the arguments, so the values
        ' passed on are exactly what the form displays.
        m_strBeforeGakka = lbl_Gakka.Text
        m_strBeforeGakunen = lbl_Gakunen.Text
        m_strBeforeClass = lbl_Class.Text
        '///// 編集不可 () 2008.3.30
        txt_GuestCode.ReadOnly = True
        ' While a class is selected, the guest code cannot be edited or tabbed into, and search
        ' stays disabled.
        txt_GuestCode.Enabled = False
        txt_GuestCode.TabStop = False
        btn_Search.Enabled = False

        '＊＊＊＊＊＊＊＊＊指定クラスの図書貸出中の冊数（図書明細ファイルのカウント）

        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

        '＊＊＊＊＊＊＊＊＊指定クラスの貸出中

        CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

        '＊＊＊＊＊＊＊＊＊指定クラスの図書貸出中の冊数（図書明細ファイルのカウント）

        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

        '＊＊＊＊＊＊＊＊＊貸出中一覧(Datagridview)

        Color_Chenge()

        Cls = 0

    End Function

#End Region

#Region "クラス毎の貸出冊数のカウント "
    ''' <summary>
    ''' Counts class loans (生徒番号=0) for the given keys within the current April-to-March window and
    ''' shows the result in txt_KojinKasidasi. It shows 0 when there is no count or when the query
    ''' fails. Unlike the WK methods, an empty key removes its condition entirely instead of
    ''' matching a blank value.
    ''' </summary>
    Private Sub Class_Count(ByVal IN_Gakka As String, ByVal IN_Gakunen As String, ByVal IN_Class As String)
        Dim strSQLCount As String = "SELECT Count(Ｔ＿貸出.登録番号) AS 登録番号のカウント "
        strSQLCount = strSQLCount + "FROM Ｔ＿貸出 "
        strSQLCount = strSQLCount + "WHERE Ｔ＿貸出.生徒番号=0 "
        ' SQL is a command shared by the form, so parameters left over from an earlier query are
        ' removed before new ones are bound.
        SQL.Parameters.Clear()
        ' Each condition is added only for a non-empty key. When all three keys are empty, the
        ' count covers every class loan in the window.
        If IN_Gakka <> "" Then
            strSQLCount = strSQLCount + "AND Ｔ＿貸出.学科=@Gakka "
            SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
        End If

        If IN_Gakunen <> "" Then
            strSQLCount = strSQLCount + "AND Ｔ＿貸出.学年=@Gakunen "
            SQL.Parameters.AddWithValue("@Gakunen", IN_Gakunen)
        End If
        If IN_Class <> "" Then
            strSQLCount = strSQLCount + "AND Ｔ＿貸出.クラス=@Class"
            SQL.Parameters.AddWithValue("@Class", IN_Class)
        End If


        '///// ''' <SUMMARY> クラス毎の貸出期間決定後()
        Dim Year_1_4 As String
        Dim Year_4_3 As String
        Dim Str_date As String = ""

        ' Picks the April-to-March year that contains today. In month 2 of year Y, the range is
        ' (Y-1)/04/01 to Y/03/31. In month 5 of year Y, it is Y/04/01 to (Y+1)/03/31.
        Select Case Month(Now)
            Case 1, 2, 3
                Year_1_4 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Year_4_3 = "'" & Year(Now) & "/03/31'"
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                Year_1_4 = "'" & Year(Now) & "/04/01'"
                Year_4_3 = "'" & Year(Now) + 1 & "/03/31'"
        End Select
        ' Both bounds already carry their own quotes, so wrapping them in quotes again yields
        ' doubled quotes, such as ''Y/04/01''.
        Str_date = " Ｔ＿貸出.貸出年月日 between '" & Year_1_4 & "' and '" & Year_4_3 & "' "

        If Str_date <> "" Then
            ' Collapsing every doubled quote into one leaves the bounds as 'Y/04/01' and
            ' 'Y/03/31', which are valid SQL literals.
            Str_date = Replace(Str_date, "''", "'") 'イリーガル回避
        End If
        strSQLCount = strSQLCount + " AND (" & Str_date & ") " & vbNewLine
        '-------------------------

        Dim Reader As SqlDataReader

        Try
            ' Cn is opened here without checking its state, so it must be closed on entry. If it
            ' were already open, Open would throw and the catch would show 0.
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            SQL.CommandText = strSQLCount

            Cn.Open()
            Reader = SQL.ExecuteReader
            ' A COUNT without GROUP BY returns one row, so Read moves onto that row. A DBNull
            ' result is shown as 0, the same as the no-rows case.
            If Reader.HasRows = False Then
                '抽出レコードがない（クラスの図書貸出中がない）時
                txt_KojinKasidasi.Text = 0
            End If

            Reader.Read()
            If Reader.Item("登録番号のカウント") Is System.DBNull.Value Then '図書の貸出がない時

                txt_KojinKasidasi.Text = 0
            Else
                txt_KojinKasidasi.Text = Reader.Item("登録番号のカウント")
            End If
        Catch ex As Exception
            txt_KojinKasidasi.Text = 0
            Dim strErrorLog As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :Class_Count"
            ' Appends a timestamp, the full exception text and the method name to SPJr_ERR.txt in
            ' the application's startup folder, using the system default encoding, so the user
            ' sees 0 instead of an error.
            Dim SW As New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SW.Write(strErrorLog)
            SW.Close()
            ' The reader and connection are closed here and again in Finally. The Nothing and
            ' state checks make the second close do nothing.
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            If Reader IsNot Nothing Then
                Reader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Leaves the shared command with no parameters for whichever query uses it next.
            SQL.Parameters.Clear()

        End Try

    End Sub

#End Region 
    ''' <summary>貸出中のみ返却さえていない図書を取り出す()</summary>
    ''' <param name="IN_Gakka">学科コード(IN)</param>
    ''' <param name="IN_Gakunen">学年(IN)</param>
    ''' <param name="IN_Class">クラス(IN)</param>
    ''' <remarks>2008/03/25</remarks>
    Public Function CreateRental_Class_WK1(ByVal IN_Gakka As String, _
                                           ByVal IN_Gakunen As String, _
                                           ByVal IN_Class As String) As Boolean
        ' Clearing the rows on every call makes the table hold only this query's result. The
        ' column layout is built only when the table has no columns, so it is created once and
        ' kept across calls.
        m_tblRental_WK1.Rows.Clear()
        If m_tblRental_WK1.Columns.Count() = 0 Then             'マスターのカラムが０なら新規追加 2007.11.28
            m_tblRental_WK1.Clear()
            m_tblRental_WK1.Columns.Clear()
            ' The ten columns, in this order, must match the ten values passed to Rows.Add below.
            ' 延長 and 取消 receive image file paths, and 状況_LONG receives the status number.
            m_tblRental_WK1.Columns.Add(New DataColumn("書名", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("登録番号", GetType(System.Double)))
            m_tblRental_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
            '///// 状況表示変更 () 2008.3.29
            m_tblRental_WK1.Columns.Add(New DataColumn("延長", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("取消", GetType(System.String)))
            m_tblRental_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '//追加 20070615
        '------------------------------
        Dim strSQLselect As String = "SELECT "
        ' With Information_Protect set, a fixed masked string replaces every title, so no book
        ' title reaches the list.
        If m_gBaseInfo.Information_Protect Then     '個人情報の管理チェックがtrue時は一覧に表示しない
            strSQLselect = strSQLselect + "'**************' AS 書名, "
        Else
            strSQLselect = strSQLselect + "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        strSQLselect = strSQLselect + "Ｔ＿貸出.登録番号, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' The × marker and 状況_LONG 1 tag every row of this list. WK2 uses △ and 2, and WK3 uses ○
        ' and 5, so rows from the three tables stay distinguishable.
        strSQLselect = strSQLselect + "'×' AS 貸出フラグ, "
        ' A loan that is still out has no return date to read, so this column is always an empty
        ' string here.
        strSQLselect = strSQLselect + "'' AS 返却日 , "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        strSQLselect = strSQLselect + "1 AS 状況_LONG "
        strSQLselect = strSQLselect + "FROM (Ｔ＿図書 "
        strSQLselect = strSQLselect + "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) "
        ' Because these are inner joins, a loan whose book has no matching 図書 or 図書詳細 row is left
        ' out of the list.
        strSQLselect = strSQLselect + "INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        strSQLselect = strSQLselect + "WHERE Ｔ＿貸出.生徒番号=0 "

        '個人貸出中一覧の時は、貸出中フラグ=1を表示条件に追加(ただし、「すべて」を除く）
        SQL.Parameters.Clear()
        ' An empty department is compared against a single-space department. A non-empty
        ' department is bound as @Gakka. In both cases the parenthesis opened here is closed by
        ' the Is Null alternative appended next.
        If IN_Gakka = "" Then
            strSQLselect = strSQLselect + "AND (Ｔ＿貸出.学科=' ' "
        Else
            strSQLselect = strSQLselect + "AND (Ｔ＿貸出.学科=@Gakka "
            SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
        End If

        '************************
        '＊＊＊＊学校行事　Null条件に学科が無い時があるので追加 2015/8/1＊＊＊＊
        strSQLselect = strSQLselect + "OR T＿貸出.学科 Is Null ) "
        '********************************************************************************

        strSQLselect = strSQLselect + "AND Ｔ＿貸出.学年=@Gakunen "
        ' Grade and class are always bound, and If turns Nothing into an empty string. A missing
        ' key therefore matches only an empty grade or class; it does not drop the condition as
        ' Class_Count does.
        SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
        strSQLselect = strSQLselect + "AND Ｔ＿貸出.クラス=@Class "
        SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))

        ' Only for RentalResultsIndication 0 or 1 are rows limited to loans still out whose due
        ' date is before today. With any other value, every class loan in the window is listed
        ' with the × marker.
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            ' Today is written as zero-padded yyyy/MM/dd text, so this comparison orders dates
            ' correctly when 返却予定日 is stored in the same form.
            strSQLselect = strSQLselect + "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        '---------------------
        '///// ''' <SUMMARY> クラス毎の貸出期間決定後()
        Dim Year_1_4 As String
        Dim Year_4_3 As String
        Dim Str_date As String = ""

        ' This is the same April-to-March window as in Class_Count, including the doubled-quote
        ' collapse, so all lists cover one school year.
        Select Case Month(Now)
            Case 1, 2, 3
                Year_1_4 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Year_4_3 = "'" & Year(Now) & "/03/31'"
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                Year_1_4 = "'" & Year(Now) & "/04/01'"
                Year_4_3 = "'" & Year(Now) + 1 & "/03/31'"
        End Select
        Str_date = " Ｔ＿貸出.貸出年月日 between '" & Year_1_4 & "' and '" & Year_4_3 & "' "

        If Str_date <> "" Then
            Str_date = Replace(Str_date, "''", "'") 'イリーガル回避
        End If
        strSQLselect = strSQLselect + " AND (" & Str_date & ") " & vbNewLine
        '-------------------------

        '返却予定日-----------------------------------------------------
        strSQLselect = strSQLselect + "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        Dim Reader As SqlDataReader
        Try
            SQL.CommandText = strSQLselect

            ' The connection is opened only when it is closed, so this method can run while Cn is
            ' already open. Finally closes it either way.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            Reader = SQL.ExecuteReader

            Do While Reader.Read = True
                With m_tblRental_WK1
                    ' Each reader row becomes one table row. 状況_LONG is passed without a cast and
                    ' is converted when it is stored in the Int64 column.
                    .Rows.Add(CType(Reader.Item("書名"), String), _
                              CType(Reader.Item("登録番号"), Double), _
                              CType(Reader.Item("貸出年月日"), String), _
                              CType(Reader.Item("返却予定日"), String), _
                              CType(Reader.Item("貸出フラグ"), String), _
                              CType(Reader.Item("返却日"), String), _
                              CType(Reader.Item("請求番号"), String), _
                              ImagePath & "en.jpg", _
                              ImagePath & "tori.jpg", _
                              Reader.Item("状況_LONG"))

                    ' AcceptChanges marks each added row as Unchanged, so the table reports no
                    ' pending additions afterward.
                    m_tblRental_WK1.AcceptChanges()
                End With
            Loop
            ' True means the whole result was loaded. On an exception, the error is logged and
            ' False is returned, and any rows already added stay in the table.
            Return True
        Catch ex As Exception
            Dim strErrorLog As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :CreateRental_Class_WK1"
            Dim SW As New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SW.Write(strErrorLog)
            SW.Close()
            Return False
        Finally
            'Readerを閉じる
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            'Connectionを閉じる
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Leaves the shared command with no parameters, whichever way the method exits.
            SQL.Parameters.Clear()
        End Try
    End Function

    ''' <summary>貸出中で延長期限を超えていておりまだ返却していないものを取り出す()</summary>
    ''' <param name="IN_Gakka">学科コード(IN)</param>
    ''' <param name="IN_Gakunen">学年(IN)</param>
    ''' <param name="IN_Class">クラス(IN)</param>
    ''' <remarks>2008/03/25</remarks>
    Public Function CreateRental_Class_WK2(ByVal IN_Gakka As String, _
                                           ByVal IN_Gakunen As String, _
                                           ByVal IN_Class As String) As Boolean
        ' The setup is the same as in WK1 but for m_tblRental_WK2: rows are cleared on each call,
        ' and the columns are built once, in the order Rows.Add expects.
        m_tblRental_WK2.Rows.Clear()
        If m_tblRental_WK2.Columns.Count() = 0 Then             'マスターのカラムが０なら新規追加 2007.11.28
            m_tblRental_WK2.Clear()
            m_tblRental_WK2.Columns.Clear()
            m_tblRental_WK2.Columns.Add(New DataColumn("書名", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("登録番号", GetType(System.Double)))
            m_tblRental_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
            '///// 状況表示変更 () 2008.3.29
            m_tblRental_WK2.Columns.Add(New DataColumn("延長", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("取消", GetType(System.String)))
            m_tblRental_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '//追加 20070615
        '------------------------------
        Dim strSQLselect As String = "SELECT "
        If m_gBaseInfo.Information_Protect Then     '個人情報の管理チェックがtrue時は一覧に表示しない
            strSQLselect = strSQLselect + "'**************' AS 書名, "
        Else
            strSQLselect = strSQLselect + "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        strSQLselect = strSQLselect + "Ｔ＿貸出.登録番号, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' The △ marker and 状況_LONG 2 tag this list of loans that are still out and not yet past
        ' their due date.
        strSQLselect = strSQLselect + "'△' AS 貸出フラグ, "
        strSQLselect = strSQLselect + "'' AS 返却日 , "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        strSQLselect = strSQLselect + "2 AS 状況_LONG "
        ' Starting the join from 貸出 does not change which rows are kept. Inner joins keep the same
        ' rows whatever the table order, so this list draws from the same loans as WK1.
        strSQLselect = strSQLselect + "FROM (Ｔ＿貸出 "
        strSQLselect = strSQLselect + "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQLselect = strSQLselect + "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQLselect = strSQLselect + "WHERE Ｔ＿貸出.生徒番号=0 "

        '個人貸出中一覧の時は、貸出中フラグ=1を表示条件に追加(ただし、「すべて」を除く）
        SQL.Parameters.Clear()
        If IN_Gakka = "" Then
            strSQLselect = strSQLselect + "AND (Ｔ＿貸出.学科=' ' "
        Else
            strSQLselect = strSQLselect + "AND (Ｔ＿貸出.学科=@Gakka "
            SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
        End If

        '************************
        '＊＊＊＊学校行事　Null条件に学科が無い時があるので追加 2015/8/1＊＊＊＊
        strSQLselect = strSQLselect + "OR T＿貸出.学科 Is Null ) "
        '********************************************************************************

        strSQLselect = strSQLselect + "AND Ｔ＿貸出.学年=@Gakunen "
        SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
        strSQLselect = strSQLselect + "AND Ｔ＿貸出.クラス=@Class "
        SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))

        ' With indication values other than 0 and 1, neither this method nor WK1 adds the flag or
        ' due-date condition, so both can return the same loans, with different markers.
        If m_gBaseInfo.RentalResultsIndication = 0 Or m_gBaseInfo.RentalResultsIndication = 1 Then
            ' The due-date test here is today or later, and WK1's is strictly before. While
            ' this filter applies, a loan due today appears in this list.
            strSQLselect = strSQLselect + "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "
        End If

        '---------------------
        '///// ''' <SUMMARY> クラス毎の貸出期間決定後()
        Dim Year_1_4 As String
        Dim Year_4_3 As String
        Dim Str_date As String = ""

        Select Case Month(Now)
            Case 1, 2, 3
                Year_1_4 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Year_4_3 = "'" & Year(Now) & "/03/31'"
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                Year_1_4 = "'" & Year(Now) & "/04/01'"
                Year_4_3 = "'" & Year(Now) + 1 & "/03/31'"
        End Select
        Str_date = " Ｔ＿貸出.貸出年月日 between '" & Year_1_4 & "' and '" & Year_4_3 & "' "

        If Str_date <> "" Then
            Str_date = Replace(Str_date, "''", "'") 'イリーガル回避
        End If
        strSQLselect = strSQLselect + " AND (" & Str_date & ") " & vbNewLine
        '-------------------------

        '貸出年月日-----------------------------------------------------

        strSQLselect = strSQLselect + "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC, Ｔ＿貸出.登録番号 ASC "

        Dim Reader As SqlDataReader
        Try
            SQL.CommandText = strSQLselect

            ' As in WK1, the connection is opened only if it is closed, and Finally closes it
            ' after the rows are read.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            Reader = SQL.ExecuteReader

            ' Rows arrive in query order: the newest loan date first, then the earliest due date,
            ' then the registration number.
            Do While Reader.Read = True
                With m_tblRental_WK2
                    .Rows.Add(CType(Reader.Item("書名"), String), _
                              CType(Reader.Item("登録番号"), Double), _
                              CType(Reader.Item("貸出年月日"), String), _
                              CType(Reader.Item("返却予定日"), String), _
                              CType(Reader.Item("貸出フラグ"), String), _
                              CType(Reader.Item("返却日"), String), _
                              CType(Reader.Item("請求番号"), String), _
                              ImagePath & "en.jpg", _
                              ImagePath & "tori.jpg", _
                              Reader.Item("状況_LONG"))

                    m_tblRental_WK2.AcceptChanges()
                End With
            Loop
            ' True on success. On failure, the log entry ends with CreateRental_Class_WK2 and
            ' False is returned.
            Return True
        Catch ex As Exception
            Dim strErrorLog As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :CreateRental_Class_WK2"
            Dim SW As New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SW.Write(strErrorLog)
            SW.Close()
            Return False
        Finally
            'Readerを閉じる
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            'Connectionを閉じる
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            SQL.Parameters.Clear()

        End Try

    End Function

    ''' <summary>返却済の図書を取り出す()</summary>
    ''' <param name="IN_Gakka">学科コード(IN)</param>
    ''' <param name="IN_Gakunen">学年(IN)</param>
    ''' <param name="IN_Class">クラス(IN)</param>
    ''' <remarks>2008/03/25</remarks>
    Public Function CreateRental_Class_WK3(ByVal IN_Gakka As String, _
                                           ByVal IN_Gakunen As String, _
                                           ByVal IN_Class As String) As Boolean
        ' The setup is the same as in WK1 but for m_tblRental_WK3, so all three tables share one
        ' column layout.
        m_tblRental_WK3.Rows.Clear()
        If m_tblRental_WK3.Columns.Count() = 0 Then             'マスターのカラムが０なら新規追加 2007.11.28
            m_tblRental_WK3.Clear()
            m_tblRental_WK3.Columns.Clear()
            m_tblRental_WK3.Columns.Add(New DataColumn("書名", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("登録番号", GetType(System.Double)))
            m_tblRental_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("返却予定日", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("貸出中フラグ", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("返却年月日", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("請求番号", GetType(System.String)))
            '///// 状況表示変更 () 2008.3.29
            m_tblRental_WK3.Columns.Add(New DataColumn("延長", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("取消", GetType(System.String)))
            m_tblRental_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(System.Int64)))
        End If

        '//追加 20070615
        '------------------------------
        Dim strSQLselect As String = "SELECT "
        If m_gBaseInfo.Information_Protect Then     '個人情報の管理チェックがtrue時は一覧に表示しない
            strSQLselect = strSQLselect + "'**************' AS 書名, "
        Else
            strSQLselect = strSQLselect + "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "
        End If
        strSQLselect = strSQLselect + "Ｔ＿貸出.登録番号, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' The ○ marker and 状況_LONG 5 tag returned loans. Unlike WK1 and WK2, the return date is
        ' read from 返却年月日 and is empty when that column is NULL.
        strSQLselect = strSQLselect + "'○' AS 貸出フラグ, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日, "
        strSQLselect = strSQLselect + "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "
        strSQLselect = strSQLselect + "5 AS 状況_LONG "
        strSQLselect = strSQLselect + "FROM (Ｔ＿貸出 "
        strSQLselect = strSQLselect + "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQLselect = strSQLselect + "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQLselect = strSQLselect + "WHERE Ｔ＿貸出.生徒番号=0 "

        '個人貸出中一覧の時は、貸出中フラグ=1を表示条件に追加(ただし、「すべて」を除く）
        SQL.Parameters.Clear()
        If IN_Gakka = "" Then
            strSQLselect = strSQLselect + "AND (Ｔ＿貸出.学科=' ' "
        Else
            strSQLselect = strSQLselect + "AND (Ｔ＿貸出.学科=@Gakka "
            SQL.Parameters.AddWithValue("@Gakka", IN_Gakka)
        End If

        '************************
        '＊＊＊＊学校行事　Null条件に学科が無い時があるので追加 2015/8/1＊＊＊＊
        strSQLselect = strSQLselect + "OR T＿貸出.学科 Is Null ) "
        '********************************************************************************

        strSQLselect = strSQLselect + "AND Ｔ＿貸出.学年=@Gakunen "
        SQL.Parameters.AddWithValue("@Gakunen", If(IN_Gakunen, ""))
        strSQLselect = strSQLselect + "AND Ｔ＿貸出.クラス=@Class "
        SQL.Parameters.AddWithValue("@Class", If(IN_Class, ""))

        ' Loans whose return date equals today, compared as yyyy/MM/dd text, are left out of this
        ' list.
        strSQLselect = strSQLselect + "AND Ｔ＿貸出.返却年月日<>'" & Format(Now, "yyyy/MM/dd") & "' "
        ' Only indication 0 adds 貸出中フラグ=1 here. Indication 1 and every other value list rows
        ' whatever their flag, subject to the return-date test above.
        If m_gBaseInfo.RentalResultsIndication = 0 Then
            strSQLselect = strSQLselect + "AND Ｔ＿貸出.貸出中フラグ=1 "
        End If

        '---------------------
        '///// ''' <SUMMARY> クラス毎の貸出期間決定後()
        Dim Year_1_4 As String
        Dim Year_4_3 As String
        Dim Str_date As String = ""

        ' The same April-to-March window limits returned loans to those lent within the current
        ' school year.
        Select Case Month(Now)
            Case 1, 2, 3
                Year_1_4 = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                Year_4_3 = "'" & Year(Now) & "/03/31'"
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                Year_1_4 = "'" & Year(Now) & "/04/01'"
                Year_4_3 = "'" & Year(Now) + 1 & "/03/31'"
        End Select
        Str_date = " Ｔ＿貸出.貸出年月日 between '" & Year_1_4 & "' and '" & Year_4_3 & "' "

        If Str_date <> "" Then
            Str_date = Replace(Str_date, "''", "'") 'イリーガル回避
        End If
        strSQLselect = strSQLselect + " AND (" & Str_date & ") " & vbNewLine
        '-------------------------

        '貸出年月日-----------------------------------------------------

        strSQLselect = strSQLselect + "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "

        Dim Reader As SqlDataReader
        Try
            SQL.CommandText = strSQLselect

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            Reader = SQL.ExecuteReader

            ' Rows arrive newest loan date first, then by earliest due date, then by registration
            ' number, which is the same order as WK2.
            Do While Reader.Read = True
                With m_tblRental_WK3
                    .Rows.Add(CType(Reader.Item("書名"), String), _
                              CType(Reader.Item("登録番号"), Double), _
                              CType(Reader.Item("貸出年月日"), String), _
                              CType(Reader.Item("返却予定日"), String), _
                              CType(Reader.Item("貸出フラグ"), String), _
                              CType(Reader.Item("返却日"), String), _
                              CType(Reader.Item("請求番号"), String), _
                              ImagePath & "en.jpg", _
                              ImagePath & "tori.jpg", _
                              Reader.Item("状況_LONG"))

                    m_tblRental_WK3.AcceptChanges()
                End With
            Loop
            ' True on success. On failure, the log entry ends with CreateRental_Class_WK3, False
            ' is returned, and any rows already added stay in m_tblRental_WK3.
            Return True
        Catch ex As Exception
            Dim strErrorLog As String = vbCrLf & vbCrLf & Now() & ":" & ex.ToString & " :CreateRental_Class_WK3"
            Dim SW As New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SW.Write(strErrorLog)
            SW.Close()
            Return False
        Finally
            'Readerを閉じる
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            'Connectionを閉じる
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Parameters are cleared here as in the other methods, so the next query starts with
            ' an empty command.
            SQL.Parameters.Clear()
        End Try
    End Function

End Class

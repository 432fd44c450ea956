' Builds grid rows for a class's loans and the reservation notices shown on this rental form. Most
' queries run through the shared SqlCommand SQL and connection Cn, while YoyakuBook uses its own.
' CreateRental_Class_WK4 fills m_tblRental_WK4 with class rows lent or returned on the open day
' STR_DATES_RENTAL within the current April–March school year. CreateRental_Class then calls
' CreateRental_WK1, merges m_tblRental_WK4, m_tblRental_Kanendo and m_tblRental_WK1, sorts them
' into m_tblRental and fills the count boxes. CreateYoyakuMessage finds the earliest reservation
' for the student number in m_strBeforeGuest and asks Junban whether that student is first in line
' before writing to Mssage. Because SQL and Cn are shared, a reader must be closed before another
' method runs a query, and each Try-wrapped method closes Cn again in Finally.
Imports System.Data.SqlClient
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "Private Mrmber"

    ' 現在GridにFocuｓしている書籍の変更を検知するため'

#End Region

#Region "Priavte"
    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    '   生徒のPersonal情報の時のみ表示
    '---------------------------------------------------------------------------------
#End Region

#Region "Public"
    '---------------------------------------------------------------------------------
    '---------------------------------------------------------------------------------
    ' [ 生徒の貸出中情報 TABLE作成  ]
    '---------------------------------------------------------------------------------    
    ''' <summary>貸出中本をGRIDに表示</summary>
    ''' <remarks></remarks>
    Public Function CreateRental_Class_WK4( _
                        ByVal IN_Gakka As String, _
                        ByVal IN_Gakunen As String, _
                        ByVal IN_Class As String) As Boolean

        Dim strSQL As String

        Dim sdrReader As SqlDataReader  'データリーダー'

        ' Rows are cleared on every call, but the columns are built only on the first call, when
        ' the table has none. The column order must match the positional Rows.Add in the read
        ' loop.
        m_tblRental_WK4.Rows.Clear()

        If m_tblRental_WK4.Columns.Count = 0 Then
            m_tblRental_WK4.Clear()
            m_tblRental_WK4.Columns.Clear()
            m_tblRental_WK4.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental_WK4.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("請求番号", GetType(String)))
            ' 延長 and 取消 are not filled from the query; the read loop puts image file paths built
            ' from ImagePath into them.
            m_tblRental_WK4.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental_WK4.Columns.Add(New DataColumn("取消", GetType(String)))
            ' 状況_LONG receives 3 for rows whose 貸出中フラグ is 1 and 4 otherwise, from the CASE in the
            ' query.
            m_tblRental_WK4.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        '--------------------------------------------------------------------------
        '   SQL文作成
        '--------------------------------------------------------------------------

        strSQL = "SELECT "

        ' When Information_Protect is True, every title comes back as the same fixed mask string,
        ' so the grid never shows real titles.
        If m_gBaseInfo.Information_Protect = True Then
            strSQL = strSQL & "'**************' AS 書名, "
        Else
            strSQL = strSQL & "ISNULL(Ｔ＿図書詳細.書名,'')AS 書名, "  '書名'
        End If

        strSQL = strSQL & "Ｔ＿貸出.登録番号, "  '登録ナンバー'
        ' ISNULL maps missing values to '' so the String casts in the read loop do not fail on
        ' DBNull.
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, " 'MONTH '　Nullの時何も表示しない
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "  '返却予定日'　Nullの時何も表示しない
        ' The column is aliased 貸出フラグ, and the read loop reads it by that alias into the table's
        ' 貸出中フラグ column. A flag of 1 gives △; anything else, 0 or NULL, gives ○.
        strSQL = strSQL & "(CASE Ｔ＿貸出.貸出中フラグ WHEN 1 THEN '△' ELSE '○' END) AS 貸出フラグ, " '返却された本(貸出していない本）には'○'をつける
        strSQL = strSQL & "ISNULL(Ｔ＿貸出.返却年月日,'') AS 返却日, "     '返却年月日
        strSQL = strSQL & "ISNULL(Ｔ＿図書.請求番号,'')AS 請求番号, "    '請求番号'　Nullの時何も表示しない
        strSQL = strSQL & "(CASE Ｔ＿貸出.貸出中フラグ WHEN 1 THEN 3 else 4 END) AS 状況_LONG "  '状況'
        strSQL = strSQL & "FROM (Ｔ＿貸出 "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' Only loan rows with 生徒番号 = 0 are read, and the class is then picked by the 学科, 学年 and
        ' クラス columns of the loan row itself.
        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=0 "

        ' An empty IN_Gakka drops the 学科 condition and its parameter below, so rows from every 学科
        ' with that 学年 and クラス match.
        If IN_Gakka = "" Then
        Else
            '学科 INPUT
            strSQL = strSQL & "AND Ｔ＿貸出.学科=@Gakka "
        End If
        '学年 INPUT
        strSQL = strSQL & "AND Ｔ＿貸出.学年=@Gakunen "
        'クラス INPUT
        strSQL = strSQL & "AND Ｔ＿貸出.クラス=@Class "

        'STR_DATES_RENTAL
        '開館日を指定
        strSQL = strSQL & "AND (Ｔ＿貸出.貸出年月日='" & Format(CDate(STR_DATES_RENTAL), "yyyy/MM/dd") & "' "
        ' Rows lent or returned on the open day STR_DATES_RENTAL match. CDate and Format run here,
        ' before the Try, so an unparsable STR_DATES_RENTAL raises to the caller instead of being
        ' logged.
        strSQL = strSQL & "OR Ｔ＿貸出.返却年月日='" & Format(CDate(STR_DATES_RENTAL), "yyyy/MM/dd") & "') "

        ' Returned rows (flag 0) are always kept, and rows still on loan (flag 1) are added only
        ' when RentalResultsIndication is 0.
        strSQL = strSQL & "AND (Ｔ＿貸出.貸出中フラグ=0 "

        '貸出中の本を表示
        If m_gBaseInfo.RentalResultsIndication = 0 Then
            strSQL = strSQL & "OR Ｔ＿貸出.貸出中フラグ=1 "
        End If
        strSQL = strSQL & ") "

        Dim StrWhere_WK As String = "" '追加　2019/06/30,2020/04/15

        '追加　2019/06/30,2020/04/15
        '当年度取得
        Dim stYMD As String   'string型
        Dim etYMD As String   'string型
        ' The school year runs April to March. In January to March of year Y the range is
        ' Y-1/04/01 to Y/03/31, and in any other month it is Y/04/01 to Y+1/03/31. Both values
        ' already carry their own single quotes.
        Select Case Month(Now)
            Case 1, 2, 3
                stYMD = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                etYMD = "'" & Year(Now) & "/03/31'"      'string型
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                stYMD = "'" & Year(Now) & "/04/01'"
                etYMD = "'" & Year(Now) + 1 & "/03/31'"      'string型
        End Select

        ' Since stYMD and etYMD are already quoted, the surrounding quotes produce doubled quotes
        ' such as ''Y/04/01''. The Replace collapses each pair to one, so the literal reads
        ' 'Y/04/01'.
        StrWhere_WK = " Ｔ＿貸出.貸出年月日 between '" & stYMD & "' and '" & etYMD & "' "
        If StrWhere_WK <> "" Then
            StrWhere_WK = Replace(StrWhere_WK, "''", "'")
        End If

        strSQL = strSQL & " AND (" & StrWhere_WK & ") " & vbNewLine                   '追加　2019/06/30

        ' Rows come back ordered by flag, then due date, lent date and number, and the read loop
        ' keeps this order in m_tblRental_WK4.
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.貸出中フラグ ASC, Ｔ＿貸出.返却予定日 ASC, Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        Try
            With SQL
                .CommandText = strSQL
                ' SQL is shared with the other methods, so earlier parameters are cleared first,
                ' and @Gakka is added only when the WHERE clause names it.
                .Parameters.Clear()
                If IN_Gakka <> "" Then
                    .Parameters.AddWithValue("@Gakka", IN_Gakka)
                End If
                ' IN_Gakunen must parse as a number; otherwise the Catch logs the error and the
                ' method returns False. A Nothing IN_Class is sent as ''.
                .Parameters.AddWithValue("@Gakunen", CDbl(IN_Gakunen))
                .Parameters.AddWithValue("@Class", If(IN_Class, ""))
                ' The connection string and connection are assigned only when Cn is closed; if Cn
                ' is already open, SQL keeps the connection it had.
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    .Connection = Cn
                    Cn.Open()
                End If
                sdrReader = .ExecuteReader()
            End With

            While sdrReader.Read
                ' Values are added by position, so the alias 貸出フラグ fills 貸出中フラグ and 返却日 fills
                ' 返却年月日.
                m_tblRental_WK4.Rows.Add(CType(sdrReader("書名"), String), _
                            CType(sdrReader("登録番号"), Double), _
                            CType(sdrReader("貸出年月日"), String), _
                            CType(sdrReader("返却予定日"), String), _
                            CType(sdrReader("貸出フラグ"), String), _
                            CType(sdrReader("返却日"), String), _
                            CType(sdrReader("請求番号"), String), _
                             ImagePath & "en.jpg", _
                             ImagePath & "tori.jpg", _
                             sdrReader("状況_LONG"))
                ' AcceptChanges after each row leaves every row Unchanged, so ImportRow later
                ' carries Unchanged rows into m_tblRental.
                m_tblRental_WK4.AcceptChanges()
            End While


            CreateRental_Class_WK4 = True

        Catch ex As Exception

            ' Errors are appended to SPJr_ERR.txt in the application folder with a timestamp and
            ' the method name, using the system default encoding.
            Dim tmpMsg As String = vbNewLine & vbNewLine & Date.Now & ":" & ex.ToString() & " :CreateRental_Class_WK4"

            Dim sWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sWriter.Write(tmpMsg)
            sWriter.Close()

            CreateRental_Class_WK4 = False

        Finally

            ' Finally closes the reader and the shared connection on success and on failure, so
            ' the next method opens Cn itself.
            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try


    End Function

    ''' <summary>クラスに該当する貸出中本</summary>
    ''' <remarks></remarks>
    Public Function CreateRental_Class(ByVal IN_Gakka As String, _
                                       ByVal IN_Gakunen As String, _
                                       ByVal IN_Class As String) As Boolean

        Dim View_WK As DataView
        Dim HENKYAKU_NEN As Integer
        Dim mh As Integer
        Dim tbl_WORK As DataTable

        HENKYAKU_NEN = 0

        ' The merged table is rebuilt each call. m_tblRental and DataTable_WK keep their columns
        ' after the first call and only lose rows.
        m_tblRental.Rows.Clear()

        DataTable_WK.Rows.Clear()

        '追加　2019/06/27
        If m_tblRental.Columns.Count = 0 Then
            m_tblRental.Clear()
            m_tblRental.Columns.Clear()
            m_tblRental.Columns.Add(New DataColumn("書名", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            m_tblRental.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("請求番号", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("延長", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("取消", GetType(String)))
            m_tblRental.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New DataColumn("書名", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("請求番号", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("延長", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("取消", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        m_tblRental.Rows.Clear()            '追加　2019/06/27
        m_tblRental_WK1.Rows.Clear()        '追加　2019/06/27
        m_tblRental_Kanendo.Rows.Clear()    '追加　2019/06/27
        DataTable_WK.Rows.Clear()           '追加　2019/06/27

        ' The counters are reset before CreateRental_WK1 runs, and the text boxes below show their
        ' values as they stand after that call.
        m_iKojinKasidasi = 0
        m_iKojinMihenkyaku = 0
        '-----------------------
        '   延滞
        '-----------------------
        m_iEntai = 0

        ' m_tblRental_WK1 and m_tblRental_Kanendo were just emptied, so the copy loops below see
        ' only what CreateRental_WK1 leaves in them. m_tblRental_WK4 is not refreshed here; it
        ' holds the result of the last CreateRental_Class_WK4 call.
        CreateRental_WK1()


        DataTable_WK.Rows.Clear()

        '--------------------------------------------------
        '   貸出中
        '--------------------------------------------------
        For mh = 0 To m_tblRental_WK4.Rows.Count - 1
            ' ItemArray copies by position, so every source table must share this ten-column
            ' layout.
            DataTable_WK.Rows.Add(m_tblRental_WK4.Rows(mh).ItemArray)
            DataTable_WK.AcceptChanges()

            ' Column 4 is 貸出中フラグ, which the WK4 query sets to △ when the flag is 1. These class
            ' loans still out are counted in HENKYAKU_NEN.
            If m_tblRental_WK4.Rows(mh)(4) = "△" Then                            '追加　2019/08/07
                HENKYAKU_NEN = HENKYAKU_NEN + 1
            End If

        Next

        For mh = 0 To m_tblRental_Kanendo.Rows.Count - 1
            DataTable_WK.Rows.Add(m_tblRental_Kanendo.Rows(mh).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

        '--------------------------------------------------
        '   型付き変数に　複写
        '--------------------------------------------------
        For mh = 0 To m_tblRental_WK1.Rows.Count - 1
            DataTable_WK.Rows.Add(m_tblRental_WK1.Rows(mh).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

        tbl_WORK = DataTable_WK.Clone   '追加　2019/06/26

        View_WK = New DataView(DataTable_WK)
        ' The view sorts ascending by the 貸出中フラグ mark string, then by the latest 返却年月日 first
        ' within each mark. Rows are imported into m_tblRental in this view order.
        View_WK.Sort = "貸出中フラグ,返却年月日 DESC"      '追加　2019/07/01

        For Each dr As DataRowView In View_WK
            m_tblRental.ImportRow(dr.Row)
        Next

        If Len(txt_GuestCode.Text) > 0 Then

            ' With a guest code entered, the unreturned box shows the sum of class loans still
            ' out, m_iKojinMihenkyaku and m_iEntai. For example, 2 △ rows with 3 and 1 give 6.
            txt_KojinKasidasi.Text = m_iKojinKasidasi.ToString
            '延滞を追加
            txt_KojinMihenkyaku.Text = HENKYAKU_NEN + CDbl(m_iKojinMihenkyaku.ToString) + CDbl(m_iEntai.ToString)

            txt_KojinEntai.Text = m_iEntai.ToString

        Else


            '未返却数
            txt_KojinKasidasi.Text = ""
            '延滞を追加
            txt_KojinMihenkyaku.Text = ""

            txt_KojinEntai.Text = ""

            ' Without a guest code, all four boxes are blanked, including txt_KojinYoyaku, which
            ' the other branch leaves untouched.
            txt_KojinYoyaku.Text = ""

        End If

        ' Always returns True. No step here catches errors, so exceptions raise to the caller.
        Return True

    End Function

    ''' <summary>
    ''' Returns True after the ReserveIndicationFlag branch runs. It returns False when nothing
    ''' matches, when the first row is not flagged 0, or on an error. With ReserveIndicationFlag
    ''' False it leaves through Exit Function without setting a result.
    ''' </summary>
    Private Function CreateYoyakuMessage()

        Dim strSQL As String
        Dim sdrReader As SqlDataReader  'データリーダー'

        '--------------------------------------------------
        '   SQL文作成
        '--------------------------------------------------
        strSQL = "SELECT Ｔ＿図書詳細.書名, "
        strSQL = strSQL & "Ｔ＿図書.登録番号, "
        strSQL = strSQL & "(IIf([貸出中フラグ]=1,1,0)) AS 貸出中フラグ "
        strSQL = strSQL & "FROM (((Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        strSQL = strSQL & "INNER JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        strSQL = strSQL & "LEFT JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号 "
        strSQL = strSQL & "WHERE (((Ｔ＿予約.生徒番号)=@Guest) "
        ' IIf maps a 貸出中フラグ of 1 to 1 and anything else, including NULL from the left join, to 0.
        ' The WHERE keeps only the 0 rows.
        strSQL = strSQL & "AND ((IIf([貸出中フラグ]=1,1,0))=0)) "

        '追加　2019/06/10
        Dim StrWhere_WK As String = ""

        '追加　2019/06/10
        '当年度取得
        Dim stYMD As String   'string型
        Dim etYMD As String   'string型
        Select Case Month(Now)
            Case 1, 2, 3
                stYMD = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                etYMD = "'" & Year(Now) & "/03/31'"      'string型
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                stYMD = "'" & Year(Now) & "/04/01'"
                etYMD = "'" & Year(Now) + 1 & "/03/31'"      'string型
        End Select

        ' Same school-year range and quote collapsing as in CreateRental_Class_WK4, applied to the
        ' joined Ｔ＿貸出 row's 貸出年月日.
        StrWhere_WK = " Ｔ＿貸出.貸出年月日 between '" & stYMD & "' and '" & etYMD & "' "
        If StrWhere_WK <> "" Then
            StrWhere_WK = Replace(StrWhere_WK, "''", "'")
        End If

        strSQL = strSQL & " AND (" & StrWhere_WK & ") " & vbNewLine                   '追加　2019/0610

        ' The oldest reservation comes first, and only that first row is read below.
        strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            With SQL
                .CommandText = strSQL
                .Parameters.Clear()
                ' m_strBeforeGuest must parse as a number; otherwise the Catch logs the error and
                ' returns False.
                .Parameters.AddWithValue("@Guest", CDbl(m_strBeforeGuest))
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    .Connection = Cn
                    Cn.Open()
                End If
                sdrReader = .ExecuteReader()
            End With

            If sdrReader.HasRows = False Then
                Return False
            End If

            sdrReader.Read()

            ' Only the first row is examined, so later reservations of the same student are
            ' ignored here.
            If sdrReader("貸出中フラグ") = 0 Then
                '本が返却されている場合
                If m_gBaseInfo.ReserveIndicationFlag = True Then
                    'クラスはそのままだが、
                    '出席番号の右側に表示
                    Dim strShomei As String = CStr(sdrReader("書名"))
                    Dim strBango As String = CStr(sdrReader("登録番号"))
                    ' The reader is closed before Junban, which runs its own reader through the
                    ' same SQL command and Cn; a reader left open on that connection would block
                    ' it.
                    sdrReader.Close()
                    ' The message is shown only when Junban reports this student as first in line
                    ' for the book.
                    If Junban(CDbl(strBango), CDbl(m_strBeforeGuest)) = True Then
                        Select Case m_gBaseInfo.ReserveIndication
                            Case 0
                                Mssage.Text = ""
                                Mssage.Text = m_LOCAL_MSG(31)
                                Chenge_Color(4)
                            Case 1
                                Mssage.Text = ""
                                ' Titles longer than 16 characters are cut to their first 15. A
                                ' 20-character title shows 15 characters, and a 16-character one
                                ' shows whole.
                                If Len(strShomei) > 16 Then
                                    Mssage.Text = m_LOCAL_MSG(31) & "/ " & strShomei.Substring(0, 15) & " / " & strBango
                                Else
                                    Mssage.Text = m_LOCAL_MSG(31) & "/ " & strShomei & " / " & strBango
                                End If
                                Chenge_Color(4)
                            Case Else
                        End Select
                    End If

                    Return True
                End If

                Exit Function
            Else
                Return False
            End If

        Catch ex As Exception

            Dim tmpMsg As String = vbNewLine & vbNewLine & Date.Now & ":" & ex.ToString() & " :CreateYoyakuMessage"

            Dim sWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sWriter.Write(tmpMsg)
            sWriter.Close()

            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return False

        Finally

            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

    '--------------------------------------------------------------------------------
    '   予約順番
    '--------------------------------------------------------------------------------
    Private Function Junban(ByVal BOOKNO As Double, ByVal Riyousya As Double) As Boolean

        Dim strSQL As String
        Dim sdrReader As SqlDataReader  'データリーダー'
        Dim tbl_FORK As DataTable

        ' tbl_FORK only collects the reservation rows so they can be counted and the first one
        ' inspected.
        tbl_FORK = New DataTable
        With tbl_FORK
            .Columns.Add(New DataColumn("ID", GetType(Double)))
            .Columns.Add(New DataColumn("予約日", GetType(String)))
            .Columns.Add(New DataColumn("生徒番号", GetType(Double)))

        End With


        ' The query below uses BOOKID as it stands after YoyakuID(BOOKNO) is called, placed
        ' directly into the SQL text.
        YoyakuID(BOOKNO)


        ' strSQL starts unset, and concatenating onto Nothing yields the appended text alone.
        strSQL = strSQL & "SELECT Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿予約.生徒番号 " & vbNewLine
        strSQL = strSQL & "FROM Ｔ＿予約 " & vbNewLine
        strSQL = strSQL & "WHERE Ｔ＿予約.ID= "
        strSQL = strSQL & BOOKID & " "
        ' GROUP BY on all three selected columns folds identical reservation rows into one, so the
        ' count below counts distinct date and student pairs.
        strSQL = strSQL & "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.ID, Ｔ＿予約.生徒番号 " & vbNewLine
        strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日 "

        Try
            With SQL
                .CommandText = strSQL
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    .Connection = Cn
                    Cn.Open()
                End If
                sdrReader = .ExecuteReader()
            End With

            ' No reservation for the book gives False.
            If sdrReader.HasRows = False Then
                Return False
            End If

            While sdrReader.Read
                tbl_FORK.Rows.Add(CType(sdrReader("ID"), Double), _
                             CType(sdrReader("予約日"), String), _
                             CType(sdrReader("生徒番号"), Double))
                tbl_FORK.AcceptChanges()
            End While

            ' A single reservation gives True, whoever Riyousya is.
            If tbl_FORK.Rows.Count = 1 Then
                Return True
            End If

            ' With several reservations, the result is True only when the earliest one's 生徒番号
            ' equals Riyousya, compared as strings. Rows for 12 then 7 with Riyousya 7 give False.
            If CStr(tbl_FORK.Rows(0).Item(2)) = CStr(Riyousya) Then
                Return True
            End If

            Return False

        Catch ex As Exception

            Dim tmpMsg As String = vbNewLine & vbNewLine & Date.Now & ":" & ex.ToString() & " :Junban"

            Dim sWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sWriter.Write(tmpMsg)
            sWriter.Close()

            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return False

        Finally

            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function


    '--------------------------------------------------------------------------------
    '   予約チェック
    '--------------------------------------------------------------------------------
    Private Function YoyakuBook(ByVal BookNo As Double)
        Dim strSQL As String
        ' This local connection and command hide the form's shared Cn inside this method. The
        ' connection string comes from MC.Str.GetServerConnection(), so SQL and the shared Cn are
        ' not touched.
        Dim Cn As New SqlConnection
        Dim Cmd As New SqlCommand ' SQLコマンド'
        Dim sdrReader As SqlDataReader  'データリーダー'

        strSQL = ""
        strSQL = strSQL & "SELECT Ｔ＿貸出.登録番号"
        strSQL = strSQL & ", Ｔ＿予約.ID"
        strSQL = strSQL & ", Ｔ＿貸出.貸出中フラグ"
        strSQL = strSQL & ", ISNULL(Ｔ＿生徒.学科,'') AS 学科 "
        strSQL = strSQL & ", ISNULL(Ｔ＿生徒.学年,'')AS 学年"
        strSQL = strSQL & ", ISNULL(Ｔ＿生徒.クラス,'')AS クラス"
        strSQL = strSQL & ", ISNULL(Ｔ＿生徒.生徒氏名,'')AS 生徒氏名"
        strSQL = strSQL & ", Ｔ＿生徒.ふりがな"
        strSQL = strSQL & ", Ｔ＿予約.予約日 "
        strSQL = strSQL & "FROM ((Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        strSQL = strSQL & "INNER JOIN (Ｔ＿図書 INNER JOIN Ｔ＿貸出 ON Ｔ＿図書.登録番号 = Ｔ＿貸出.登録番号) ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        strSQL = strSQL & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿予約.生徒番号 = Ｔ＿生徒.生徒番号 "
        strSQL = strSQL & "WHERE Ｔ＿図書.登録番号 = "
        strSQL = strSQL & BookNo & " "
        ' Only loan rows with 貸出中フラグ 0 for this 登録番号 match, and BookNo is placed directly into the
        ' SQL text.
        strSQL = strSQL & "And Ｔ＿貸出.貸出中フラグ = 0 " 'A11-9
        strSQL = strSQL & "GROUP BY Ｔ＿貸出.登録番号"
        strSQL = strSQL & ", Ｔ＿予約.ID"
        strSQL = strSQL & ", Ｔ＿貸出.貸出中フラグ"
        strSQL = strSQL & ", Ｔ＿図書.登録番号"
        strSQL = strSQL & ", Ｔ＿生徒.学科"
        strSQL = strSQL & ", Ｔ＿生徒.学年"
        strSQL = strSQL & ", Ｔ＿生徒.クラス"
        strSQL = strSQL & ", Ｔ＿生徒.生徒氏名"
        strSQL = strSQL & ", Ｔ＿生徒.ふりがな"
        strSQL = strSQL & ", Ｔ＿予約.予約日"
        ' The oldest reservation comes first, and only the first row feeds the message.
        strSQL = strSQL & " ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            With Cmd
                Cn.ConnectionString = MC.Str.GetServerConnection()
                .Connection = Cn
                .CommandText = strSQL
                Cn.Open()
                sdrReader = .ExecuteReader()
            End With

            ' When no such row exists, the method returns True and leaves Mssage unchanged.
            If sdrReader.HasRows = False Then
                '本が返却されている場合
                Return True
            End If


            sdrReader.Read()

            ' The reserver's 学年, クラス and name appear only when ReserveIndication_Name is True and
            ' Flg_Yayakumei is not "1"; otherwise a masked placeholder is shown.
            If m_gBaseInfo.ReserveIndication_Name = False Then
                Mssage.Text = "予約資料が返却されました。 予約日 " & Format(sdrReader("予約日"), "yyyy/MM/dd") & " 予約者 ＊＊年 ＊＊＊組 ＊＊＊＊＊＊"
            Else
                If Flg_Yayakumei = "1" Then
                    Mssage.Text = "予約資料が返却されました。 予約日 " & Format(sdrReader("予約日"), "yyyy/MM/dd") & " 予約者 ＊＊年 ＊＊＊組 ＊＊＊＊＊＊"
                Else
                    Mssage.Text = "予約資料が返却されました。 予約日 " & Format(sdrReader("予約日"), "yyyy/MM/dd") & " 予約者 " & CStr(sdrReader("学年")) & "年 " & CStr(sdrReader("クラス")) & "組 " & CStr(sdrReader("生徒氏名"))
                End If


            End If

            ' Focus returns to txt_AllCode when Group_Code is visible, and to txt_BooksCode
            ' otherwise.
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                txt_BooksCode.Focus()
            End If


        Catch ex As Exception

            ' Errors are logged as in the other methods, but no result value is set on this path.
            Dim tmpMsg As String = vbNewLine & vbNewLine & Date.Now & ":" & ex.ToString() & " :YoyakuBook"

            Dim sWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sWriter.Write(tmpMsg)
            sWriter.Close()

            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        Finally

            If sdrReader IsNot Nothing Then
                sdrReader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function


#End Region

End Class

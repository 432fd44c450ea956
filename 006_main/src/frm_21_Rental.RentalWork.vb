' Fills this form's rental tables from the lending table Ｔ＿貸出 and changes single lending records
' in it. CreateRental_WK1 reads one borrower's loans for the current fiscal year through the
' shared Cn connection and SQL command. It sorts each loan into a status code and raises the
' counters m_iEntai, m_iKojinMihenkyaku and m_iKojinKasidasi. CreateRental_WK1_Kanendo reads
' history rows through Cn2 and SQL2 and adds to m_iEntai as well. None of these counters is reset
' here. Hensyu_Kasidasi deletes or reopens one record on Cn, and both readers leave their
' connection closed in Finally. The borrower is picked by student number, or by the department,
' grade and class labels when txt_GuestCode shows "0".
Option Strict Off
Option Explicit On

Imports M_Button
Imports System.io

Partial Public Class frm_21_Rental
	Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード "

#End Region

	'画面レイアウト設定変数

	'---------------------------------------------------------------------------------------------------
	' [機能説明] 　貸出状況を表示する
	' [　　備考] 　
	'---------------------------------------------------------------------------------------------------
    Private Sub CreateRental_WK1()

        ' KARA and MADE hold the start and end of the fiscal year, each already wrapped in single
        ' quotes.
        Dim KARA As String = Nothing
        Dim MADE As String = Nothing

        Dim CHK_MON As String = Nothing
        Dim SQL_TXT As String = Nothing
        Dim READER As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErrorMessage As String = Nothing
        Dim iCount As Integer = 0
        Dim iCount2 As Integer = 0
        Dim dblStudentNo As Double   '<<10.0.13追加
        Dim dtStartTime As Integer

        dtStartTime = Environment.TickCount

        ' dblStudentNo is turned into text and written straight into the SQL below; it is not
        ' passed as a parameter.
        dblStudentNo = INSTUDENTNO

        ' Only the rows are cleared and the columns are kept, so every row array added below must
        ' match the existing column count.
        m_tblRental_WK1.Rows.Clear()
        '------------------------ SQL文作成 ------------------------
        '1行目
        '----- 図書詳細情報制限時にはISBNマスターの書名を表示しない -----
        SQL_TXT = "SELECT "

        ' With Information_Protect on, every title comes back as a fixed asterisk string instead
        ' of the title from Ｔ＿図書詳細.
        If (m_gBaseInfo.Information_Protect = True) Then
            '----- 図書詳細情報制限中 -----
            SQL_TXT &= "'**************' AS 書名, "
        Else
            '----- 図書詳細情報制限中でない -----
            SQL_TXT &= "Ｔ＿図書詳細.書名, "
        End If

        '----- SQL文作成（つづき） -----
        SQL_TXT += _
            "Ｔ＿貸出.登録番号, " & _
            "Ｔ＿貸出.貸出年月日, " & _
            "Ｔ＿貸出.返却予定日, " & _
            "T＿貸出.貸出中フラグ, " & _
            "Ｔ＿貸出.返却年月日, " & _
            "Ｔ＿図書.請求番号, " & _
            "Ｔ＿図書.媒体種別CD "
        ' The two image-path columns are selected only while Group_Code is visible. The loop
        ' builds its own image paths from ImagePath either way.
        If (Me.Group_Code.Visible = True) Then
            SQL_TXT = SQL_TXT + ",(@ImagePath + 'en.jpg') AS 延長 "
            SQL_TXT = SQL_TXT + ",(@ImagePath + 'tori.jpg') AS 取消 "
        End If

        '2行目
        SQL_TXT = SQL_TXT & _
                    "FROM (Ｔ＿貸出 " & _
                    "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & _
                    "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        '3行目
        CHK_MON = ""
        ' The fiscal year runs from April to March. In months 1 to 3 of year Y the range is
        ' Y-1/04/01 to Y/03/31; in any other month, for example month 7 of Y, it is Y/04/01 to
        ' Y+1/03/31.
        Select Case Month(Now)
            Case 1, 2, 3
                KARA = "'" & Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01'"
                MADE = "'" & Year(Now) & "/03/31'"
            Case Else
                KARA = "'" & Year(Now) & "/04/01'"
                MADE = "'" & CType(Year(Now) + 1, String) & "/03/31'"
        End Select
        ' KARA and MADE already carry quotes, so this text gets doubled quotes around each date.
        ' The Replace below collapses each pair to one, so BETWEEN receives plain date literals.
        CHK_MON = " Ｔ＿貸出.貸出年月日 between '" & KARA & "' and '" & MADE & "' "
        If Not CHK_MON = "" Then
            CHK_MON = Replace(CHK_MON, "''", "'")
        End If

        ' Any text other than "0" selects one student by number. "0" selects guest loans (生徒番号=0)
        ' for the class shown in the three labels.
        If txt_GuestCode.Text <> "0" Then                                                            '<<10.0. 内部番号 ⇒ 生徒番号
            SQL_TXT = SQL_TXT & "WHERE " & "(" & CHK_MON & ") " & vbCrLf & _
                                "AND " & "Ｔ＿貸出.生徒番号=" & CType(dblStudentNo, String) & " "
        Else
            SQL_TXT = SQL_TXT & "WHERE " & "(" & CHK_MON & ") " & vbCrLf & _
                                "AND " & "Ｔ＿貸出.生徒番号=0 AND" & _
                                     " Ｔ＿貸出.学科=@Gakka AND" & _
                                     " Ｔ＿貸出.学年=@Gakunen" & _
                                     " AND Ｔ＿貸出.クラス=@Class "
        End If
        ' Sorting the flag ascending puts returned loans (0) before loans still out. Within each
        ' group the latest due date and lending date come first.
        SQL_TXT &= "ORDER BY Ｔ＿貸出.貸出中フラグ ASC, Ｔ＿貸出.返却予定日 DESC, Ｔ＿貸出.貸出年月日 DESC, Ｔ＿貸出.登録番号 ASC "

        Try

            ' SQL is the form's shared command and is replaced here. All four parameters are added
            ' whether or not the query text uses them.
            SQL = Me.Cn.CreateCommand()
            SQL.CommandText = SQL_TXT
            SQL.Parameters.AddWithValue("@Gakka", Me.lbl_Gakka.Text)
            SQL.Parameters.AddWithValue("@Gakunen", Me.lbl_Gakunen.Text)
            SQL.Parameters.AddWithValue("@Class", Me.lbl_Class.Text)
            ' If() swaps a Nothing ImagePath for an empty string, so the parameter always has a
            ' value.
            SQL.Parameters.AddWithValue("@ImagePath", If(ImagePath, ""))

            If Me.Cn Is Nothing Then
                If Me.Cn.State = ConnectionState.Closed Then
                    Me.Cn.ConnectionString = m_Connection
                    SQL.Connection = Me.Cn
                    Me.Cn.Open()
                Else
                End If
            Else
                ' Cn keeps whatever connection string it already holds. It is opened only if
                ' closed, and the command is bound to it in both cases.
                If Me.Cn.State = ConnectionState.Closed Then
                    SQL.Connection = Me.Cn
                    Me.Cn.Open()
                Else
                    '何もしない
                    SQL.Connection = Me.Cn
                End If
            End If

            dtStartTime = Environment.TickCount
            READER = SQL.ExecuteReader

            While READER.Read
                '貸出状況を確定する
                If READER("貸出中フラグ") = True Then
                    '貸出中の本あり
                    If Flg_Cancel = 1 Then
                        ' With Flg_Cancel = 1 each row also carries the cancel image path, giving
                        ' 10 values. The branch at 164 adds 9.
                        If DateTime.Compare(CType(Format(READER("返却予定日"), "yyyy/MM/dd"), DateTime), CType(Format(Now, "yyyy/MM/dd"), DateTime)) < 0 Then
                            ' 期間切れの場合 '##10.0.11期間外は検索外にする：条件分岐追加
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                ' 返却年月日 goes through ToString because it can be DBNull for a loan
                                ' still out. CStr on the other fields would throw on DBNull.
                                m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "×", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", ImagePath + "tori.jpg", 1})
                                '##10.0.11↑
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            ' m_iEntai counts overdue loans. It is not reset here, so earlier
                            ' totals stay in it.
                            m_iEntai = m_iEntai + 1
                        ElseIf DateTime.Compare(CType(Format(READER("返却予定日"), "yyyy/MM/dd"), DateTime), CType(Format(Now, "yyyy/MM/dd"), DateTime)) > 0 Then
                            ' 正常の場合 '##10.0.11期間外は検索外にする：条件分岐追加
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "△", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", ImagePath + "tori.jpg", 3})
                                '##10.0.11↑
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            ' m_iKojinMihenkyaku counts loans still out that are not overdue, both
                            ' those due later and those due today.
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        ElseIf DateTime.Compare(CType(Format(READER("返却予定日"), "yyyy/MM/dd"), DateTime), CType(Format(Now, "yyyy/MM/dd"), DateTime)) = 0 Then
                            ' 正常の場合 '##10.0.11期間外は検索外にする：条件分岐追加
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "△", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", ImagePath + "tori.jpg", 4})
                                '##10.0.11↑
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        End If
                    Else
                        ' Same three-way split as above, but without the cancel image column.
                        If DateTime.Compare(CType(Format(READER("返却予定日"), "yyyy/MM/dd"), DateTime), CType(Format(Now, "yyyy/MM/dd"), DateTime)) < 0 Then
                            ' 期間切れの場合
                            '##10.0.11期間外は検索外にする：条件分岐追加
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "×", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", 1})
                                '##10.0.11↑
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iEntai = m_iEntai + 1
                        ElseIf DateTime.Compare(CType(Format(READER("返却予定日"), "yyyy/MM/dd"), DateTime), CType(Format(Now, "yyyy/MM/dd"), DateTime)) > 0 Then
                            ' 正常の場合
                            '##10.0.11期間外は検索外にする：条件分岐追加
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "△", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", 3})
                                '##10.0.11↑
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        ElseIf DateTime.Compare(CType(Format(READER("返却予定日"), "yyyy/MM/dd"), DateTime), CType(Format(Now, "yyyy/MM/dd"), DateTime)) = 0 Then
                            ' 正常の場合
                            '##10.0.11期間外は検索外にする：条件分岐追加
                            If m_gBaseInfo.RentalResultsIndication < 2 Then
                                m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "△", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", 4})
                                '##10.0.11↑
                                m_tblRental_WK1.AcceptChanges()
                            End If
                            m_iKojinMihenkyaku = m_iKojinMihenkyaku + 1
                        End If
                    End If
                Else
                    '貸出済みの本
                    If m_gBaseInfo.RentalResultsIndication = 1 AndAlso iCount <= 35 Then
                        If Flg_Cancel = 1 Then
                            m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "○", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", ImagePath + "tori.jpg", 5})
                            ' AcceptChanges after each add leaves the new row in the Unchanged
                            ' state.
                            m_tblRental_WK1.AcceptChanges()
                        Else
                            m_tblRental_WK1.Rows.Add(New Object() {CStr(READER("書名")), _
                                        CStr(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), _
                                         "○", READER("返却年月日").ToString(), READER("請求番号").ToString(), ImagePath + "en.jpg", 5})
                            m_tblRental_WK1.AcceptChanges()
                        End If
                        iCount += 1
                    End If
                End If
                ' Every row read raises m_iKojinKasidasi, whether or not it was listed.
                Me.m_iKojinKasidasi = Me.m_iKojinKasidasi + 1

            End While
            READER.Close()

            dtStartTime = Environment.TickCount
            ' Returning from inside Try still runs Finally, which closes the reader and Cn.
            Return

        Catch ex As Exception
            ' The error text gets a timestamp and the method name and is appended to SPJr_ERR.txt
            ' in the startup folder, in the system default encoding. The caller sees no exception.
            ErrorMessage = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :" & "CreateRental_WK1"
            Dim sw As StreamWriter
            sw = New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrorMessage)
            sw.Close()
            If Not READER Is Nothing Then
                READER.Close()
            End If
            If Me.Cn.State = ConnectionState.Open Then
                Me.Cn.Close()
            End If
        Finally
            ' Finally repeats the close from Catch. The State check skips Cn when Catch has
            ' already closed it.
            If Not READER Is Nothing Then
                READER.Close()
            End If
            If Me.Cn.State = ConnectionState.Open Then
                Me.Cn.Close()
            End If
        End Try

    End Sub

    Private Sub CreateRental_WK1_Kanendo()
        '---------------------------------------------------------------------------------------------------
        ' [機能説明] 　貸出履歴状況を表示する
        '---------------------------------------------------------------------------------------------------
        '変数の設定
        Dim SQL_TXT As String
        Dim READER As System.Data.SqlClient.SqlDataReader
        Dim ErrorMessage As String
        Dim dblStudentNo As Double   '<<10.0.13追加

        dblStudentNo = Me.INSTUDENTNO

        ' The columns are built only on the first call. The cancel column exists only if
        ' Flg_Cancel was 1 at that moment, and the 10- or 9-value row arrays below rely on
        ' Flg_Cancel still having that value.
        If Me.m_tblRental_Kanendo.Columns.Count = 0 Then
            ' Once the columns exist the table is not cleared here, so rows from an earlier call
            ' stay unless the caller clears them.
            Me.m_tblRental_Kanendo.Clear()
            Me.m_tblRental_Kanendo.Columns.Clear()
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(String)))
            ' 登録番号 is typed Double, which is why the reader value goes through CDbl below.
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(String)))
            If Flg_Cancel = 1 Then Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(String)))
            Me.m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If


        '------------------------ SQL文作成 ------------------------
        '1行目
        SQL_TXT = "SELECT "

        '----- 図書詳細情報制限中かどうか -----
        If (m_gBaseInfo.Information_Protect = True) Then
            '----- 図書詳細情報制限中 -----
            SQL_TXT = SQL_TXT & "'**************' AS 書名, "
        Else
            '----- 図書詳細情報制限中でない -----
            SQL_TXT = SQL_TXT & "ISNULL(Ｔ＿貸出.書名,'') AS 書名 , "
        End If

        SQL_TXT = SQL_TXT & "Ｔ＿貸出.登録番号, "
        SQL_TXT = SQL_TXT & "ISNULL(Ｔ＿貸出.貸出年月日,'')AS 貸出年月日, "
        SQL_TXT = SQL_TXT & "ISNULL(Ｔ＿貸出.返却予定日,'')AS 返却予定日, "
        ' Every history row gets the constant flag "×" and a 状況_LONG of 0.
        SQL_TXT = SQL_TXT & "'×' AS 貸出フラグ, "
        SQL_TXT = SQL_TXT & "Ｔ＿貸出.返却年月日 AS 返却日 , "
        SQL_TXT = SQL_TXT & "ISNULL(Ｔ＿貸出.請求番号,'') AS 請求番号, "

        '2行目
        SQL_TXT = SQL_TXT & "0 AS 状況_LONG "
        SQL_TXT = SQL_TXT & "FROM Ｔ＿貸出 "

        ' Unlike CreateRental_WK1 there is no fiscal-year range here, and guest rows are not
        ' limited to 生徒番号=0.
        If Me.txt_GuestCode.Text <> "0" Then                                                            ' 内部番号 ⇒ 生徒番号
            SQL_TXT = SQL_TXT & "WHERE Ｔ＿貸出.生徒番号=" & CType(dblStudentNo, String) & " "  '<<9.1.1 モードの判定方法を変更

        Else
            SQL_TXT = SQL_TXT & "WHERE" & _
                                     " Ｔ＿貸出.学科=@Gakka AND" & _
                                     " Ｔ＿貸出.学年=@Gakunen" & _
                                     " AND Ｔ＿貸出.クラス=@Class "
        End If
        ' With setting 0 or -1 only loans still out and past due are read. The due date is
        ' compared as yyyy/MM/dd text against today. Any other setting reads all matching rows.
        If m_gBaseInfo.RentalResultsIndication = 0 OrElse m_gBaseInfo.RentalResultsIndication = -1 Then
            SQL_TXT &= "AND Ｔ＿貸出.貸出中フラグ=1 AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' " '<<未返却のみ参照
        Else
        End If
        SQL_TXT = SQL_TXT & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        Try


            ' History uses the second connection Cn2 and command SQL2, so it leaves Cn and SQL
            ' alone.
            SQL2 = Me.Cn2.CreateCommand()
            SQL2.CommandText = SQL_TXT
            SQL2.Parameters.AddWithValue("@Gakka", Me.lbl_Gakka.Text)
            SQL2.Parameters.AddWithValue("@Gakunen", Me.lbl_Gakunen.Text)
            SQL2.Parameters.AddWithValue("@Class", Me.lbl_Class.Text)

            If Me.Cn2 Is Nothing Then
                If Me.Cn2.State = ConnectionState.Closed Then
                    Me.Cn2.ConnectionString = m_Connection
                    SQL2.Connection = Me.Cn2
                    Me.Cn2.Open()
                Else
                End If
            Else
                If Me.Cn2.State = ConnectionState.Closed Then
                    ' A closed Cn2 is pointed at m_Connection_Kanendo before it is opened, so
                    ' these rows come from that connection string rather than m_Connection.
                    Me.Cn2.ConnectionString = m_Connection_Kanendo
                    SQL2.Connection = Me.Cn2
                    Me.Cn2.Open()
                Else
                    '何もしない
                    SQL2.Connection = Me.Cn2
                End If
            End If

            READER = SQL2.ExecuteReader

            While READER.Read
                If Me.Flg_Cancel = 1 Then
                    ' 返却日 is read with ToString so a NULL becomes an empty string. The other
                    ' fields go through CStr or CDbl, which the ISNULL wrappers in the query feed
                    ' with non-null values except for 登録番号.
                    Me.m_tblRental_Kanendo.Rows.Add(New Object() {CStr(READER("書名")), CDbl(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), CStr(READER("貸出フラグ")), READER("返却日").ToString(), CStr(READER("請求番号")), Me.ImagePath + "en.jpg", Me.ImagePath + "tori.jpg", 0})
                Else
                    Me.m_tblRental_Kanendo.Rows.Add(New Object() {CStr(READER("書名")), CDbl(READER("登録番号")), CStr(READER("貸出年月日")), CStr(READER("返却予定日")), CStr(READER("貸出フラグ")), READER("返却日").ToString(), CStr(READER("請求番号")), Me.ImagePath + "en.jpg", 0})
                End If
                Me.m_tblRental_Kanendo.AcceptChanges()
                ' Each history row not yet returned also raises m_iEntai, which already holds the
                ' overdue count added up in CreateRental_WK1. A returned row (shown with setting 1
                ' or 2) is not counted.
                If IsDBNull(READER("返却日")) Then Me.m_iEntai = Me.m_iEntai + 1
            End While

            ' Return still runs Finally, which closes the reader and Cn2.
            Return

        Catch ex As Exception
            ' Errors are logged to the same SPJr_ERR.txt file in the same way as in
            ' CreateRental_WK1 and are not passed on to the caller.
            ErrorMessage = vbCrLf & vbCrLf & Now & ":" & ex.ToString & " :" & "CreateRental_WK1_Kanendo"
            Dim sw As StreamWriter
            sw = New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(ErrorMessage)
            sw.Close()
            If Not READER Is Nothing Then READER.Close()
            If Me.Cn2.State = ConnectionState.Open Then Me.Cn2.Close()
        Finally
            If Not READER Is Nothing Then READER.Close()
            If Me.Cn2.State = ConnectionState.Open Then Me.Cn2.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The function has no As clause, so it returns Object, and it never assigns a result, so
    ''' callers get Nothing. Errors end in a message box rather than reaching the caller.
    ''' </summary>
    Private Function Hensyu_Kasidasi(ByVal IN_Flag As Integer, ByVal IN_RiyousyaNo As Double, ByVal IN_BookNo As Double, _
                                                        ByVal IN_HenkyakuYotei As DateTime, ByVal IN_Kasidasibi As DateTime, _
                                                        ByVal ROW_NO As Integer)
        '---------------------------------------------------------------------------------------------------
        ' [機能説明] 　貸出に関するテーブルを更新／作成する
        '           　貸出テーブル（Ｔ＿貸出）操作
        ' [　　引数] 　1.フラグ（貸出／再貸出の吸収）
        '           　2.利用者識別キー
        '           　3.登録番号
        '           　4.返却予定日（取消時は旧データを使用）
        '           　5.貸出年月日（通常は現在日時）
        '         　　6.ROW_NO：取消された若番の行　代入対象　返却日と貸出中フラグ
        ' [返り値　]
        ' [　　備考] 　
        '---------------------------------------------------------------------------------------------------
        ' <修正可>

        On Error GoTo ErrProc
        '貸出表（一般）
        Me.Cn.ConnectionString = m_Connection
        ' The connection string is set just above, and setting it on an open connection raises an
        ' error, so Cn must be closed on entry. CreateRental_WK1's Finally leaves it closed.
        SQL.Connection = Me.Cn
        Me.Cn.Open()

        ' IN_Flag 1 deletes one lending record and IN_Flag 2 reopens a returned one. Any other
        ' value only opens and closes Cn.
        Select Case IN_Flag
            Case 1
                Dim SQL_Txt As String
                ' An IN_RiyousyaNo above 0 means a registered student. Zero or less means a guest
                ' loan matched by class.
                If CType(CType(IN_RiyousyaNo, String), Double) > 0 Then '<ゲストコードの判定変更
                    SQL_Txt = "DELETE FROM Ｔ＿貸出 "
                    SQL_Txt = SQL_Txt & "WHERE 生徒番号=" & CType(IN_RiyousyaNo, String) & " "
                    SQL_Txt = SQL_Txt & "AND 登録番号=" & CType(IN_BookNo, String) & " "
                    ' Dates are matched as yyyy/MM/dd text, so any time part of IN_Kasidasibi and
                    ' IN_HenkyakuYotei is dropped.
                    SQL_Txt = SQL_Txt & "AND 貸出年月日='" & Format(IN_Kasidasibi, "yyyy/MM/dd")
                    SQL_Txt = SQL_Txt & "' AND 返却予定日='" & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                Else
                    SQL_Txt = "DELETE FROM Ｔ＿貸出 "
                    SQL_Txt = SQL_Txt & "WHERE 登録番号=" & CType(IN_BookNo, String) & " "
                    SQL_Txt = SQL_Txt & "AND 生徒番号=0 "
                    ' An empty label matches NULL or an empty string for department and class, but
                    ' only NULL for grade.
                    If Me.lbl_Gakka.Text.Trim = "" Then
                        SQL_Txt = SQL_Txt & "AND (学科 IS NULL OR 学科='') "
                    Else
                        SQL_Txt = SQL_Txt & "AND 学科=@Gakka "
                    End If
                    If Me.lbl_Gakunen.Text.Trim = "" Then
                        SQL_Txt = SQL_Txt & "AND 学年 IS NULL "
                    Else
                        SQL_Txt = SQL_Txt & "AND 学年=@Gakunen "
                    End If
                    If Me.lbl_Class.Text.Trim = "" Then
                        SQL_Txt = SQL_Txt & "AND (クラス IS NULL OR クラス='') "
                    Else
                        SQL_Txt = SQL_Txt & "AND クラス=@Class "
                    End If
                    SQL_Txt = SQL_Txt & "AND 貸出年月日='" & Format(IN_Kasidasibi, "yyyy/MM/dd")
                    SQL_Txt = SQL_Txt & "' AND 返却予定日='" & Format(IN_HenkyakuYotei, "yyyy/MM/dd") & "'"
                End If
                SQL.CommandText = SQL_Txt
                ' SQL is shared with CreateRental_WK1, which leaves four parameters on it.
                ' Clearing first keeps @Gakka, @Gakunen and @Class from being added a second time.
                SQL.Parameters.Clear()
                SQL.Parameters.AddWithValue("@Gakka", Me.lbl_Gakka.Text.Trim)
                SQL.Parameters.AddWithValue("@Gakunen", Me.lbl_Gakunen.Text.Trim)
                SQL.Parameters.AddWithValue("@Class", Me.lbl_Class.Text.Trim)
                SQL.ExecuteNonQuery()
                SQL.Parameters.Clear()

            Case 2
                '再貸出ＳＱＬ作成
                Dim SQL_Txt As String = "UPDATE Ｔ＿貸出 SET 貸出中フラグ=1,返却年月日=Null "
                SQL_Txt = SQL_Txt & "WHERE 返却予定日='" & Format(IN_HenkyakuYotei, "yyyy/MM/dd")
                SQL_Txt = SQL_Txt & "' AND 生徒番号=" & CType(IN_RiyousyaNo, String) & " "
                SQL_Txt = SQL_Txt & "AND 登録番号=" & CType(IN_BookNo, String) & " "
                SQL_Txt = SQL_Txt & "AND 貸出年月日='" & Format(IN_Kasidasibi, "yyyy/MM/dd") & "'"

                SQL.CommandText = SQL_Txt
                SQL.ExecuteNonQuery()
                SQL.Parameters.Clear()
        End Select

        If Me.Cn.State = ConnectionState.Open Then
            Me.Cn.Close()
        End If

        Exit Function
ErrProc:
        ' On any error Cn is closed and Err.Description is shown, and the function then returns
        ' normally.
        If Me.Cn.State = ConnectionState.Open Then Me.Cn.Close()
        MsgBox(Err.Description)

    End Function

End Class

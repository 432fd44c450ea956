' Partial class of the rental form that reads and writes SQL Server tables through SqlClient for
' reservations, lendings, returns and per-student messages, and sets the lending and due dates
' from two date pickers. Methods that use the shared Cn connection and SQL command open Cn only
' when it is closed and close it in Finally, so a caller cannot expect Cn to stay open after any
' of them. Yoyaku_Before passes reservation data between steps: GetYoyakuData fills it, delYoyaku
' checks it, and RestorYoyakuData inserts it back and resets it to the 1900/01/01 sentinel.
' Delbefore uses the m_strBefore* fields to undo the previous lending or return. Exceptions are
' appended to SPJr_ERR.txt in the startup folder.
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Joins Ｔ＿図書 to Ｔ＿図書詳細 on ID and filters by registration number; GROUP BY folds duplicate join
    ''' rows into one. The first row's ID goes into the form field BOOKID as text, and -1 is
    ''' returned when nothing matches. This uses its own CN1 built from MC.Str.GetServerConnection,
    ''' not m_Connection.
    ''' </summary>
    Private Function YoyakuID(ByVal BookNo As Double) As Double
        Dim DR As SqlDataReader
        Dim CN1 As SqlConnection = New SqlConnection
        Dim CMD As SqlCommand = New SqlCommand

        Dim strSQL As String

        strSQL = "SELECT Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "
        strSQL = strSQL & "FROM Ｔ＿図書 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        ' CStr of the Double puts the number straight into the SQL text, so 1234 becomes "... =
        ' 1234". The vbCrLf only adds whitespace before GROUP BY.
        strSQL = strSQL & "WHERE Ｔ＿図書.登録番号 = " & CStr(BookNo) & " " & vbCrLf
        strSQL = strSQL & "GROUP BY Ｔ＿図書.登録番号, Ｔ＿図書詳細.ID "
        Try
            CN1.ConnectionString = MC.Str.GetServerConnection()
            CMD.Connection = CN1
            CMD.CommandText = strSQL
            CN1.Open()
            DR = CMD.ExecuteReader()

            ' Exit Try skips the read, but Finally still runs and closes the reader and the
            ' connection.
            If DR.HasRows = False Then
                YoyakuID = -1
                Exit Try
            End If

            DR.Read()

            ' CInt then ToString, so an ID of 57 is stored in BOOKID as "57".
            BOOKID = CInt(DR("ID")).ToString

        Catch oExcept As Exception
            ' The log is opened in append mode (True) with the system default encoding. The reader
            ' and connection are closed here and again in Finally, and the State check keeps the
            ' second Close from running on an already closed connection.
            Dim sErr As String = _
                  vbCrLf & vbCrLf & _
                  Now() & ":" & oExcept.ToString & " :YoyakuID"

            Dim oWriter As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", _
                                          True, System.Text.Encoding.Default)
            oWriter.Write(sErr)
            oWriter.Close()

            If Not (DR Is Nothing) Then
                DR.Close()
            End If
            If CN1.State = ConnectionState.Open Then
                CN1.Close()
            End If
        Finally
            If Not (DR Is Nothing) Then
                DR.Close()
            End If
            If CN1.State = ConnectionState.Open Then
                CN1.Close()
            End If

        End Try
    End Function

    ''' <summary>
    ''' Does nothing when no previous guest is recorded. Student number 0 on an ordinary lending
    ''' only clears the message area. Otherwise it looks up the ID=1 message for that student in
    ''' Ｔ＿メッセージ and shows it unless Label1 marks class lending. It returns True when no message row
    ''' exists and False after an exception.
    ''' </summary>
    Private Function CreateMessage()

        Dim strSQL As String
        Dim DR As SqlDataReader

        If m_strBeforeGuest = "" Then
        Else
            ' Trace: m_strBeforeGuest "0" with any other Label1 clears the message and skips the
            ' query. "0" with Label1 "*クラス貸出*" runs the query, but both display branches below
            ' then skip.
            If CDbl(m_strBeforeGuest) = 0 And Not Label1.Text = "*クラス貸出*" Then
                Mssage.Text = ""
            Else

                strSQL = "SELECT Ｔ＿メッセージ.メッセージ "
                strSQL = strSQL & "FROM Ｔ＿メッセージ "
                strSQL = strSQL & "WHERE ID=1 AND Ｔ＿メッセージ.生徒番号 = "
                strSQL = strSQL & m_strBeforeGuest & " "
                strSQL = strSQL & "GROUP BY Ｔ＿メッセージ.メッセージ"
                Try
                    SQL.CommandText = strSQL
                    ' Cn is shared with the other methods, so SQL is bound to Cn only at the
                    ' moment Cn is opened here.
                    If Cn.State = ConnectionState.Closed Then
                        Cn.ConnectionString = m_Connection
                        SQL.Connection = Cn
                        Cn.Open()
                    End If
                    DR = SQL.ExecuteReader()
                    If DR.HasRows = False Then
                        CreateMessage = True
                        Exit Try
                    End If
                    DR.Read()

                    ' Both branches write the database message and call Chenge_Color(4), so only
                    ' Label1 decides whether anything is shown.
                    If Not Mssage.Text = "" And Not Label1.Text = "*クラス貸出*" Then   '「*クラス貸出*」の場合にはメッセージエリアにメッセージを表示しない
                        Mssage.Text = ""
                        Mssage.Text = DR("メッセージ")
                        Chenge_Color(4)
                    ElseIf Not Label1.Text = "*クラス貸出*" Then
                        Mssage.Text = ""
                        Mssage.Text = DR("メッセージ")
                        Chenge_Color(4)
                    End If

                Catch oExcept As Exception
                    Dim sErr As String = _
                          vbCrLf & vbCrLf & _
                          Now() & ":" & oExcept.ToString & " :CreateMessage"

                    Dim oWriter As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", _
                                                  True, System.Text.Encoding.Default)
                    oWriter.Write(sErr)
                    oWriter.Close()
                    MessageBox.Show(oExcept.ToString() + ":CreateMessage")
                    If Not (DR Is Nothing) Then
                        DR.Close()
                    End If
                    If Cn.State = ConnectionState.Open Then
                        Cn.Close()
                    End If
                    CreateMessage = False
                Finally
                    If Not (DR Is Nothing) Then
                        DR.Close()
                    End If
                    If Cn.State = ConnectionState.Open Then
                        Cn.Close()
                    End If

                End Try
            End If

        End If

    End Function

    ''' <summary>
    ''' Deletes the Ｔ＿予約 row for delId and delRiyousya. GetYoyakuData runs first so Yoyaku_Before
    ''' holds the row, which lets RestorYoyakuData insert it again later. When no row exists, it
    ''' returns early and skips the refresh at the end.
    ''' </summary>
    Private Sub delYoyaku()

        '   予約データ
        Dim strSQL As String

        strSQL = "DELETE "
        strSQL = strSQL & "FROM Ｔ＿予約 "

        strSQL = strSQL & "WHERE Ｔ＿予約.ID=@ID AND Ｔ＿予約.生徒番号=@生徒番号"

        SQL.CommandText = strSQL
        ' GetYoyakuData closes Cn in its own Finally, so Cn is checked and opened again before the
        ' DELETE.
        If Cn.State = ConnectionState.Closed Then
            Cn.ConnectionString = m_Connection
            SQL.Connection = Cn
            Cn.Open()
        End If
        Try
            ' The form fields are converted to text here and implicitly back to Double by
            ' GetYoyakuData's parameters.
            GetYoyakuData(CStr(delRiyousya), CStr(delId))

            ' Both zeros are the sentinel left by GetYoyakuData when no reservation was found or
            ' the read failed. Exit Sub inside Try still runs Finally.
            If Me.Yoyaku_Before.Yoyaku_ID = 0 And Me.Yoyaku_Before.Yoyaku_UserNo = 0 Then

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                Exit Sub
            Else

                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If

                SQL.CommandText = strSQL
                ' Parameters are added just before execution and cleared right after, and again in
                ' Finally. The shared SQL command therefore carries no parameters into the other
                ' methods, which put their values into the SQL text.
                SQL.Parameters.Add(New SqlParameter("@ID", SqlDbType.Int))
                SQL.Parameters("@ID").Value = delId
                SQL.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
                SQL.Parameters("@生徒番号").Value = CDbl(delRiyousya)
                SQL.ExecuteNonQuery()
                SQL.Parameters.Clear()

            End If

        Catch oExcept As Exception
            Dim sErr As String = _
                  vbCrLf & vbCrLf & _
                  Now() & ":" & oExcept.ToString & " :delYoyaku"

            Dim oWriter As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", _
                                          True, System.Text.Encoding.Default)
            oWriter.Write(sErr)
            oWriter.Close()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        Finally
            SQL.Parameters.Clear()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

        ' Runs after a successful delete and also after a logged exception, because Catch does not
        ' leave the method. It reloads the guest's first reservation, then shows the student
        ' message only if that left the message area empty.
        GetFirstYoyakuData(txt_GuestCode.Text)
        If Mssage.Text = "" Then
            CreateMessage()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when a row was read. It returns False when no reservation matches, and on
    ''' an exception it leaves without setting a result.
    ''' </summary>
    Private Function GetYoyakuData(ByVal IN_STUDENT_NO As Double, _
                                 ByVal IN_BOOK_ID As Double)

        ' 予約データ取得

        '変数定義
        Dim DR As SqlDataReader
        Dim strSQL As String

        strSQL = "SELECT 予約日, "
        strSQL = strSQL & "ID, "
        strSQL = strSQL & "生徒番号 "
        strSQL = strSQL & "FROM Ｔ＿予約 "

        strSQL = strSQL & "WHERE 生徒番号= "
        ' Numbers go into the SQL text through CStr, so student 20501 gives "生徒番号= 20501 ".
        strSQL = strSQL & CStr(IN_STUDENT_NO) & " "
        strSQL = strSQL & "AND ID= "
        strSQL = strSQL & CStr(IN_BOOK_ID) & " "
        ' Ascending order makes the single row read below the earliest reservation date for this
        ' student and book.
        strSQL = strSQL & "ORDER BY 予約日 ASC "


        ' The snapshot is reset to the sentinel before the query, so a failed or empty lookup
        ' never leaves the previous snapshot behind. delYoyaku tests the zeros; RestorYoyakuData
        ' and Delbefore test the date.
        Me.Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
        Me.Yoyaku_Before.Yoyaku_ID = 0
        Me.Yoyaku_Before.Yoyaku_UserNo = 0

        Try

            SQL.CommandText = strSQL
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            DR = SQL.ExecuteReader

            If DR.HasRows = False Then
                GetYoyakuData = False
                ' Exit Function inside Try still runs Finally, which closes the reader and Cn.
                Exit Function
            End If

            DR.Read()

            ' Only the date comes from the row. ID and student number are copied from the
            ' arguments, which the WHERE clause already matched.
            Me.Yoyaku_Before.Yoyaku_Date = DR("予約日")
            Me.Yoyaku_Before.Yoyaku_ID = CInt(IN_BOOK_ID)
            Me.Yoyaku_Before.Yoyaku_UserNo = IN_STUDENT_NO

        Catch oExcept As Exception
            Dim sErr As String = _
                  vbCrLf & vbCrLf & _
                  Now() & ":" & oExcept.ToString & " :"

            Dim oWriter As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", _
                                          True, System.Text.Encoding.Default)
            oWriter.Write(sErr)
            oWriter.Close()

            ' Resets the snapshot again, so a failure after 予約日 was assigned cannot leave a
            ' half-filled snapshot.
            Me.Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
            Me.Yoyaku_Before.Yoyaku_ID = 0
            Me.Yoyaku_Before.Yoyaku_UserNo = 0

            If Not (DR Is Nothing) Then
                DR.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            Exit Function

        Finally
            If Not (DR Is Nothing) Then
                DR.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

        GetYoyakuData = True

        Exit Function

    End Function


    ''' <summary>
    ''' Inserts the Yoyaku_Before snapshot back into Ｔ＿予約 and returns True. With the sentinel date
    ''' it does nothing. Finally resets the snapshot whether or not the insert worked, so one
    ''' snapshot can be inserted at most once.
    ''' </summary>
    Private Function RestorYoyakuData()
        '   この予約データを作成
        Dim strSQL As String
        ' Midnight 1900/01/01 equals DateValue("1900/01/01"), the same sentinel that GetYoyakuData
        ' sets.
        If Me.Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01 0:00:00") Then

            Exit Function
        Else
            strSQL = "INSERT INTO Ｔ＿予約 ("
            strSQL = strSQL & "予約日,"
            strSQL = strSQL & "ID, "
            strSQL = strSQL & "生徒番号) "
            strSQL = strSQL & "VALUES("
            ' The date is written with Date.ToString under the current culture and quoted, so the
            ' server parses that text back into the 予約日 value.
            strSQL = strSQL & "'" & Me.Yoyaku_Before.Yoyaku_Date.ToString & "', "
            strSQL = strSQL & CStr(Me.Yoyaku_Before.Yoyaku_ID) & ","
            strSQL = strSQL & CStr(Me.Yoyaku_Before.Yoyaku_UserNo)
            strSQL = strSQL & ")"

            Try
                SQL.CommandText = strSQL
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
                SQL.ExecuteNonQuery()

            Catch oExcept As Exception
                Dim sErr As String = _
                      vbCrLf & vbCrLf & _
                      Now() & ":" & oExcept.ToString & " :RestorYoyakuData"

                Dim oWriter As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", _
                                              True, System.Text.Encoding.Default)
                oWriter.Write(sErr)
                oWriter.Close()
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
                Exit Function

            Finally
                Me.Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
                Me.Yoyaku_Before.Yoyaku_ID = 0
                Me.Yoyaku_Before.Yoyaku_UserNo = 0

                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If

            End Try

            RestorYoyakuData = True
        End If


    End Function

    ''' <summary>
    ''' Undoes the last operation named by m_strBeforeSyori for m_strBeforeGuest, m_strBeforeBookNo
    ''' and m_strBeforeSyoribi. A lending is removed from Ｔ＿貸出 by student, book and lending date. A
    ''' return is reopened by setting 貸出中フラグ to 1 and clearing 返却年月日. It runs on its own CN1 and
    ''' CMD, separate from the shared Cn.
    ''' </summary>
    Private Function Delbefore()
        Dim CN1 As SqlConnection = New SqlConnection
        Dim CMD As SqlCommand = New SqlCommand

        Dim strSQL As String

        If m_strBeforeGuest = "" Then
        Else
            Select Case m_strBeforeSyori
                Case "貸出", "本をかりる"
                    strSQL = "DELETE "
                    strSQL = strSQL & "FROM Ｔ＿貸出 "
                    strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=@生徒番号 "
                    strSQL = strSQL & "AND Ｔ＿貸出.登録番号=@登録番号 "
                    strSQL = strSQL & "AND Ｔ＿貸出.貸出年月日=@処理日"

                    ' The saved reservation is restored before the lending row is deleted, so it
                    ' is back even if the DELETE fails.
                    If Not Me.Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01") Then
                        Call RestorYoyakuData()
                    End If

                Case "返却", "本をかえす"
                    strSQL = "UPDATE Ｔ＿貸出 SET Ｔ＿貸出.貸出中フラグ = 1, " & _
                    "Ｔ＿貸出.返却年月日 = Null "
                    strSQL = strSQL & "WHERE Ｔ＿貸出.返却年月日=@処理日"
                    strSQL = strSQL & " AND Ｔ＿貸出.登録番号=@登録番号 "
                    strSQL = strSQL & "AND Ｔ＿貸出.生徒番号=@生徒番号"
            End Select

            Try
                If CN1.State = ConnectionState.Closed Then
                    CN1.ConnectionString = m_Connection
                    CMD.Connection = CN1
                    CN1.Open()
                End If
                CMD.CommandText = strSQL
                ' The text fields are converted with CDbl to match the Float parameters, so "1205"
                ' is sent as 1205.0.
                CMD.Parameters.Add(New SqlParameter("@生徒番号", SqlDbType.Float))
                CMD.Parameters("@生徒番号").Value = CDbl(m_strBeforeGuest)
                CMD.Parameters.Add(New SqlParameter("@登録番号", SqlDbType.Float))
                CMD.Parameters("@登録番号").Value = CDbl(m_strBeforeBookNo)
                ' AddWithValue takes its SQL type from the runtime type of m_strBeforeSyoribi, and
                ' that value must equal the stored lending or return date for any row to match.
                CMD.Parameters.AddWithValue("@処理日", m_strBeforeSyoribi)
                CMD.ExecuteNonQuery()

            Catch oExcept As Exception

                Dim sErr As String = _
                     vbCrLf & vbCrLf & _
                     Now() & ":" & oExcept.ToString & " :Delbefore"

                Dim oWriter As New StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", _
                                               True, System.Text.Encoding.Default)
                oWriter.Write(sErr)
                oWriter.Close()

                If CN1.State = ConnectionState.Open Then
                    CN1.Close()
                End If

            Finally
                If CN1.State = ConnectionState.Open Then
                    CN1.Close()
                End If

            End Try
        End If
    End Function

    ''' <summary>
    ''' Henkyakubi(0) runs first. The picked date is then kept as yyyy/MM/dd text, while
    ''' dtp_Now_ValueChanged stores GetWareki output in the same STR_DATEW_RENTAL. Focus goes to the
    ''' group code when it is visible, to an emptied guest entry when no guest is set, and otherwise
    ''' to the book code.
    ''' </summary>
    Private Sub dtp_HenkouYotei_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_HenkouYotei.ValueChanged

        Call Henkyakubi(0)

        STR_DATEW_RENTAL = Format(dtp_HenkouYotei.Value, "yyyy/MM/dd")
        Me.lbl_Yotei.Text = MC.Str.GetWareki(STR_DATEW_RENTAL) & Format(dtp_HenkouYotei.Value, "(ddd)")
        dtp_HenkouYotei.Visible = False

        '<<2006.01.10 Add Start>>
        If Group_Code.Visible = True Then
            Me.txt_AllCode.Focus()
        Else
            If Me.txt_GuestCode.Text = "" Then
                m_tblRental.Rows.Clear()
                ' The emptied table is bound again so the history grid shows no rows.
                Me.dgHistory.DataSource = m_tblRental
                Me.txt_GuestCode.Focus()
            Else
                Me.txt_BooksCode.Focus()
            End If
        End If
        '<<2006.01.10 Add End>>

    End Sub

    Private Sub dtp_HenkouYotei_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtp_HenkouYotei.KeyPress

        ' Enter closes the picker without changing the date. Unlike ValueChanged, focus goes to
        ' the guest code even when a guest is already entered.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            dtp_HenkouYotei.Visible = False
            '<<2006.01.10 Mod Start>>
            If Group_Code.Visible = True Then
                Me.txt_AllCode.Focus()
            Else
                Me.txt_GuestCode.Focus()
            End If
            '<<2006.01.10 Mod End>>
        End If

    End Sub

    Private Sub txt_Simei_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' Class lending, recognised by this exact text, uses ClassRentalPeriod. Any other name uses
    ''' the student period IndRenPer_Stu. Color_Chenge runs after the due date is set.
    ''' </summary>
    Private Sub txt_Simei_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Simei.TextChanged
        '---------------------------------------------
        '指定の日付に日付を足す
        '
        ' DateAdd(型（DateInterval 列挙体）, 足す数, 基準になる日付)
        '---------------------------------------------
        If Me.txt_Simei.Text = "*クラス貸出*" Then
            ' The due date is counted from the system clock, not from dtp_Now. Assigning Value
            ' raises dtp_HenkouYotei_ValueChanged when the date changes. (Value, not Text: Mono's
            ' DateTimePicker parses Text with the wareki CustomFormat and throws.)
            dtp_HenkouYotei.Value = CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.ClassRentalPeriod, Now), "yyyy/MM/dd"))
        Else                                                'ADD 2005.12.15
            ' Format followed by CDate drops the time of day: at 14:30 with a 7-day period, the
            ' value becomes midnight seven days later.
            dtp_HenkouYotei.Value = CDate(Format(DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_Stu, Now), "yyyy/MM/dd"))          'ADD 2005.12.15
        End If

        Call Color_Chenge()

    End Sub

    Private Sub dtp_Now_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_Now.ValueChanged
        '　貸出期間が変わった時の処理
        ' 貸出期間の名前を変更し、
        ' 返却日を変更する
        dtp_Now.Visible = False
        Dim WK_DATE As Date
        Dim t1flg As Boolean
        ' The check for each of the four periods runs only when both its start and end parse as
        ' dates. Both bounds are inclusive and the picked date's time is dropped, so a date equal
        ' to a period's end counts as inside and sets t1flg.
        If IsDate(m_gBaseInfo.gTotal1.Total1Start) Then
            If IsDate(m_gBaseInfo.gTotal1.Total1End) Then
                '    返却期間の中ならchk
                If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal1.Total1Start) Then
                    If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal1.Total1End) Then
                        t1flg = True
                    End If
                End If
            End If
        End If
        If IsDate(m_gBaseInfo.gTotal2.Total2Start) Then
            If IsDate(m_gBaseInfo.gTotal2.Total2End) Then
                '    返却期間の中ならchk
                If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal2.Total2Start) Then
                    If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal2.Total2End) Then
                        t1flg = True
                    End If
                End If
            End If
        End If

        If IsDate(m_gBaseInfo.gTotal3.Total3Start) Then
            If IsDate(m_gBaseInfo.gTotal3.Total3End) Then
                '    返却期間の中ならchk
                If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal3.Total3Start) Then
                    If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal3.Total3End) Then
                        t1flg = True
                    End If
                End If
            End If
        End If
        If IsDate(m_gBaseInfo.gTotal4.Total4Start) Then
            If IsDate(m_gBaseInfo.gTotal4.Total4End) Then
                '    返却期間の中ならchk
                If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) >= DateValue(m_gBaseInfo.gTotal4.Total4Start) Then
                    If CDate(Format(dtp_Now.Value, "yyyy/MM/dd")) <= DateValue(m_gBaseInfo.gTotal4.Total4End) Then
                        t1flg = True
                    End If
                End If
            End If
        End If
        If t1flg = False And Not Me.InitForm = 1 Then
        End If
        If txt_GuestCode.Text <> "" Then
            ' Get_Styudent's result picks the period: 1 uses IndRenPer_Stu, 2 uses IndRenPer_Sta,
            ' and any other value leaves the due date unchanged while the lending date label is
            ' still refreshed.
            Select Case m_clsResql.Get_Styudent(txt_GuestCode.Text, m_Connection)
                Case 1
                    '   通常貸出の為
                    '   予約日をセット
                    dtp_HenkouYotei.Value = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_Stu, Me.dtp_Now.Value)         'ADD 2005.12.15
                    STR_DATEW_RENTAL = MC.Str.GetWareki(Format(dtp_HenkouYotei.Value, "yyyy/MM/dd"))
                Case 2
                    'タイプ２のためループ
                    dtp_HenkouYotei.Value = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_Sta, Me.dtp_Now.Value)      'ADD 2005.12.15
                    STR_DATEW_RENTAL = MC.Str.GetWareki(Format(dtp_HenkouYotei.Value, "yyyy/MM/dd"))
            End Select
            STR_DATES_RENTAL = MC.Str.GetWareki(Format(dtp_Now.Value, "yyyy/MM/dd"))
        Else
            '   通常貸出の為
            '   予約日をセット
            STR_DATES_RENTAL = MC.Str.GetWareki(Format(dtp_Now.Value, "yyyy/MM/dd"))
            'CHG START 08/01/09 ------------------------------------------>>>
            WK_DATE = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_Stu, Me.dtp_Now.Value)     'ADD 2005.12.15

            ' The CInt(CStr()) round trips return the same integers, and New Date rebuilds the due
            ' date at midnight: dtp_Now at 10:15 with 14 days gives 00:00 fourteen days later.
            WK_Year = CInt(CStr(WK_DATE.Year))
            WK_Month = CInt(CStr(WK_DATE.Month))
            WK_Day = CInt(CStr(WK_DATE.Day))
            'CHG END   08/01/09 ------------------------------------------<<<
            Me.dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            STR_DATEW_RENTAL = MC.Str.GetWareki(Format(dtp_HenkouYotei.Value, "yyyy/MM/dd"))
        End If

        '<<2006.01.30 Add Start>>
        Call Henkyakubi(0)
        '<<2006.01.30 Add End>>

        lbl_Kasidasi.Text = STR_DATES_RENTAL & Format(dtp_Now.Value, "(ddd)")
        ' Both labels show the GetWareki text followed by the weekday abbreviation from the
        ' current culture.
        Me.lbl_Yotei.Text = STR_DATEW_RENTAL & Format(dtp_HenkouYotei.Value, "(ddd)")
        dtp_Now.Visible = False
        '<<2006.01.10 Mod Start>>
        If Me.txt_AllCode.Visible Then
            Me.txt_AllCode.Focus()
        Else
            If txt_GuestCode.Text <> "" Then
                Me.txt_BooksCode.Focus()
            Else
                Me.txt_GuestCode.Focus()
            End If
        End If
        '<<2006.01.10 Mod End>>
    End Sub

    ''' <summary>
    ''' Enter closes the lending date picker and moves focus without recalculating the due date.
    ''' </summary>
    Private Sub dtp_Now_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtp_Now.KeyPress


        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            dtp_Now.Visible = False
            '<<2006.01.10 Mod Start>>
            If Me.Group_Code.Visible Then
                Me.txt_AllCode.Focus()
            Else
                Me.txt_GuestCode.Focus()
            End If
            '<<2006.01.10 Mod End>>
        End If
    End Sub

    ''' <summary>
    ''' Alt+Down opens the drop-down calendar of the focused DateTimePicker, so the picker must be
    ''' shown and focused before SendKeys.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.dtp_Now.Visible = True
        Me.dtp_Now.Focus()
        SendKeys.Send("%{DOWN}")
    End Sub

    ''' <summary>
    ''' m_clsResql.Joseki acts on m_strBeforeBookNo through m_Connection. On success it shows
    ''' m_LOCAL_MSG(20), clears the result labels and book fields, and moves focus. On failure it
    ''' returns False and leaves the screen unchanged.
    ''' </summary>
    Private Function Joseki(Optional ByVal opCnn As SqlConnection = Nothing) As Boolean

        Dim flg As Boolean
        flg = m_clsResql.Joseki(m_strBeforeBookNo, m_Connection, Nothing)
        If flg Then
            ' The guest is saved before the guest code can be cleared below, so m_strBeforeGuest
            ' keeps the number.
            m_strBeforeGuest = Me.txt_GuestCode.Text
            '成功
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(20)
            Label1.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Call Chenge_Color(2)
            '<<2006.01.10 Mod Start>>
            If Me.txt_AllCode.Visible Then
                Me.txt_AllCode.Focus()
            Else
                ' A read-only guest code means the guest stays fixed, so only the book entry is
                ' cleared. Otherwise the guest entry is cleared to start over.
                If Me.txt_GuestCode.ReadOnly Then
                    Me.txt_BooksCode.Text = ""
                    Me.txt_BooksCode.Focus()
                Else
                    Me.txt_GuestCode.Text = ""
                    Me.txt_GuestCode.Focus()
                End If
            End If
            '<<2006.01.10 Mod End>>
            Me.txt_BooksCode.Text = ""
            Me.lbl_BookName.Text = ""
            Me.lbl_Seikyu.Text = ""
            Return True
        Else
            '失敗時の記述はDELETEモジュール内で
        End If
        Return False
    End Function

    ''' <summary>
    ''' Follows the same success path as Joseki through m_clsResql.Fumei, but neither entry box is
    ''' cleared before focusing. The guest is captured after the focus step, and since the text
    ''' stays the same, the value matches.
    ''' </summary>
    Private Function Fumei(Optional ByVal opCnn As SqlConnection = Nothing) As Boolean

        Dim flg As Boolean
        flg = m_clsResql.Fumei(m_strBeforeBookNo, m_Connection, Nothing)
        If flg Then
            '成功
            Mssage.Text = ""
            Mssage.Text = m_LOCAL_MSG(20)
            Label1.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            Call Chenge_Color(2)
            '<<2006.01.10 Mod Start>>
            If Me.txt_AllCode.Visible Then
                Me.txt_AllCode.Focus()
            Else
                If Me.txt_GuestCode.ReadOnly Then
                    Me.txt_BooksCode.Focus()
                Else
                    Me.txt_GuestCode.Focus()
                End If
            End If
            '<<2006.01.10 Mod End>>
            m_strBeforeGuest = Me.txt_GuestCode.Text
            Me.txt_BooksCode.Text = ""
            Me.lbl_BookName.Text = ""
            Me.lbl_Seikyu.Text = ""
            Return True
        Else
            '失敗時の記述はDELETEモジュール内で
        End If
        Return False
    End Function

End Class

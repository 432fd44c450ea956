' Handles the rental form's date display, key filtering, on-screen message wording and reservation
' lookups. When the lending-date or due-date label changes to a valid date, that date is copied
' into a date picker at midnight and into Nitiji_K or Nitiji_H. GetFirstYoyakuData runs through a
' user's reservations, oldest first, and calls CheckYoyakuFirstData for each book to see whether
' the user is first in that book's queue; on the first match it may write a reservation notice
' into Mssage. The count helpers and GetFirstYoyakuData share the form-level SQL command and Cn
' connection: each clears the parameters, opens Cn if it is closed, and closes it in Finally, so
' every call starts on a fresh open. GetFirstYoyakuData reads entry 31 of m_LOCAL_MSG, so
' LOCAL_MSG_Set must have filled the table first.
Option Explicit On
Imports System.Data.SqlClient

Imports main.MC.Sub_General
Imports main.MC.Tan_Syu
Imports main.MC.Ctrl
Imports main.MC.Str

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "定義"

    'モード 0：小学校 / その他:中高

    '曜日を取得するための変数。未使用

    '=================================
    ' 20140210 ADD ST
    ' 変数の追加
    ' 定数を暫定で
    '=================================
    '=================================
    ' 20140210 ADD ED
    '=================================

#End Region

    ''' <summary>
    ''' Runs only when the label text parses as a date. The date is rebuilt from year, month and
    ''' day, which drops any time part: "2020/04/01 10:30" sets the picker to 2020/04/01 00:00.
    ''' WK_Year, WK_Month and WK_Day are form fields, so they keep this date after the handler
    ''' returns.
    ''' </summary>
    Private Sub lbl_Kasidasi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Kasidasi.TextChanged
        If IsDate(lbl_Kasidasi.Text) Then
            WK_Year = CDate(lbl_Kasidasi.Text).Year
            WK_Month = CDate(lbl_Kasidasi.Text).Month
            WK_Day = CDate(lbl_Kasidasi.Text).Day
            '返却時ＤＢ取得された日付を接続しているデイリーピッカーへ代入
            dtp_Now.Value = New DateTime(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)

            '取得された貸出日付をデイリーピッカーのカスタム表示へ代入
            dtp_Now.CustomFormat = MC.Str.GetWareki(dtp_Now.Value)
            ' Nitiji_K gets the midnight value from the picker, not the raw label text.
            Nitiji_K = dtp_Now.Value

        End If

    End Sub

    ''' <summary>
    ''' Does the same as the lending-date handler, but for the due date, dtp_HenkouYotei and
    ''' Nitiji_H. Text that is not a date leaves the picker and Nitiji_H as they were.
    ''' </summary>
    Private Sub lbl_Yotei_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_Yotei.TextChanged
        If IsDate(lbl_Yotei.Text) Then
            WK_Year = CDate(lbl_Yotei.Text).Year
            WK_Month = CDate(lbl_Yotei.Text).Month
            WK_Day = CDate(lbl_Yotei.Text).Day
            '返却時ＤＢ取得された日付を接続しているデイリーピッカーへ代入
            dtp_HenkouYotei.Value = New DateTime(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)

            '取得された天却日付をデイリーピッカーのカスタム表示へ代入
            dtp_HenkouYotei.CustomFormat = MC.Str.GetWareki(dtp_HenkouYotei.Value)
            Nitiji_H = dtp_HenkouYotei.Value

        End If

    End Sub
#Region "最初の予約データを取得する"
    ''' <summary>
    ''' Finds whether this user is first in line for any of their reserved books, and if so shows
    ''' the reservation notice and sets colour 4. The result is seen only in Mssage and the colour;
    ''' the function sets no return value.
    ''' </summary>
    Private Function GetFirstYoyakuData(ByVal IN_USER_NO As Double)
        Dim mySqlreader As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim ST As Integer
        Dim sw As System.IO.StreamWriter
        Dim DispFlag As Boolean = True  '2019.12.04 

        ST = Environment.TickCount

        ' The query lists the user's reservations joined to book details and book records. The
        ' LEFT JOIN to Ｑ＿蔵書_貸出中 plus the Is Null test keeps only books that have no 貸出中フラグ value
        ' there.
        strSQL = "SELECT Ｔ＿予約.予約日, "
        strSQL = strSQL & "Ｔ＿予約.生徒番号, "
        strSQL = strSQL & "Ｔ＿予約.ID, "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, "
        strSQL = strSQL & "Ｔ＿図書.登録番号 "
        strSQL = strSQL & "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        strSQL = strSQL & "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        strSQL = strSQL & "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        strSQL = strSQL & "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        strSQL = strSQL & "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, " & _
                    "Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, " & _
                    "Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        ' All the flag columns are in the GROUP BY, so this HAVING filters like a WHERE clause: it
        ' keeps the given user, and only books whose withdrawn, missing and no-take-out flags are
        ' all 0. The GROUP BY merges rows from the joins that are the same in every grouped
        ' column.
        strSQL = strSQL & "HAVING (((Ｔ＿予約.生徒番号)=@USER_NO)" & _
                                " AND ((Ｔ＿図書.除籍フラグ)=0)" & _
                                " AND ((Ｔ＿図書.不明図書フラグ)=0)" & _
                                " AND ((Ｔ＿図書.帯出禁止フラグ)=0))"

        strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日"

        Try
            SQL.CommandText = strSQL
            ' SQL is shared with the other methods, so the parameters they added must be cleared
            ' before @USER_NO is bound.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            ' Finally closes Cn after each call, so the connection string and command binding are
            ' set again here before it is opened.
            If Cn.State = ConnectionState.Closed Then

                Cn.ConnectionString = Me.m_Connection

                SQL.Connection = Cn
                Cn.Open()
                ST = Environment.TickCount
            End If

            mySqlreader = SQL.ExecuteReader
            With mySqlreader
                ' Rows arrive oldest reservation first, so the first book where this user heads
                ' the queue decides the message.
                Do While .Read

                    '他の人ならば………
                    If CheckYoyakuFirstData(mySqlreader("生徒番号"), mySqlreader("ID")) = True Then

                        ' ReserveIndication = 1 turns the notice on. With any other value nothing
                        ' is shown, but the function still exits at the first match.
                        If m_gBaseInfo.ReserveIndication = 1 Then
                            ' False shows only the short notice. True adds the title and
                            ' registration number after it, separated by " / ".
                            If m_gBaseInfo.ReserveIndicationFlag = False Then
                                Mssage.Text = m_LOCAL_MSG(31) ' "この本は、予約がはいっています。"
                                Chenge_Color(4)
                            ElseIf m_gBaseInfo.ReserveIndicationFlag = DispFlag Then
                                Mssage.Text = ""
                                '本名表示 16文字以上は「...」追加
                                If Len(CStr(mySqlreader("書名"))) > 16 Then
                                    ' A title longer than 16 characters is cut to its first 15; a
                                    ' 20-character title shows characters 1–15 and then the
                                    ' registration number.
                                    Mssage.Text = (m_LOCAL_MSG(31) & "/ " & _
                                                        CStr(mySqlreader("書名")).Substring(0, 15) & " / " & _
                                                        CStr(mySqlreader("登録番号")))

                                Else
                                    Mssage.Text = (m_LOCAL_MSG(31) & "/ " & _
                                                    CStr(mySqlreader("書名")) & " / " & _
                                                    CStr(mySqlreader("登録番号")))

                                End If
                                Chenge_Color(4)
                            End If
                        Else
                            '表示フラグ OFF
                            'OK.

                        End If

                        ' Leaves on the first match. Finally still closes the reader and Cn.
                        Exit Function
                    End If

                Loop

            End With

        Catch exc As Exception
            ' Failures are only appended to SPJr_ERR.txt in the application folder, with a
            ' timestamp; the user sees no message and Mssage is left as it was.
            Dim ErrStr As String
            ErrStr = vbCrLf & vbCrLf & _
                    Now & ":" & exc.ToString & _
                    " :"
            sw = New System.IO.StreamWriter(Application.StartupPath & _
                                            "\SPJr_ERR.txt", _
                                            True, _
                                            System.Text.Encoding.Default)
            sw.Write(ErrStr)
            sw.Close()
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        Finally
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Returns True only when IN_USER_NO holds the earliest reservation for IN_BOOK_ID. It uses its
    ''' own connection and command because the caller still has a reader open on Cn. Example: if
    ''' user 105 reserved the book before user 102, then a call for 102 returns False.
    ''' </summary>
    Private Function CheckYoyakuFirstData(ByVal IN_USER_NO As String, ByVal IN_BOOK_ID As String) As Boolean
        Dim SQLConnect As New SqlConnection
        Dim mySQLCommand As New SqlCommand
        Dim mySqlreader As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim ST As Integer
        Dim sw As System.IO.StreamWriter


        ST = Environment.TickCount

        strSQL = "SELECT Ｔ＿予約.予約日, "
        strSQL = strSQL & "Ｔ＿予約.生徒番号, "
        strSQL = strSQL & "Ｔ＿予約.ID, "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, "
        strSQL = strSQL & "Ｔ＿図書.登録番号 "
        strSQL = strSQL & "FROM ((Ｔ＿予約 LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) "
        strSQL = strSQL & "LEFT JOIN Ｔ＿図書 ON Ｔ＿図書詳細.ID = Ｔ＿図書.ID) "
        strSQL = strSQL & "LEFT JOIN Ｑ＿蔵書_貸出中 ON Ｔ＿予約.ID = Ｑ＿蔵書_貸出中.ID "
        strSQL = strSQL & "WHERE (((Ｑ＿蔵書_貸出中.貸出中フラグ) Is Null)) "
        strSQL = strSQL & "GROUP BY Ｔ＿予約.予約日, Ｔ＿予約.生徒番号, Ｔ＿予約.ID, " & _
                    "Ｔ＿図書詳細.書名, Ｔ＿図書.登録番号, Ｔ＿図書.除籍フラグ, " & _
                    "Ｔ＿図書.不明図書フラグ, Ｔ＿図書.帯出禁止フラグ "
        strSQL = strSQL & "HAVING (((Ｔ＿予約.ID)=@BOOK_ID)" & _
                                " AND ((Ｔ＿図書.除籍フラグ)=0)" & _
                                " AND ((Ｔ＿図書.不明図書フラグ)=0)" & _
                                " AND ((Ｔ＿図書.帯出禁止フラグ)=0))"

        strSQL = strSQL & "ORDER BY Ｔ＿予約.予約日"



        Try
            mySQLCommand.CommandText = strSQL
            mySQLCommand.Parameters.AddWithValue("@BOOK_ID", IN_BOOK_ID)
            ' SQLConnect is new on every call, so it is always closed here and is always opened.
            If SQLConnect.State = ConnectionState.Closed Then
                SQLConnect.ConnectionString = m_Connection
                mySQLCommand.Connection = SQLConnect
                SQLConnect.Open()
                ST = Environment.TickCount
            End If

            mySqlreader = mySQLCommand.ExecuteReader
            With mySqlreader
                ' Only the first row is read, which is the earliest reservation for this book. If
                ' no row matches, reading 生徒番号 throws, and the Catch turns that into False.
                .Read()

                '作成データの区切りで比較する
                If IN_USER_NO = CStr(mySqlreader("生徒番号")) Then
                    Return True
                Else
                    Return False
                End If

            End With

        Catch exc As Exception
            Dim ErrStr As String
            ErrStr = vbCrLf & vbCrLf & _
                    Now & ":" & exc.ToString & _
                    " :"
            sw = New System.IO.StreamWriter(Application.StartupPath & _
                                            "\SPJr_ERR.txt", _
                                            True, _
                                            System.Text.Encoding.Default)
            sw.Write(ErrStr)
            sw.Close()
            ' A logged error counts as "not first", so the caller moves on to the next
            ' reservation.
            Return False

        Finally

            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If SQLConnect.State = ConnectionState.Open Then
                SQLConnect.Close()
            End If

        End Try
    End Function

#End Region


#Region "LOCAL_MSG_SET"
    ''' <summary>
    ''' m_School_Mode 0 picks elementary-school wording written in hiragana; any other value picks
    ''' the kanji wording. Both branches fill the same indexes, so callers pick a message by its
    ''' index. Index 4 is set in neither branch and keeps whatever it held. Entries 6, 8 and 9 are
    ''' empty in mode 0.
    ''' </summary>
    Private Sub LOCAL_MSG_Set()

        If m_School_Mode = 0 Then  '小学校
            m_LOCAL_MSG(0) = "ばんごう"
            m_LOCAL_MSG(1) = "本のなまえ"
            m_LOCAL_MSG(2) = "ぶんるい"
            m_LOCAL_MSG(3) = "かりた日"
            m_LOCAL_MSG(5) = "かえした日"
            m_LOCAL_MSG(6) = ""              ' 8.4以降削除仕様
            m_LOCAL_MSG(7) = "かえす日"  '"しょり"
            m_LOCAL_MSG(8) = ""              '"かしだし"
            m_LOCAL_MSG(9) = ""    '"よやく"
            m_LOCAL_MSG(10) = "本をかりる"
            m_LOCAL_MSG(11) = "本をかえす"
            m_LOCAL_MSG(12) = "かえしました。"
            m_LOCAL_MSG(13) = "かりました。"
            m_LOCAL_MSG(14) = "ばんごうのせいとはいません。"
            m_LOCAL_MSG(15) = "りれきひょうじにしっぱいしました。"
            m_LOCAL_MSG(16) = "すうじでにゅうりょくしてください。"
            m_LOCAL_MSG(17) = "ばんごうの本はありません。"
            m_LOCAL_MSG(18) = "この本は、よやくされています。"
            m_LOCAL_MSG(19) = "さんのへんきゃく日をのばしました。"
            m_LOCAL_MSG(20) = "この本は、かしだすことができません。"
            m_LOCAL_MSG(21) = "この本は、かしだされていません。"
            m_LOCAL_MSG(22) = "せいとばんごう・ほんのばんごうがありません。"
            m_LOCAL_MSG(23) = "へんきゃくしょりをおこないます。" 'へん：変換
            m_LOCAL_MSG(24) = "へんきゃくしょりができていないため、かしだすことができません。" 'へん：変換
            m_LOCAL_MSG(25) = "きょうかえした本は、かしだせません。"       'へん：変換
            m_LOCAL_MSG(26) = "かりることのできるさっすうをこえています。"
            m_LOCAL_MSG(27) = "かしだせません。"
            m_LOCAL_MSG(28) = "きげんをオーバーしている本があります。"
            m_LOCAL_MSG(29) = "さくねんにかりたままの本があります。"
            m_LOCAL_MSG(30) = "へんきゃく日オーバー"
            m_LOCAL_MSG(31) = "よやく本あり"
            m_LOCAL_MSG(32) = "よやくされている本がへんきゃくされました。"
            m_LOCAL_MSG(33) = "さつめ"

        Else         '中学校
            m_LOCAL_MSG(0) = "登録番号"
            m_LOCAL_MSG(1) = "書　名"
            m_LOCAL_MSG(2) = "請求番号"
            m_LOCAL_MSG(3) = "貸出日"
            m_LOCAL_MSG(5) = "返却日"
            m_LOCAL_MSG(6) = "状況"                  ' 8.4以降削除仕様
            m_LOCAL_MSG(7) = "返却予定日"  '"返却予定日"
            m_LOCAL_MSG(8) = "延長"
            m_LOCAL_MSG(9) = "取消"    '"よやく"
            m_LOCAL_MSG(10) = "貸出"  '"貸出"
            m_LOCAL_MSG(11) = "返却"  '"返却"
            m_LOCAL_MSG(12) = "返しました。"
            m_LOCAL_MSG(13) = "借りました。"
            m_LOCAL_MSG(14) = "該当する利用者が存在しません。"
            m_LOCAL_MSG(15) = "貸出履歴の表示に失敗しました。"
            m_LOCAL_MSG(16) = "数値を入力してください。"
            m_LOCAL_MSG(17) = "該当する本が存在しません。"
            m_LOCAL_MSG(18) = "この本は、予約されています。"
            m_LOCAL_MSG(19) = "さんの返却期限を延長しました。"
            m_LOCAL_MSG(20) = "この本は貸し出せない本です。"
            m_LOCAL_MSG(21) = "この本は貸し出されていません。"
            m_LOCAL_MSG(22) = "該当する番号は、利用者・本にありません。"
            m_LOCAL_MSG(23) = "返却処理をおこないます。"
            m_LOCAL_MSG(24) = "返却処理ができていないため、貸出すことができません。"
            m_LOCAL_MSG(25) = "今日返した本は、貸出せません。"
            m_LOCAL_MSG(26) = "貸出冊数の制限をこえています。"
            m_LOCAL_MSG(27) = "貸し出せません。"
            m_LOCAL_MSG(28) = "返却期限をオーバーしている本があります。"
            m_LOCAL_MSG(29) = "前年度の貸出本があります。"
            m_LOCAL_MSG(30) = "返却予定日オーバー"
            m_LOCAL_MSG(31) = "予約本あり"
            m_LOCAL_MSG(32) = "予約されている本が返却されました。"
            m_LOCAL_MSG(33) = "冊目"

        End If

    End Sub
#End Region

#Region "テキストボックスのキーが押された時(入力文字チェック)"

    ''' <summary>
    ''' KeyPress fires before the typed character is inserted. Only digits (ChrW 48–57), Backspace,
    ''' and A–Z in either case get through; any other key is marked handled and never reaches the
    ''' box.
    ''' </summary>
    Private Sub txt_AllCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_AllCode.KeyPress
        If (e.KeyChar < ChrW(48) Or e.KeyChar > ChrW(57)) And _
            e.KeyChar <> vbBack And _
            (Char.ToUpper(e.KeyChar) < "A"c Or _
            Char.ToUpper(e.KeyChar) > "Z"c) Then
            e.Handled = True
        End If

        ' Full-width text, such as IME or pasted input, is narrowed in place. The caret is set to
        ' the length of the narrowed text before it: a caret after "１２" goes to position 2 in
        ' "12".
        If IsHalf(txt_AllCode.Text) = False Then
            Dim CaretPos As Integer = StrConv(txt_AllCode.Text.Substring(0, txt_AllCode.SelectionStart), VbStrConv.Narrow).Length
            txt_AllCode.Text = StrConv(txt_AllCode.Text, VbStrConv.Narrow)
            txt_AllCode.SelectionStart = CaretPos
        End If

        ' Any keystroke clears the last message and book details, so results from the previous
        ' code are not left on screen.
        Mssage.Text = ""
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""

    End Sub

    ''' <summary>
    ''' Uses the same character filter and narrowing as txt_AllCode. Here the message resets to the
    ''' library's default text with colour 1 instead of clearing the book labels.
    ''' </summary>
    Private Sub txt_BooksCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_BooksCode.KeyPress

        If (e.KeyChar < ChrW(48) Or e.KeyChar > ChrW(57)) And _
            e.KeyChar <> vbBack And _
            (Char.ToUpper(e.KeyChar) < "A"c Or _
            Char.ToUpper(e.KeyChar) > "Z"c) Then
            e.Handled = True
        End If

        If IsHalf(txt_BooksCode.Text) = False Then
            Dim CaretPos As Integer = StrConv(txt_BooksCode.Text.Substring(0, txt_BooksCode.SelectionStart), VbStrConv.Narrow).Length
            txt_BooksCode.Text = StrConv(txt_BooksCode.Text, VbStrConv.Narrow)
            txt_BooksCode.SelectionStart = CaretPos
        End If

        Mssage.Text = ""
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1)

    End Sub
#End Region

    ''' <summary>
    ''' Sending Alt+Down opens the calendar drop-down as soon as the picker gets focus.
    ''' </summary>
    Private Sub dtp_HenkouYotei_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_HenkouYotei.GotFocus
        System.Windows.Forms.SendKeys.Send("%{DOWN}")
    End Sub

    ''' <summary>
    ''' Counts every reservation row for the student. COUNT(*) always returns one row; its string
    ''' value is converted to Integer on return. On error it shows a message box and returns 0, so 0
    ''' can also mean the count failed.
    ''' </summary>
    Private Function GetYoyakuCount(ByVal IN_STUDENT_NO As Double) As Integer
        Dim mySqlreader As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim ST As Integer

        ST = Environment.TickCount

        strSQL = "SELECT COUNT(*) "
        strSQL = strSQL & "FROM Ｔ＿予約 "
        strSQL = strSQL & "WHERE 生徒番号=@STUDENT_NO"

        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@STUDENT_NO", IN_STUDENT_NO)
            If Cn.State = ConnectionState.Closed Then

                Cn.ConnectionString = Me.m_Connection

                SQL.Connection = Cn
                Cn.Open()
            End If

            mySqlreader = SQL.ExecuteReader
            With mySqlreader
                If .HasRows Then
                    .Read()
                    Return mySqlreader(0).ToString
                Else
                    Return 0
                End If

            End With

        Catch exc As Exception
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(exc.ToString & " :frm21_Rental_GetYoyakuCount")
            Return 0
        Finally
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of lending rows dated today. The connection and error handling are the
    ''' same as in GetYoyakuCount, including 0 on failure.
    ''' </summary>
    Private Function GetRentalCntToday() As Integer
        Dim mySqlreader As SqlClient.SqlDataReader
        Dim strSQL As String
        Dim ST As Integer

        ST = Environment.TickCount

        strSQL = "SELECT COUNT(*) "
        strSQL = strSQL & "FROM Ｔ＿貸出 "
        strSQL = strSQL & "WHERE 貸出年月日=@RENTAL_DATE "

        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            ' Today's date is sent as a yyyy/MM/dd string, with no time part, to compare against
            ' 貸出年月日.
            SQL.Parameters.AddWithValue("@RENTAL_DATE", Format(Now, "yyyy/MM/dd"))
            If Cn.State = ConnectionState.Closed Then

                Cn.ConnectionString = Me.m_Connection

                SQL.Connection = Cn
                Cn.Open()
            End If

            mySqlreader = SQL.ExecuteReader
            With mySqlreader
                If .HasRows Then
                    .Read()
                    Return mySqlreader(0).ToString
                Else
                    Return 0
                End If

            End With

        Catch exc As Exception
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            MessageBox.Show(exc.ToString & " :frm21_Rental_GetRentalCntToday")
            Return 0
        Finally
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Moves dtNow forward one day and gives back both the yyyy/MM/dd string and, through CDate of
    ''' that string, dtNow at midnight: 15:30 on one day becomes 00:00 the next. Both arguments are
    ''' ByRef, so the caller's variables change.
    ''' </summary>
    Private Sub GetWeek(ByRef STR_DATES_RETURN As String, ByRef dtNow As DateTime)
        STR_DATES_RETURN = Format(DateAdd(DateInterval.Day, 1, dtNow), "yyyy/MM/dd")
        dtNow = CDate(STR_DATES_RETURN)
    End Sub

#Region "予約一人目２"

    ''' <summary>
    ''' Returns True when the earliest reservation for the book with this registration number
    ''' belongs to the user in Riyousya_Ck, compared as text. It opens its own connection. A book
    ''' with no reservation makes the read throw, which shows a message box and returns False.
    ''' </summary>
    Private Function YoyakuBook2(ByVal BookNo As Double)
        Dim myReader As SqlClient.SqlDataReader
        Dim mySQLCommand As New SqlClient.SqlCommand
        Dim SQLConnect As New SqlClient.SqlConnection

        Dim strSQL As String

        strSQL = "SELECT Ｔ＿予約.予約日, Ｔ＿予約.生徒番号  "
        strSQL = strSQL & "FROM Ｔ＿予約 LEFT JOIN Ｔ＿図書 ON Ｔ＿予約.ID = Ｔ＿図書.ID "
        strSQL = strSQL & "WHERE Ｔ＿図書.登録番号 = "
        strSQL = strSQL & "@BOOK_NO" & " "
        strSQL = strSQL & " ORDER BY Ｔ＿予約.予約日 ASC"

        Try
            SQLConnect.ConnectionString = Me.m_Connection
            mySQLCommand.Connection = SQLConnect
            mySQLCommand.CommandText = strSQL
            mySQLCommand.Parameters.AddWithValue("@BOOK_NO", BookNo)
            SQLConnect.Open()
            myReader = mySQLCommand.ExecuteReader

            myReader.Read()
            If Riyousya_Ck = CStr(myReader("生徒番号")) Then
                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            If Not myReader Is Nothing Then
                myReader.Close()
            End If
            If SQLConnect.State = ConnectionState.Open Then
                SQLConnect.Close()
            End If
            Dim ss As String = ex.ToString & " :CheckYoyakuFirstData"
            MessageBox.Show(ss)
            Return False

        Finally
            If Not myReader Is Nothing Then
                myReader.Close()
            End If
            If SQLConnect.State = ConnectionState.Open Then
                SQLConnect.Close()
            End If
        End Try

    End Function

#End Region

#Region "予約数"
    ''' <summary>
    ''' Holds one reservation's date, book ID and user number.
    ''' </summary>
    Public Structure Type_Yoyaku
        Dim Yoyaku_Date As DateTime
        Dim Yoyaku_ID As Double
        Dim Yoyaku_UserNo As Double
    End Structure
    ''' <summary>
    ''' Reads 予約順優先 from the first row of T＿基本情報 and returns it as an Integer. On error it shows the
    ''' message and returns the default value 0.
    ''' </summary>
    Private Function Yoyaku_z() As Integer
        Dim mySqlreader As SqlClient.SqlDataReader
        Dim mySQLCommand As New SqlClient.SqlCommand
        Dim SQLConnect As New SqlClient.SqlConnection
        Dim i As Integer
        Dim strSQL As String
        strSQL = "SELECT T＿基本情報.予約順優先 "
        strSQL = strSQL & "FROM T＿基本情報 "

        Try
            SQLConnect.ConnectionString = Me.m_Connection
            mySQLCommand.Connection = SQLConnect
            mySQLCommand.CommandText = strSQL

            SQLConnect.Open()
            mySqlreader = mySQLCommand.ExecuteReader
            mySqlreader.Read()
            i = CInt(mySqlreader("予約順優先")).ToString
            Return i

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not mySqlreader Is Nothing Then
                mySqlreader.Close()
            End If
            If Not SQLConnect Is Nothing Then
                SQLConnect.Close()
            End If
        End Try


    End Function

#End Region


End Class

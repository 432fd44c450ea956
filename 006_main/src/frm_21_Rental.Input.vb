' Handles keyboard and scanner input for the rental form and looks up the student and book records
' it shows. Enter moves focus forward, and for the book and combined code boxes it runs their
' validation handlers directly. Function keys go to per-key routines, and the patron and book
' boxes treat scanned codes such as F000000001 as those keys, queued through FunctionKey so they
' run after the current handler. The query functions share the form's Cn connection and SQL
' command, open Cn themselves, close it in Finally and append exceptions to SPJr_ERR.txt under the
' startup path. GetStudentInfo and GetBookInfo leave what they read in form fields such as the
' m_strBefore* values, and FormInfoClear resets the display and the rental table bound to
' dgHistory.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    Private Sub frm_21_Rental_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Chr(13) is the Enter key; every other character passes through untouched.
        If e.KeyChar = Chr(13) Then

            ' In class-loan mode an Enter on the empty book box is left unhandled and the handler
            ' exits, so focus stays on the book box.
            If (Me.ActiveControl.Name = "txt_BooksCode" And txt_BooksCode.Text = "") And txt_Simei.Text = "*クラス貸出*" Then
                e.Handled = False
                Exit Sub
            End If
            ' Full-width input from an IME is narrowed before focus moves on, so "１２３" becomes
            ' "123" by the time the book Validating handler parses it.
            If IsHalf(txt_BooksCode.Text) = False Then
                txt_BooksCode.Text = StrConv(txt_BooksCode.Text, VbStrConv.Narrow)
            End If

            ' Moves forward through tab stops, including nested controls, wrapping past the last
            ' one; Handled then keeps the Enter from reaching the control itself.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True

            ' After the move, if focus sits on the book box while the patron box is out of the tab
            ' order, no Validating event fires for this Enter. The book handlers are therefore run
            ' here directly; Validating gets its own CancelEventArgs, whose Cancel nothing reads.
            If Me.ActiveControl.Name = "txt_BooksCode" And txt_GuestCode.TabStop = False Then
                txt_BooksCode_Validating(txt_BooksCode, New System.ComponentModel.CancelEventArgs)
                txt_BooksCode_Validated(txt_BooksCode, Nothing)
            End If
            ' The combined code box is validated the same direct way whenever Enter lands on it,
            ' with no event data passed to either handler.
            If Me.ActiveControl.Name = "txt_AllCode" Then
                txt_AllCode_Validating(txt_AllCode, Nothing)
                txt_AllCode_Validated(txt_AllCode, Nothing)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Dispatches function keys; it also receives the keys that FunctionKey posts for scanned F
    ''' codes, with the form as sender.
    ''' </summary>
    Private Sub frm_21_Rental_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1 : keyDownF1()
            Case Keys.F2 : keyDownF2()
            Case Keys.F3 : keyDownF3()
            Case Keys.F4 : keyDownF4()
            Case Keys.F5 : keyDownF5()
            Case Keys.F6 : keyDownF6()
            Case Keys.F7
                '予約日または返却日を編集している場合
                If dtp_HenkouYotei.Visible = True Then
                    dtp_HenkouYotei.Focus()
                    SendKeys.Send("{ESC}")
                    dtp_HenkouYotei.Visible = False
                End If
                If dtp_Now.Visible = True Then
                    dtp_Now.Focus()
                    SendKeys.Send("{ESC}")
                    dtp_Now.Visible = False
                End If

                FormInfoClear(True)

                ' Focus goes to the combined code box when Group_Code is shown. When it is not,
                ' focus moves only if txt_AllCode is hidden too. In return mode ("本をかえす" or "返却")
                ' it goes to the book box, otherwise to the patron box. With Group_Code hidden and
                ' txt_AllCode visible, focus stays where it was.
                If Group_Code.Visible = True Then
                    txt_AllCode.Focus()
                ElseIf txt_AllCode.Visible = False Then
                    txt_GuestCode.Enabled = True
                    txt_GuestCode.ReadOnly = False
                    If lbl_Proc.Text = "本をかえす" Or lbl_Proc.Text = "返却" Then
                        txt_BooksCode.Focus()
                    Else
                        txt_GuestCode.Focus()
                    End If
                End If
                ' Restores the library message and colour state 1 after the reset.
                Mssage.Text = T_LibraryMessage
                Chenge_Color(1)

            ' F8 is accepted but ignored, and keys not listed here, F9 for example, fall through
            ' with no action.
            Case Keys.F8 '何もしない
            Case Keys.F10 : keyDownF10()

        End Select
    End Sub

    ''' <summary>
    ''' Lets through digits, backspace (Chr(8)) and letters A to Z in either case, since the test
    ''' upper-cases the character first. So "f" passes, while "-" or a space is swallowed. The
    ''' message text is cleared on every keypress, rejected ones included.
    ''' </summary>
    Private Sub txt_GuestCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_GuestCode.KeyPress
        If e.KeyChar < Chr(48) Or Chr(57) < e.KeyChar Then
            If e.KeyChar <> Chr(8) Then
                If (Char.ToUpper(e.KeyChar) < "A"c OrElse Char.ToUpper(e.KeyChar) > "Z"c) Then
                    'ｱﾙﾌｧﾍﾞｯﾄ大文字の証明はAscw(大文字の英文字)の結果が65～90
                    e.Handled = True
                End If
            End If
        End If
        Mssage.Text = ("")
    End Sub

    ''' <summary>
    ''' バーコードのファンクションキーを、この処理が終わってからフォームの KeyDown へ送る。
    ''' (SendKeys は Mono ではアクティブなウィンドウにしか送らず、ウィンドウマネージャーのない X では届かないため)
    ''' </summary>
    Private Sub FunctionKey(ByVal key As Keys)
        ' BeginInvoke posts the call to the form's message queue instead of calling KeyDown now,
        ' so the key is handled only after the current event handler has returned.
        BeginInvoke(New KeyEventHandler(AddressOf frm_21_Rental_KeyDown), Me, New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Clears the book display before deciding anything. An empty box empties and rebinds the
    ''' rental table and lets focus leave. A zero value is blanked and cancelled, so focus stays. A
    ''' recognised scanner code is turned into its function key.
    ''' </summary>
    Private Sub txt_GuestCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_GuestCode.Validating


        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        Label1.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""

        If txt_GuestCode.Text = "" Then
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental
            Exit Sub
        End If

        ' Any all-zero number such as "0000" counts as zero; non-numeric text skips this check.
        If IsNumeric(txt_GuestCode.Text.Trim) = True Then
            If CDbl(txt_GuestCode.Text.Trim) = 0 Then
                txt_GuestCode.Text = ""
                m_tblRental.Rows.Clear()
                dgHistory.DataSource = m_tblRental
                e.Cancel = True

                Exit Sub
            End If
        End If
        ' Substring is safe here because empty text has already returned. Text starting with "F"
        ' that matches no case below, F000000009 for example, falls through and validation
        ' succeeds.
        If txt_GuestCode.Text.Substring(0, 1) = "F" Then
            Select Case txt_GuestCode.Text
                Case "F000000001"
                    ' Only the F1 and F2 codes clear the whole form before the key is posted; the
                    ' other codes clear just the box and the rental table.
                    FormInfoClear(True)
                    ' FunctionKey does not wait. The key reaches KeyDown after this handler
                    ' returns, when the text has already been cleared.
                    FunctionKey(Keys.F1)

                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000002"
                    FormInfoClear(True)
                    FunctionKey(Keys.F2)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000003"
                    FunctionKey(Keys.F3)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000004"
                    FunctionKey(Keys.F4)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000005"
                    FunctionKey(Keys.F5)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000006"
                    FunctionKey(Keys.F6)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000007"
                    FunctionKey(Keys.F7)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000008"
                    FunctionKey(Keys.F8)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    txt_GuestCode.Focus()
                    Exit Sub
                ' Unlike the other codes, the F10 code does not put focus back on the patron box.
                Case "F000000010"
                    FunctionKey(Keys.F10)
                    txt_GuestCode.Text = ""
                    m_tblRental.Rows.Clear()
                    dgHistory.DataSource = m_tblRental
                    Exit Sub
            End Select

        End If

    End Sub
    ''' <summary>
    ''' Returns True for student number 0 without querying, showing the class-loan marker, or
    ''' asterisks when Information_Protect is set. Otherwise it reads one Ｔ＿生徒 row and returns False
    ''' when none exists. On success it fills the name and class labels, sets m_strGuestType, calls
    ''' Henkyakubi with it and saves the shown values into the m_strBefore* fields.
    ''' </summary>
    Private Function GetStudentInfo(ByVal IN_STUDENT_NO As Double) As Boolean

        Dim Reader As SqlDataReader
        Dim strSQL As String
        Dim tmict As Integer

        tmict = Environment.TickCount

        If IN_STUDENT_NO = 0 Then
            If m_gBaseInfo.Information_Protect = True Then
                txt_Simei.Text = "************"
            Else
                txt_Simei.Text = "*クラス貸出*"
            End If

            Return True
        End If

        strSQL = "SELECT 学科, 学年, クラス, 出席番号, 生徒氏名, 利用者, ふりがな "
        ' The number is concatenated into the SQL text, so 12345 gives "WHERE 生徒番号=12345".
        strSQL &= "FROM Ｔ＿生徒 WHERE 生徒番号=" & IN_STUDENT_NO

        Try
            SQL.CommandText = strSQL

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn
                    Cn.Open()
                Else
                    SQL.Connection = Cn
                End If
            End If

            tmict = Environment.TickCount
            Reader = SQL.ExecuteReader

            ' Returning here still runs Finally, which closes the reader and Cn.
            If Reader.HasRows = False Then
                Return False
            Else
                Reader.Read()
            End If

            tmict = Environment.TickCount
            If m_gBaseInfo.Information_Protect = True Then
                txt_Simei.Text = "************"
            Else
                Dim wkName As String = ""
                If m_School_Mode = 0 Then
                    ' In school mode 0 the reading is preferred when present. It is widened first
                    ' so half-width katakana such as "ﾔﾏﾀﾞ" becomes "ヤマダ", and only then is it
                    ' turned into hiragana, "やまだ". An empty reading falls back to the full name.
                    If Reader("ふりがな").ToString.Length = 0 Then
                        wkName = CStr(Reader("生徒氏名")).ToString
                    Else
                        wkName = StrConv(Reader("ふりがな").ToString, VbStrConv.Wide)
                        wkName = StrConv(wkName, VbStrConv.Hiragana)
                    End If
                Else
                    wkName = Reader("生徒氏名").ToString
                End If

                tmict = Environment.TickCount
                txt_Simei.Text = wkName
                tmict = Environment.TickCount
            End If

            lbl_Gakka.Text = Reader("学科").ToString
            lbl_Gakunen.Text = Reader("学年").ToString
            lbl_Class.Text = Reader("クラス").ToString
            ' A patron type of "0" is stored as "1"; any other value is kept as read. Henkyakubi
            ' then receives the stored type.
            If Reader("利用者") = "0" Then
                m_strGuestType = "1"
            Else
                m_strGuestType = Reader("利用者")
            End If

            tmict = Environment.TickCount
            Henkyakubi(m_strGuestType)
            tmict = Environment.TickCount

            ' These snapshots keep the last student shown, for code elsewhere in the form that
            ' reads the m_strBefore* fields.
            m_strBeforeGakka = lbl_Gakka.Text
            m_strBeforeGakunen = lbl_Gakunen.Text
            m_strBeforeClass = lbl_Class.Text
            m_strBeforeSimei = txt_Simei.Text

            Return True
        Catch ex As Exception
            ' The log entry holds the exception, the student number and the server and database of
            ' Cn. Finally runs after this Catch as well, so the close steps are repeated there.
            Dim SR As System.IO.StreamWriter
            Dim message As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString() & vbCrLf
            message += "GetStudentInfo：IN_STUDENT_NO=" & IN_STUDENT_NO & " opCnn=" & Cn.DataSource & ";" & Cn.Database

            SR = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(message)
            SR.Close()
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If


            Return False
        Finally
            '後片付
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Sets the class-loan label and returns True only for number 0; any other number reaches End
    ''' Function and returns the default False.
    ''' </summary>
    Private Function ClassKasidasi(ByVal IN_STUDENT_NO As Double) As Boolean
        If IN_STUDENT_NO = 0 Then
            Label1.Text = "*クラス貸出*"
            Return True
        End If

    End Function

    Private Sub btn_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Search.Click
        ' The search dialog is told this form's name and shown modally. Afterwards focus returns
        ' to the combined code box when Group_Code is visible, otherwise to the book box.
        Dim fUserSearch As New main.frm_Etc_UserSearch

        'ユーザー検索 OPEN
        fUserSearch.OwnerFormName = Me.Name

        fUserSearch.ShowDialog()

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            txt_BooksCode.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Follows the same empty, zero and scanner-code rules as the patron box. The differences are
    ''' where focus ends up: F1 returns to the patron box and F4, F6 and F10 leave focus alone. The
    ''' F10 code also clears the whole form first.
    ''' </summary>
    Private Sub txt_BooksCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_BooksCode.Validating

        If txt_BooksCode.Text = "" Then
            Exit Sub
        End If

        If IsNumeric(txt_BooksCode.Text.Trim) = True Then
            If CDbl(txt_BooksCode.Text.Trim) = 0 Then
                txt_BooksCode.Text = ""
                e.Cancel = True
                Exit Sub
            End If
        End If

        If txt_BooksCode.Text.Substring(0, 1) = "F" Then
            Select Case txt_BooksCode.Text
                Case "F000000001"
                    FormInfoClear(True)
                    FunctionKey(Keys.F1)
                    txt_BooksCode.Text = ""
                    txt_GuestCode.Focus()
                    Exit Sub
                Case "F000000002"
                    FormInfoClear(True)
                    FunctionKey(Keys.F2)
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000003"
                    FunctionKey(Keys.F3)
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000004"
                    FunctionKey(Keys.F4)
                    txt_BooksCode.Text = ""
                    Exit Sub
                Case "F000000005"
                    FunctionKey(Keys.F5)
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000006"
                    FunctionKey(Keys.F6)
                    txt_BooksCode.Text = ""
                    Exit Sub
                Case "F000000007"
                    FunctionKey(Keys.F7)
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000008"
                    FunctionKey(Keys.F8)
                    txt_BooksCode.Text = ""
                    txt_BooksCode.Focus()
                    Exit Sub
                Case "F000000010"
                    FormInfoClear(True)
                    FunctionKey(Keys.F10)
                    txt_BooksCode.Text = ""
                    Exit Sub
            End Select

        End If
    End Sub
    ''' <summary>
    ''' Reads one book by registration number, joining Ｔ＿図書 to Ｔ＿図書詳細 on ID. No match shows message
    ''' 17 in colour 2 and returns False. A blocked book shows message 20, clears the book entry and
    ''' returns True. Otherwise it fills the title and call-number labels and sets
    ''' m_strBeforeBookNo, Jyoseki, cFumei, Id and S_baitai for the rest of the form.
    ''' </summary>
    Private Function GetBookInfo(ByVal IN_BOOK_NO As Double) As Boolean
        Dim ReaderBook As SqlDataReader

        Dim tmict As Integer
        tmict = Environment.TickCount
        Dim tCsr As Integer = Environment.TickCount


        Dim srtBookInfoMassage As String


        Dim strSQL As String
        strSQL = "SELECT Ｔ＿図書詳細.書名, "
        strSQL &= "Ｔ＿図書.請求番号"
        strSQL &= ",Ｔ＿図書.ID"
        strSQL &= ",Ｔ＿図書.帯出禁止フラグ"
        strSQL &= ",Ｔ＿図書.除籍フラグ"
        strSQL &= ",Ｔ＿図書.不明図書フラグ"
        strSQL &= ",Ｔ＿図書.媒体種別 "
        strSQL &= "FROM Ｔ＿図書 "
        strSQL &= "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQL &= "WHERE Ｔ＿図書.登録番号 = " & IN_BOOK_NO

        Try

            SQL.CommandText = strSQL

            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If

            ReaderBook = SQL.ExecuteReader

            If ReaderBook.HasRows = False Then
                srtBookInfoMassage = m_LOCAL_MSG(17)

                Mssage.Text = srtBookInfoMassage
                Chenge_Color(2)
                Return False
            End If

            ReaderBook.Read()

            '帯出禁止図書チェック
            If m_gBaseInfo.NotToBeTakenOutFlag AndAlso ReaderBook("帯出禁止フラグ") = True Then
                Dim wkFlag As Boolean = False
                If m_strGuestType = 2 Then
                    wkFlag = True
                Else
                    If CDbl(txt_GuestCode.Text) = 0 Then
                        wkFlag = True
                    End If
                End If
                If wkFlag = False Then
                    With Me
                        Mssage.Text = m_LOCAL_MSG(20)
                        Label1.Text = ""
                        lbl_siryoumei.Text = ""
                        lbl_action.Text = ""
                        Chenge_Color(2)

                        ' In grouped mode the combined, book and patron boxes are all emptied and
                        ' focus goes to the combined box; otherwise only the book box is reset and
                        ' refocused.
                        If Group_Code.Visible = True Then
                            txt_AllCode.Text = ""
                            txt_BooksCode.Text = ""
                            txt_AllCode.Focus()
                            txt_GuestCode.Text = ""
                        Else
                            txt_BooksCode.Text = ""
                            txt_BooksCode.Focus()
                        End If
                    End With
                    Return True
                End If
            End If

            '図書名称
            If m_gBaseInfo.Information_Protect = True Then
                lbl_BookName.Text = "***************"
            Else
                lbl_BookName.Text = CStr(ReaderBook("書名")).ToString
            End If

            lbl_siryoumei.Text = lbl_BookName.Text

            '請求番号・行番号
            If ReaderBook("請求番号") Is DBNull.Value Then
                lbl_Seikyu.Text = ""
                m_strBeforeSeikyu = ""
            Else
                lbl_Seikyu.Text = CStr(ReaderBook("請求番号")).ToString
                m_strBeforeSeikyu = ReaderBook("請求番号")
            End If
            ' FormInfoClear tests m_strBeforeBookNo against Nothing to decide whether to keep the
            ' book labels, so setting it here marks a book as shown.
            m_strBeforeBookNo = IN_BOOK_NO
            m_strBeforeBookName = ReaderBook("書名")
            Jyoseki = ReaderBook("除籍フラグ")
            cFumei = ReaderBook("不明図書フラグ")

            Id = ReaderBook("ID")
            If ReaderBook("媒体種別") Is DBNull.Value Then
                S_baitai = ""
            Else
                S_baitai = ReaderBook("媒体種別")
            End If

        Catch ex As Exception
            Dim SR As System.IO.StreamWriter
            Dim message As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString() & " :GetBookInfo"

            SR = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(message)
            SR.Close()

            If ReaderBook IsNot Nothing Then
                ReaderBook.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return False
        Finally
            '後片付
            If Cn.State <> ConnectionState.Closed Then Cn.Close()
            ' Finally runs on every exit from the Try, including the no-match and blocked returns.
            ' Each time the patron box is non-empty it refreshes YOYAKU_CNT using whatever Id
            ' holds at that moment.
            If txt_GuestCode.Text <> "" Then
                tCsr = Environment.TickCount
                YOYAKU_CNT = m_clsResql.getYayakuDataCount2(Id, txt_GuestCode.Text, m_Connection, Nothing)
            End If
            tCsr = Environment.TickCount
            tmict = Environment.TickCount
        End Try

        ' Reached only when the Try ran to its end, so True means the book fields were filled.
        If Not Cn Is Nothing Then Cn.Close()

        Return True

    End Function

    ''' <summary>
    ''' Returns the loanable count for a book ID from Ｑ＿貸出可能冊数, or 0 when no row exists or any error
    ''' occurs. Cn is opened here without a state check, so it must be closed on entry; Finally
    ''' closes it again.
    ''' </summary>
    Private Function GetRentalOK_Count(ByVal IN_BOOK_ID As Double) As Long
        Dim Reader As SqlDataReader
        Dim strSQL As String
        Dim tmict As Integer

        tmict = Environment.TickCount
        strSQL = "SELECT 貸出可能冊数 "
        strSQL &= "FROM Ｑ＿貸出可能冊数 "
        strSQL &= "WHERE ID=" & IN_BOOK_ID

        Try

            SQL.CommandText = strSQL

            Cn.Open()

            Reader = SQL.ExecuteReader

            If Reader.HasRows = False Then
                Return 0
            End If


            Reader.Read()

            Return CLng(Reader("貸出可能冊数"))

        Catch ex As Exception

            Dim SR As System.IO.StreamWriter
            Dim message As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString() & " :GetRentalOK_Count"

            SR = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(message)
            SR.Close()

            Return 0
        Finally
            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Always empties the book box and resets the message colour. With DEL_DATATABLE True it also
    ''' clears the patron fields, the personal totals and the rental table. The book labels are
    ''' cleared when the message is non-empty and differs from message 18; otherwise they are
    ''' cleared only if no book has been shown.
    ''' </summary>
    Private Sub FormInfoClear(Optional ByVal DEL_DATATABLE As Boolean = True)

        Mssage.BackColor = Color.LightYellow
        '----表示のクリア
        If DEL_DATATABLE = True Then
            txt_AllCode.Text = ""
            txt_GuestCode.Text = ""
            lbl_Gakka.Text = ""
            lbl_Gakunen.Text = ""
            lbl_Class.Text = ""
            txt_Simei.Text = ""
            Label1.Text = ""
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
            m_tblRental.Rows.Clear()

            dgHistory.DataSource = m_tblRental
            txt_KojinMihenkyaku.Text = ""
            txt_KojinKasidasi.Text = ""
            txt_KojinYoyaku.Text = ""
            txt_KojinEntai.Text = ""

        End If


        txt_BooksCode.Text = ""

        ' Example: after message 20 the labels are cleared, while with message 18 or an empty
        ' message a previously shown book stays on screen.
        If Mssage.Text <> m_LOCAL_MSG(18) And Mssage.Text.Length <> 0 Then
            lbl_BookName.Text = ""
            lbl_Seikyu.Text = ""
            Label1.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        Else
            If m_strBeforeBookNo Is Nothing Then
                lbl_BookName.Text = ""
                lbl_Seikyu.Text = ""
                Label1.Text = ""
                Label2.Text = "さんが"
                lbl_siryoumei.Text = ""
                lbl_action.Text = ""
            End If
        End If
        ' Display mode 2 empties the rental table whatever DEL_DATATABLE says, then returns before
        ' the normal rebind.
        If m_gBaseInfo.RentalResultsIndication = 2 Then '貸出結果表示を表示しない
            m_tblRental.Rows.Clear()
            dgHistory.DataSource = m_tblRental
            dgHistory.CaptionText = ""
            Exit Sub
        End If
        If DEL_DATATABLE = True Then
            m_tblRental.Rows.Clear()
        End If
        dgHistory.DataSource = m_tblRental
        dgHistory.CaptionText = ""
    End Sub

    ''' <summary>
    ''' Today's loan count comes from m_clsResql, which receives the connection string and no open
    ''' connection.
    ''' </summary>
    Private Function getRentalDataCount_Today() As Integer
        '本日の貸し出し冊数を取得する
        Return m_clsResql.getRentalDataCount_Today(m_Connection, Nothing)

    End Function

    ''' <summary>
    ''' Counts loans marked returned (貸出中フラグ=0) whose return date equals today formatted as
    ''' yyyy/MM/dd text. On error it logs, shows the exception in a message box and returns 0.
    ''' </summary>
    Private Function getReturnDataCount(Optional ByVal opCnn As SqlConnection = Nothing) As Integer

        '本日返却冊数を取得する

        Dim Reader As SqlDataReader
        Dim strSQL As String

        strSQL = "SELECT COUNT(*) AS 本日返却冊数  "
        strSQL &= "FROM Ｔ＿貸出 "
        strSQL &= "WHERE 貸出中フラグ=0 "
        strSQL &= "AND 返却年月日='" & VB.Format(Now, "yyyy/MM/dd") & "'"

        Try
            ' The shared SQL field is replaced by a new command from Cn, so methods that use SQL
            ' after this one run on that new command.
            SQL = Cn.CreateCommand

            SQL.CommandText = strSQL

            If Cn Is Nothing Then
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn

                    Cn.Open()

                End If
            Else
                If Cn.State = ConnectionState.Closed Then
                    Cn.ConnectionString = m_Connection
                    SQL.Connection = Cn

                    Cn.Open()

                Else
                    SQL.Connection = Cn

                End If
            End If

            Reader = SQL.ExecuteReader
            Reader.Read()

            Return CInt(Reader("本日返却冊数"))
        Catch ex As Exception

            Dim SR As System.IO.StreamWriter
            Dim message As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString() & " :getReturnDataCount"

            SR = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(message)
            SR.Close()

            If Reader IsNot Nothing Then
                Reader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            MessageBox.Show(ex.ToString & " :getReturnDataCount")

            Return 0
        Finally

            If Reader IsNot Nothing Then
                Reader.Close()
            End If

            If Cn.State <> ConnectionState.Closed Then
                Cn.Close()
            End If
        End Try
    End Function


    ''' <summary>
    ''' Clears the on-screen message, then reads every Ｔ＿メッセージ row with ID 2 in 生徒番号 order and joins
    ''' the non-null texts. It returns an empty string when there are no rows or an error occurs.
    ''' </summary>
    Public Function GetLibraryMessage() As String
        Dim Reader As SqlDataReader
        Dim strMessage As String = ""
        Dim strSQL As String

        Mssage.Text = ""

        strSQL = "SELECT メッセージ "
        strSQL &= "FROM Ｔ＿メッセージ "
        strSQL &= "WHERE ID=2 "
        strSQL &= "ORDER BY 生徒番号 ASC "

        Try
            ' The connection string is reassigned and Cn opened unconditionally, so Cn must be
            ' closed when this is called.
            Cn.ConnectionString = m_Connection

            SQL.Connection = Cn
            SQL.CommandText = strSQL

            Cn.Open()
            Reader = SQL.ExecuteReader

            If Reader.HasRows = False Then
                Return ""
            End If

            While Reader.Read()
                ' The separator added between rows is the empty string, so rows "abc" and "def"
                ' come back as "abcdef".
                If strMessage.Trim.Length <> 0 Then
                    strMessage &= ""
                End If
                If Reader("メッセージ") Is DBNull.Value Then

                Else
                    strMessage &= CStr(Reader("メッセージ")).ToString
                End If

            End While

            Return strMessage

        Catch ex As Exception
            Dim SR As System.IO.StreamWriter
            Dim message As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString() & " :GetLibraryMessage"

            SR = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(message)
            SR.Close()
            If Reader IsNot Nothing Then
                Reader.Close()
            End If

            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If

            Return ""
        Finally
            If Reader IsNot Nothing Then
                Reader.Close()
            End If
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try

    End Function


End Class

' Handles events of the book search form: Enter-key focus movement between the condition combo
' boxes and their inputs, cleanup of the third condition's text for the field chosen, clearing and
' rerunning the search, and small SQL Server lookups about one book. After Set_SQL runs, the click
' handlers read tblSearch and rebuild the grid caption from the grid's current row, which they
' also store in lastRow. Kasidasi_Count and Count take their book from the grid's current row
' through ID_Syousai, so tblSearch must hold rows and a row must be current before they are
' called. Local_Msg_Set fills LOCAL_MSG and two labels, and the array must be allocated before it
' runs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports System.Xml.Serialization
Imports System.Windows
Imports VBReport7.Viewer.D4
Imports VBReport7.Xls.Report.D4
Imports VBReport7.Document.D4
Imports System.Drawing.Printing
Imports System.ServiceProcess

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Search-condition controls: the cob_start combos and txt_Date masked boxes are cleared and
    ''' hidden by but_Clear_Click, and the cob_start combos are also targets of the Enter-key chain
    ''' below.
    ''' </summary>
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents cob_start1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txt_Date5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Naiyou As System.Windows.Forms.TextBox
    Friend WithEvents txt_Tyosyamei As System.Windows.Forms.TextBox
    Friend WithEvents txt_Syomei As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Row index last selected in Grid_Search after a search; the caption reads column 0 of
    ''' tblSearch at this index.
    ''' </summary>
    Private lastRow As Integer
    ''' <summary>
    ''' Message table filled by Local_Msg_Set at indexes 0 to 13; it has no size here, so it must be
    ''' allocated before that method writes to it.
    ''' </summary>
    Private LOCAL_MSG() As String

    ''' <summary>
    ''' Runs after txt_start3 is validated and cleans its text according to the field name shown in
    ''' cob_item3. Depending on the field, it narrows full-width text, checks the value as a number
    ''' or date and shows an error message with focus returned to the box, then caps the Shift_JIS
    ''' byte length. The cap still runs after a failed check, and a field name not listed leaves the
    ''' text untouched.
    ''' </summary>
    Private Sub txt_start3_Validated(sender As Object, e As EventArgs)
        Select Case cob_item3.Text
            Case "登録番号"
                ' IsHalf is False when any character takes two Shift_JIS bytes, e.g. "１２３", which
                ' Narrow turns into "123". It is also False for an empty string, where the
                ' conversion changes nothing.
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Text of 10 bytes or more is rebuilt from its first 10 bytes and the caret moved
                ' to the end; e.g. "12345678901" (11 bytes) becomes "1234567890".
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Date fields use the same steps as the registration number, except that the check is
            ' IsDate. The 10-byte cap matches a yyyy/mm/dd form, which is 10 characters.
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsDate(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Title and author fields get no width conversion or format check. Text over 254 bytes
            ' is passed to MC.Str.CutByBytes with a limit of 255.
            Case "書名", "副書名", "叢書名", "著者名"
                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = MC.Str.CutByBytes(objSJISEncoding, txt_start3.Text, 255)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' The IME mode is set here, on validation, so it only affects the next typing in
                ' this box.
                txt_start3.ImeMode = ImeMode.Katakana
                If IsHalf(txt_start3.Text) = False Then
                    ' Katakana conversion comes before Narrow, so hiragana such as "しょめい" becomes
                    ' "ショメイ" and then half-width "ｼｮﾒｲ". Each of those characters is one Shift_JIS
                    ' byte.
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Katakana)
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' For the year field, narrowing and the numeric check run only on non-empty text. The
            ' cap keeps 4 bytes, e.g. "12345" becomes "1234".
            Case "出版年"
                If Len(txt_start3.Text) > 0 Then
                    If IsHalf(txt_start3.Text) = False Then
                        txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                    End If
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 3 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 4))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' The page field is checked as numeric without narrowing first, and is capped at 50
            ' bytes.
            Case "頁数"
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "大きさ"

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Price and amount fields are narrowed, checked as numeric and capped at 7 bytes, e.g.
            ' "12345678" becomes "1234567".
            Case "本体価格", "受入金額"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' ISBN text is only capped, at 15 bytes, with no conversion or format check.
            Case "ISBN"

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 14 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 15))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' MARC_NO is narrowed and capped at 255 bytes, with no numeric check.
            Case "MARC_NO"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' Content and subject text over 499 bytes goes to MC.Str.CutByBytes with 499 as the
            ' limit, unlike the 255 passed for titles.
            Case "内容", "件名"
                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 499 Then
                    txt_start3.Text = MC.Str.CutByBytes(objSJISEncoding, txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "備考", "付記"
                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Withdrawal number: narrowed, checked as numeric, capped at 8 bytes.
            Case "除籍番号"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 7 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 8))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            ' These free-text fields get only the 255-byte cap.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Same steps as the price fields: narrowed, numeric check, 7-byte cap.
            Case "未点検回数"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not IsNumeric(txt_start3.Text) Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
                If objSJISEncoding.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(objSJISEncoding.GetChars(objSJISEncoding.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Tests each character one at a time and stops at the first that encodes to 2 Shift_JIS bytes.
    ''' An empty string exits before any assignment, so the result is the Boolean default, False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim I As Long
        Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then Exit Function
        For I = 1 To Len(Value)
            If objSJISEncoding.GetByteCount(Mid(Value, I, 1)) = 2 Then
                IsHalf = False
                Exit Function
            End If
        Next I
        IsHalf = True
    End Function
    ''' <summary>
    ''' Mirror of IsHalf: False at the first 1-byte character, True only when every character is 2
    ''' bytes, and False for an empty string.
    ''' </summary>
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim I As Long
        Dim objSJISEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then Exit Function
        For I = 1 To Len(Value)
            If objSJISEncoding.GetByteCount(Mid(Value, I, 1)) = 1 Then
                IsFull = False
                Exit Function
            End If
        Next I
        IsFull = True
    End Function

    ''' <summary>
    ''' Only reruns Set_SQL; no return value is assigned.
    ''' </summary>
    Private Function Narabikae()
        Call Set_SQL()

    End Function

    ''' <summary>
    ''' Enter moves focus to the next control in tab order (forward, tab stops only, nested controls
    ''' included, wrapping at the end). Handled stops the Enter key from reaching the control.
    ''' </summary>
    Private Sub frm_14_Search_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs)
        If e.KeyChar = Chr(13) Then
            SelectNextControl(ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Resets every condition control, hides the value inputs, reruns Set_SQL with the emptied
    ''' conditions, then selects the first row and rebuilds the caption.
    ''' </summary>
    Private Sub but_Clear_Click(sender As Object, e As EventArgs)
        Cursor = Cursors.WaitCursor
        tblSearch.Clear()   '検索結果の消去
        txt_Syomei.Text = ""
        txt_Tyosyamei.Text = ""
        txt_Naiyou.Text = ""
        txt_start1.Text = ""
        ' txt_start2 is set to a single space rather than an empty string.
        txt_start2.Text = " "
        txt_start3.Text = ""
        cob_start1.Text = ""
        cob_start2.Text = ""
        cob_start3.Text = ""
        cob_item1.Text = ""
        cob_item2.Text = ""
        cob_item3.Text = ""
        txt_Date1.Text = ""
        txt_Date3.Text = ""
        txt_Date5.Text = ""
        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False
        txt_Date1.Visible = False
        txt_Date3.Visible = False
        txt_Date5.Visible = False
        Set_SQL()
        ' With no rows the caption says none, and lastRow keeps its previous value.
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　[なし]"
        Else
            ' Row 0 is selected first so CurrentCell points at it. The caption then shows position
            ' and total with thousands separators, e.g. row 1 of 1234 gives "[ 1 / 1,234 ]",
            ' followed by column 0 of that row.
            Grid_Search.Select(0)
            Dim myDataGridCell As DataGridCell = Grid_Search.CurrentCell
            Dim index As Integer = myDataGridCell.RowNumber
            Grid_Search.Select(index)
            lastRow = index
            Grid_Search.CaptionText = "本のかず　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(lastRow).Item(0))
        End If

        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Enter in an item combo moves to whichever value input is visible, text box first. If neither
    ''' is visible, the key is left unhandled.
    ''' </summary>
    Private Sub cob_item1_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            If txt_start1.Visible = True Then
                txt_start1.Focus()
                e.Handled = True
            ElseIf cob_start1.Visible = True Then
                cob_start1.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cob_item2_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            If txt_start2.Visible = True Then
                txt_start2.Focus()
                e.Handled = True
            ElseIf cob_start2.Visible = True Then
                cob_start2.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub cob_item3_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            If txt_start3.Visible = True Then
                txt_start3.Focus()
                e.Handled = True
            ElseIf cob_start3.Visible = True Then
                cob_start3.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Enter chain runs cob_start1 to cob_item2, cob_start2 to cob_item3, and cob_start3 back
    ''' to cob_item1, so the three conditions form a loop.
    ''' </summary>
    Private Sub cob_start1_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            cob_item2.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cob_start2_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            cob_item3.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cob_start3_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Return Then
            cob_item1.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the detail table has a row with this ID and the flag column equal to 1.
    ''' The ID is placed into the SQL text as a number.
    ''' </summary>
    Private Function Kintai(ByVal IN_BOOK_ID As Double) As Boolean
        Dim objCn As New SqlClient.SqlConnection
        Dim objCm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        'ﾚｺｰﾄﾞｾｯﾄ代入
        strSQL = "SELECT ID, "
        strSQL = strSQL & "帯出禁止フラグ "
        strSQL = strSQL & "FROM Ｔ＿図書詳細 "
        strSQL = strSQL & "WHERE 帯出禁止フラグ = 1 AND "
        strSQL = strSQL & "ID = " & IN_BOOK_ID

        Try
            objCn.ConnectionString = Connection
            objCm.Connection = objCn
            objCm.CommandText = strSQL

            objCn.Open()                                            '接続

            dr = objCm.ExecuteReader
            If dr.HasRows = True Then
                Kintai = True
            Else
                dr.Read()
                Kintai = False
            End If

        Catch ex As Exception
            ' On error the reader and connection are closed and the exception rethrown; Finally
            ' then runs the same closes again.
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
            Throw
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Looks up the book ID for a registration number, counting only rows with both flag columns at
    ''' 0. It returns 0 when no such row exists, otherwise the ID of the first row read.
    ''' </summary>
    Private Function ID_Syousai(ByVal BookCode As Integer) As Integer
        Dim objCn As New SqlClient.SqlConnection
        Dim objCm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        'ﾚｺｰﾄﾞｾｯﾄ代入
        strSQL = "SELECT  Ｔ＿図書.登録番号, Ｔ＿図書.ID "
        strSQL = strSQL & "FROM Ｔ＿図書 "
        strSQL = strSQL & "WHERE Ｔ＿図書.登録番号=" & BookCode & " "
        strSQL = strSQL & "AND Ｔ＿図書.除籍フラグ= 0 "
        strSQL = strSQL & "AND Ｔ＿図書.不明図書フラグ= 0"

        Try
            objCn.ConnectionString = Connection
            objCm.Connection = objCn
            objCm.CommandText = strSQL

            objCn.Open()                                            '接続

            dr = objCm.ExecuteReader
            If dr.HasRows = False Then
                Return 0
            Else
                dr.Read()
                ' Returning from inside Try still runs Finally, so the reader and connection are
                ' closed after the value is read.
                Return dr("ID")
            End If

        Catch ex As Exception
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
            Throw
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
        End Try

    End Function

    ''' <summary>
    ''' Counts loan rows with the loan flag at 1 whose book has the ID found by ID_Syousai for
    ''' column 0 of the grid's current row. ID_Syousai opens and closes its own connection while
    ''' this SQL text is being built.
    ''' </summary>
    Private Function Kasidasi_Count(ByVal BookCode As Integer) As Integer
        Dim objCn As New SqlClient.SqlConnection
        Dim objCm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        'ﾚｺｰﾄﾞｾｯﾄ代入
        strSQL = "SELECT Count(T＿貸出.登録番号) AS 登録番号のカウント "
        strSQL = strSQL & "FROM T＿貸出 INNER JOIN Ｔ＿図書 ON T＿貸出.登録番号 = Ｔ＿図書.登録番号 "
        ' The book comes from the grid's current row, so tblSearch must hold that row or the
        ' indexer throws.
        strSQL = strSQL & "WHERE Ｔ＿図書.ID=" & ID_Syousai(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0)) & " "
        strSQL = strSQL & "AND Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 0 AND T＿貸出.貸出中フラグ= 1"

        Try
            objCn.ConnectionString = Connection
            objCm.Connection = objCn
            objCm.CommandText = strSQL

            objCn.Open()                                            '接続

            dr = objCm.ExecuteReader
            If dr.HasRows = False Then
                Return 0
            Else
                dr.Read()
                Return dr("登録番号のカウント")
            End If

        Catch ex As Exception
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
            Throw
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Counts book rows sharing the ID that ID_Syousai finds for the grid's current row, with both
    ''' flag columns at 0. It returns -1 when the reader has no rows.
    ''' </summary>
    Private Function Count(ByVal BookCode As Integer) As Integer
        Dim objCn As New SqlClient.SqlConnection
        Dim objCm As New SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader
        Dim strSQL As String = ""

        'ﾚｺｰﾄﾞｾｯﾄ代入
        strSQL = "SELECT Count(Ｔ＿図書.登録番号) AS 登録番号のカウント "
        strSQL = strSQL & "FROM Ｔ＿図書 "
        strSQL = strSQL & "WHERE Ｔ＿図書.ID=" & ID_Syousai(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0)) & " "
        strSQL = strSQL & "AND Ｔ＿図書.除籍フラグ= 0 "
        strSQL = strSQL & "AND Ｔ＿図書.不明図書フラグ= 0 "

        Try
            objCn.ConnectionString = Connection
            objCm.Connection = objCn
            objCm.CommandText = strSQL

            objCn.Open()                                            '接続

            dr = objCm.ExecuteReader
            If dr.HasRows = False Then
                Return -1
            Else
                dr.Read()
                Return dr("登録番号のカウント")
            End If

        Catch ex As Exception
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
            Throw
        Finally
            If Not dr Is Nothing Then dr.Close()
            If Not objCn Is Nothing Then objCn.Close()
        End Try

    End Function

    Private Sub Grid_Search_MouseUp(sender As Object, e As MouseEventArgs)
    End Sub

    ''' <summary>
    ''' Reruns Set_SQL with the current conditions and rebuilds the caption for the grid's current
    ''' row, in the same format as but_Clear_Click. The current row is kept rather than reset to 0.
    ''' </summary>
    Private Sub Button1_Click_1(sender As System.Object, e As System.EventArgs)
        Cursor = Cursors.WaitCursor
        Call Set_SQL()
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　[なし]"
        Else
            ' Selecting CurrentCell's row highlights whole-row selection on the row the grid
            ' already points at, and lastRow then follows it.
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim myDataGridCell As DataGridCell = Grid_Search.CurrentCell '現在のセルの値を渡す
            Dim index As Integer = myDataGridCell.RowNumber
            Grid_Search.Select(index)
            lastRow = index
            Grid_Search.CaptionText = "本のかず　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(lastRow).Item(0))
        End If
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Sets the form and group captions, fills LOCAL_MSG slots 0 to 13, and sets the two legend
    ''' labels. Slots 8 to 11 are relative bitmap paths, not display text.
    ''' </summary>
    Private Sub Local_Msg_Set()
        Text = "けんさく"
        grp_Search.Text = "じょうけんをにゅうりょくしてください。"
        LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
        LOCAL_MSG(1) = "さつ"
        LOCAL_MSG(2) = "本のなまえ"
        LOCAL_MSG(3) = "かいたひと"
        LOCAL_MSG(4) = "しゅっぱんしゃ"
        LOCAL_MSG(5) = "よやく"
        LOCAL_MSG(6) = "ないよう"
        LOCAL_MSG(7) = "本のばんごう"
        LOCAL_MSG(8) = "BITMAP\YES.BMP"
        LOCAL_MSG(9) = "BITMAP\NO1.BMP"
        LOCAL_MSG(10) = "BITMAP\NO2.BMP"
        LOCAL_MSG(11) = "BITMAP\NO3.BMP"
        LOCAL_MSG(12) = "本をしらべています"
        LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        Label2.Text = ":かしだしできます"
        Label4.Text = ":かしだしちゅう"
    End Sub
End Class

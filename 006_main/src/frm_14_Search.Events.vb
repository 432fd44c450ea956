' Validates the search criteria typed into the form and runs book lookups against SQL Server. The
' txt_start3 Validated handler narrows, checks and byte-limits the third criterion according to
' the field name chosen in cob_item3, and uses IsHalf to decide when narrowing is needed. The
' Enter-key handlers move focus from each field combo to its visible input, then on to the next
' criterion row, and from the third row back to the first. The clear and refresh handlers call
' Set_SQL, read tblSearch, rebuild the grid caption and store the current row in the lastRow
' field. Kintai, ID_Syousai, Kasidasi_Count and Count each open their own SqlConnection with the
' shared Connection string and return a fixed fallback value on any exception.
Imports System.Data.SqlClient
Imports System.Text


Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region "Private Declarations"
    '1 = SCHOOL_MODE=OFF

#End Region

    ''' <summary>
    ''' Runs after txt_start3 passes validation, so any change made here alters the text the search
    ''' will use. The rule applied depends on the field name shown in cob_item3 at that moment, and
    ''' a name not listed below leaves the text untouched.
    ''' </summary>
    Private Sub txt_start3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
Handles txt_start3.Validated

        Dim enc As System.Text.Encoding
        Dim chk3 As String
        chk3 = cob_item3.Text

        Select Case chk3
            Case "登録番号"
                ' IsHalf is False for empty text or for text holding any double-byte character, so
                ' full-width input such as '１２３' is narrowed to '123' before the numeric test.
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                End If
                '数値（半角）と文字数をチェック'
                If Len(txt_start3.Text) > 0 Then
                    ' A failed check only shows the message and returns focus to the box. The text
                    ' is kept and still goes through the byte cut below.
                    If Not (IsNumeric(txt_start3.Text)) Then      '数字判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '文字数制限'
                enc = Encoding.GetEncoding("Shift_Jis")
                ' Lengths are measured in Shift_JIS bytes, as IsHalf measures them. Text over 9
                ' bytes is rebuilt from its first 10 bytes, so a 12-digit entry keeps its first 10
                ' digits.
                If enc.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                End If
                '日付（半角）と文字数をチェック'
                If Len(txt_start3.Text) > 0 Then
                    ' IsDate follows the current culture's date parsing, so which forms are
                    ' accepted depends on the machine's regional settings.
                    If Not (IsDate(txt_start3.Text)) Then      '日付判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                enc = Encoding.GetEncoding("Shift_Jis")
                ' This is the same 10-byte cut as for the registration number, and it runs even
                ' after a failed date check.
                If enc.GetByteCount(txt_start3.Text) > 9 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                '文字数チェック '文字数制限
                enc = Encoding.GetEncoding("Shift_Jis")
                ' 255 bytes hold 255 half-width characters, or 127 full-width ones.
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = MC.Str.CutByBytes(enc, txt_start3.Text, 255)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' The title and author readings get converted to half-width katakana before the
            ' 255-byte limit applies.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                '６３－２改訂タイトルヨミ '全角カタカナで入力、半角変換
                txt_start3.ImeMode = Windows.Forms.ImeMode.Katakana
                If IsHalf(txt_start3.Text) = False Then
                    ' Hiragana becomes full-width katakana first and is then narrowed. For
                    ' example, 'ほん' ends up as 'ﾎﾝ', which is 2 bytes.
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Katakana)
                    txt_start3.Text = StrConv(txt_start3.Text, VbStrConv.Narrow)
                End If
                '文字数チェック'
                enc = Encoding.GetEncoding("Shift_Jis")
                ' Each half-width katakana character takes one byte, so after the conversion above
                ' this limit means 255 characters.
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Unlike the other numeric fields, narrowing here happens only when the text is
            ' non-empty.
            Case "出版年"
                If Len(txt_start3.Text) > 0 Then
                    If IsHalf(txt_start3.Text) = False _
                    Then
                        txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                    End If
                    If Not (IsNumeric(txt_start3.Text)) Then '数字判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                enc = Encoding.GetEncoding("Shift_Jis")
                ' The numeric test runs before the cut, so '20245' passes IsNumeric and is then
                ' cut to its first 4 bytes, '2024'.
                If enc.GetByteCount(txt_start3.Text) > 3 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 4))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Page counts go to IsNumeric without being narrowed first.
            Case "頁数"
                If Len(txt_start3.Text) > 0 Then
                    If Not (IsNumeric(txt_start3.Text)) Then      '数字判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                enc = Encoding.GetEncoding("Shift_Jis")
                ' Text over 49 bytes keeps its first 50 bytes.
                If enc.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' 大きさ has only the 50-byte limit and no format check.
            Case "大きさ"
                enc = Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "本体価格", "受入金額"
                '会計時に追加'
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                End If
                If Len(txt_start3.Text) > 0 Then
                    If Not (IsNumeric(txt_start3.Text)) Then      '数字判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If

                enc = Encoding.GetEncoding("Shift_Jis")
                ' Amounts keep 7 bytes, so '12345678' becomes '1234567'.
                If enc.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' ISBN text is neither narrowed nor checked for digits; only the 15-byte limit
            ' applies.
            Case "ISBN"
                enc = Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 14 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 15))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' The text is narrowed but not checked for format before the 255-byte limit.
            Case "MARC_NO"  'MARCは半角英数字で入力'
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                End If
                enc = Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' These two fields allow the longest text in this handler.
            Case "内容", "件名"
                enc = Encoding.GetEncoding("Shift_Jis")
                ' These fields keep up to 499 bytes, one fewer than the 500-byte cut used for the
                ' neighbouring limits.
                If enc.GetByteCount(txt_start3.Text) > 499 Then
                    txt_start3.Text = MC.Str.CutByBytes(enc, txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' 備考 and 付記 share the 50-byte cut used for 頁数 and 大きさ.
            Case "備考", "付記"
                enc = Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 50))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "除籍番号"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                End If
                '数値（半角）と文字数をチェック'
                If Len(txt_start3.Text) > 0 Then
                    If Not (IsNumeric(txt_start3.Text)) Then      '数字判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '文字数制限'
                enc = Encoding.GetEncoding("Shift_Jis")
                ' Withdrawal numbers keep 8 bytes, so a 10-digit entry keeps its first 8 digits.
                If enc.GetByteCount(txt_start3.Text) > 7 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 8))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            ' Free-text fields are only length-limited, to 255 bytes.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                enc = Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 255))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "未点検回数"
                If IsHalf(txt_start3.Text) = False Then
                    txt_start3.Text = StrConv(txt_start3.Text, vbNarrow)
                End If
                '数値（半角）と文字数をチェック'
                If Len(txt_start3.Text) > 0 Then
                    If Not (IsNumeric(txt_start3.Text)) Then      '数字判定
                        MsgBox("入力形式が違います", vbOKOnly _
                               , "入力エラー")
                        txt_start3.Focus()
                    End If
                End If
                '文字数制限'
                enc = Encoding.GetEncoding("Shift_Jis")
                ' The count keeps 7 bytes, so '12345678' is cut to '1234567'.
                If enc.GetByteCount(txt_start3.Text) > 6 Then
                    txt_start3.Text = New String(enc.GetChars _
                                                   (enc.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when every character of Value encodes to something other than 2 bytes in
    ''' Shift_JIS. Empty text returns the default False, so callers narrow empty text too, which
    ''' leaves it empty.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim max As Long, i As Long
        Dim enc As System.Text.Encoding
        enc = Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then Exit Function
        max = Len(Value)
        For i = 1 To max
            ' Mid is 1-based, which is why the loop runs from 1 to Len. The first double-byte
            ' character, such as 'Ａ', ends the scan with the default False.
            If enc.GetByteCount(Mid(Value, CInt(i), 1)) = 2 Then
                Exit Function
            End If
        Next
        IsHalf = True
    End Function
    ''' <summary>
    ''' Works like IsHalf in reverse: it returns True only when every character encodes to 2 bytes.
    ''' It returns False for empty text or at the first single-byte character.
    ''' </summary>
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim max As Long, i As Long
        Dim enc As System.Text.Encoding
        enc = Encoding.GetEncoding("Shift_Jis")
        If Len(Value) = 0 Then Exit Function
        max = Len(Value)
        For i = 1 To max
            If enc.GetByteCount(Mid(Value, CInt(i), 1)) = 1 Then
                Exit Function
            End If
        Next
        IsFull = True
    End Function
    ''' <summary>
    ''' Calls Set_SQL. It is declared as a Function with no return type and never assigns a result,
    ''' so a caller receives Nothing.
    ''' </summary>
    Private Function Narabikae()
        Set_SQL()
    End Function

    Private Sub frm_14_Search_KeyPress(ByVal sender As Object, _
       ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        'フォーカスの移動
        If e.KeyChar = ChrW(Keys.Return) Then
            ' Enter moves focus to the next tab-stop control, including nested ones, and wraps
            ' after the last. Marking the key handled keeps the Enter character from reaching the
            ' focused control.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True

        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Blanks and hides all three criterion rows and the date boxes, then calls Set_SQL and
    ''' rebuilds the caption from tblSearch.
    ''' </summary>
    Private Sub but_Clear_Click(ByVal sender As Object, _
                  ByVal e As System.EventArgs)
        Cursor = Cursors.WaitCursor
        'データグリッドビューの消去
        tblSearch.Clear()
        '検索項目のクリア
        txt_start1.Text = ""
        txt_start2.Text = " "
        txt_start3.Text = ""
        cob_start1.Text = ""
        cob_start2.Text = ""
        cob_start3.Text = ""
        '検索項目の消去
        cob_item1.Text = ""
        cob_item2.Text = ""
        cob_item3.Text = ""
        txt_Date1.Text = ""
        txt_Date3.Text = ""
        txt_Date5.Text = ""
        '非表示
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
        ' With no rows, the caption shows the unregistered text and the lastRow field keeps its
        ' earlier value.
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "蔵書数　-　[未登録]"
        Else
            Grid_Search.Select(0)
            Dim lastRow As Integer
            ' The row number comes from the grid's current cell; that row is selected and stored
            ' in the lastRow field for later use.
            lastRow = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(lastRow)
            Me.lastRow = lastRow
            Grid_Search.CaptionText = "蔵書数　-　[ " _
                                      & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") _
                                      & " / " _
                                      & Format(tblSearch.Rows.Count, "#,###") _
                                      & " ] " & tblSearch.Rows(Me.lastRow).Item(0)
        End If

        Cursor = Cursors.Arrow

    End Sub

    Private Sub cob_item1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item1.KeyDown

        ' Key code 13 is Enter. Focus goes to whichever input of row 1 is visible, with the text
        ' box taking priority. If neither is visible, Enter is left unhandled.
        If e.KeyCode = 13 Then    '13=ENTERキー'
            If txt_start1.Visible = True Then
                txt_start1.Focus()
                e.Handled = True
            ElseIf cob_start1.Visible = True Then
                cob_start1.Focus()
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub cob_item2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item2.KeyDown
        ' Works the same way as for row 1, but for the second criterion row.
        If e.KeyCode = 13 Then    '13=ENTERキー'
            If txt_start2.Visible = True Then
                txt_start2.Focus()
                e.Handled = True
            ElseIf cob_start2.Visible = True Then
                cob_start2.Focus()
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub cob_item3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_item3.KeyDown
        ' Works the same way as for row 1, but for the third criterion row.
        If e.KeyCode = 13 Then    '13=ENTERキー'
            If txt_start3.Visible = True Then
                txt_start3.Focus()
                e.Handled = True
            ElseIf cob_start3.Visible = True Then
                cob_start3.Focus()
                e.Handled = True
            End If
        End If
    End Sub
    Private Sub cob_start1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start1.KeyDown

        ' Enter on a value combo moves to the next row's field combo. cob_start3 wraps to
        ' cob_item1, so Enter cycles through the three rows.
        If e.KeyCode = 13 Then    '13=ENTERキー'
            cob_item2.Focus()
            e.Handled = True
        End If
    End Sub
    Private Sub cob_start2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start2.KeyDown
        If e.KeyCode = 13 Then    '13=ENTERキー'
            cob_item3.Focus()
            e.Handled = True
        End If
    End Sub
    Private Sub cob_start3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cob_start3.KeyDown
        If e.KeyCode = 13 Then    '13=ENTERキー'
            cob_item1.Focus()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True when Ｔ＿図書詳細 has a row with this ID and 帯出禁止フラグ = 1. It returns False when no
    ''' row matches or when any exception occurs.
    ''' </summary>
    Private Function Kintai(ByVal IN_BOOK_ID As Double) As Boolean
        Dim MyConnection As New SqlConnection()
        Dim reader As SqlDataReader
        Dim MyCommand As New SqlCommand()
        Dim sql As String

        sql = "SELECT ID, "
        sql &= "帯出禁止フラグ "
        sql &= "FROM Ｔ＿図書詳細 "
        sql &= "WHERE 帯出禁止フラグ = 1 AND "
        sql &= "ID = @ID"                                           '帯出中止図書のID'
        ' The Double argument goes through AddWithValue, so the parameter's SQL type is inferred
        ' from a Double.
        MyCommand.Parameters.AddWithValue("@ID", IN_BOOK_ID)

        Try

            MyConnection.ConnectionString = Connection
            MyCommand.Connection = MyConnection
            MyCommand.CommandText = sql
            MyConnection.Open()
            reader = MyCommand.ExecuteReader()

            ' HasRows alone decides the result; the matching row is never read.
            If reader.HasRows = True Then                           '帯出禁止有'
                Kintai = True
            Else                                                    '帯出禁止無'
                reader.Read()
                Kintai = False
            End If
        Catch ex As Exception

            ' The reader is still Nothing if Open or ExecuteReader failed, hence these checks. The
            ' Finally block closes both objects again on every path.
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If

            Kintai = False
        Finally

            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Maps a registration number to its Ｔ＿図書 ID, counting only books whose 除籍フラグ and 不明図書フラグ are
    ''' both 0. It returns 0 when no such book exists or on any exception, and with several matches
    ''' it uses the first row read.
    ''' </summary>
    Private Function ID_Syousai(ByVal BookCode As Integer) As Integer
        Dim MyConnection As New SqlConnection()
        Dim reader As SqlDataReader
        Dim MyCommand As New SqlCommand()
        Dim sql As String

        sql = "SELECT  Ｔ＿図書.登録番号, Ｔ＿図書.ID "
        sql &= "FROM Ｔ＿図書 "
        sql &= "WHERE Ｔ＿図書.登録番号=@BookCode "
        sql &= "AND Ｔ＿図書.除籍フラグ=0 "
        sql &= "AND Ｔ＿図書.不明図書フラグ=0"
        MyCommand.Parameters.AddWithValue("@BookCode", BookCode)

        Try
            MyConnection.ConnectionString = Connection
            MyCommand.Connection = MyConnection

            MyCommand.CommandText = sql

            MyConnection.Open()
            reader = MyCommand.ExecuteReader()
            If reader.HasRows = False Then
                ID_Syousai = 0                      '該当無し'
                ' Exit Function inside Try still runs Finally, so the reader and connection are
                ' closed on this path too.
                Exit Function
            End If
            reader.Read()

            ' An ID outside Integer range makes CInt throw, which lands in the Catch and gives 0.
            ID_Syousai = CInt(reader("ID"))

        Catch ex As Exception

            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If


            ID_Syousai = 0
        Finally

            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Counts rows in T＿貸出 with 貸出中フラグ=1 for the book at the grid's current row. The join to Ｔ＿図書
    ''' is by registration number, and only books that are neither withdrawn nor missing count. It
    ''' returns 0 when there is no row or on any exception.
    ''' </summary>
    Private Function Kasidasi_Count(ByVal BookCode As Integer) As Integer
        Dim MyConnection As New SqlConnection()
        Dim reader As SqlDataReader
        Dim MyCommand As New SqlCommand()
        Dim sql As String

        sql = "SELECT Count(T＿貸出.登録番号) AS 登録番号のカウント "
        sql &= "FROM T＿貸出 INNER JOIN Ｔ＿図書 ON T＿貸出.登録番号 = Ｔ＿図書.登録番号 "
        sql &= "WHERE Ｔ＿図書.ID=@ID "
        ' The @ID value comes from the first column of the grid's current row, passed through
        ' ID_Syousai, which opens and closes its own connection first. A withdrawn or missing book
        ' yields ID 0. This call sits outside the Try, so an error reading the grid row reaches
        ' the caller.
        MyCommand.Parameters.AddWithValue("@ID", ID_Syousai(CInt(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0))))
        sql &= "AND Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=0 AND T＿貸出.貸出中フラグ=1"


        Try

            MyConnection.ConnectionString = Connection
            MyCommand.Connection = MyConnection

            ' CommandText is assigned only here, after the WHERE text is complete, so adding the
            ' parameter earlier does not matter.
            MyCommand.CommandText = sql

            MyConnection.Open()
            reader = MyCommand.ExecuteReader()
            If reader.HasRows = False Then
                Kasidasi_Count = 0                      '該当無し'
                Exit Function
            End If
            reader.Read()

            ' The count column is read by its alias, 登録番号のカウント, from the SELECT above.
            Kasidasi_Count = CInt(reader("登録番号のカウント"))

        Catch ex As Exception
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If

            Kasidasi_Count = 0
        Finally
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Counts the Ｔ＿図書 rows that share the ID of the grid's current book and are neither withdrawn
    ''' nor missing. It returns -1 when there is no row or on any exception, so a failure is
    ''' distinguishable from a count of 0.
    ''' </summary>
    Private Function Count(ByVal BookCode As Integer) As Integer
        Dim MyConnection As New SqlConnection()
        Dim reader As SqlDataReader
        Dim MyCommand As New SqlCommand()
        Dim sql As String

        sql = "SELECT Count(Ｔ＿図書.登録番号) AS 登録番号のカウント "
        sql &= "FROM Ｔ＿図書 "
        sql &= "WHERE Ｔ＿図書.ID=@ID "
        ' The ID is resolved from the current grid row exactly as in Kasidasi_Count, outside the
        ' Try.
        MyCommand.Parameters.AddWithValue("@ID", ID_Syousai(CInt(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(0))))
        sql &= "AND Ｔ＿図書.除籍フラグ=0 "
        sql &= "AND Ｔ＿図書.不明図書フラグ=0 "


        Try

            MyConnection.ConnectionString = Connection
            MyCommand.Connection = MyConnection

            MyCommand.CommandText = sql

            MyConnection.Open()
            reader = MyCommand.ExecuteReader()
            If reader.HasRows = False Then
                Count = -1
                ' Exit Function still runs the Finally block, so the connection is closed before
                ' -1 is returned.
                Exit Function
            End If
            reader.Read()

            Count = CInt(reader("登録番号のカウント"))
        Catch ex As Exception
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If


            Count = -1
        Finally
            If Not (reader Is Nothing) Then
                reader.Close()
            End If
            If Not (MyConnection Is Nothing) Then
                MyConnection.Close()
            End If
        End Try
    End Function

    Private Sub Grid_Search_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid_Search.MouseUp

    End Sub

    ''' <summary>
    ''' Calls Set_SQL and rebuilds the caption like but_Clear_Click, but reselects the grid's
    ''' current row instead of row 0 first.
    ''' </summary>
    Private Sub Button1_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        Cursor = Cursors.WaitCursor
        Set_SQL()
        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "蔵書数　-　[未登録]"
        Else
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim lastRow As Integer
            lastRow = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(lastRow)
            Me.lastRow = lastRow
            ' The caption takes the same form as in but_Clear_Click, built from the current row
            ' and the row count of tblSearch.
            Grid_Search.CaptionText = "蔵書数　-　[ " _
                                      & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") _
                                      & " / " _
                                      & Format(tblSearch.Rows.Count, "#,###") _
                                      & " ] " & tblSearch.Rows(Me.lastRow).Item(0)
        End If

        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Fills LOCAL_MSG slots 0 to 13 and the two legend labels. School_Mode 0 gives hiragana
    ''' wording and the plain BITMAP file names; any other value gives kanji wording and the _H file
    ''' names.
    ''' </summary>
    Private Sub Local_Msg_Set()
        If School_Mode = 0 Then

            grp_Search.Text = "じょうけん"
            LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
            LOCAL_MSG(1) = "さつ"
            LOCAL_MSG(2) = "本のなまえ"
            LOCAL_MSG(3) = "かいたひと"
            LOCAL_MSG(4) = "しゅっぱんしゃ"
            LOCAL_MSG(5) = "よやく"
            LOCAL_MSG(6) = "ないよう"
            LOCAL_MSG(7) = "本のばんごう"
            ' Slots 8 to 11 hold relative bitmap paths rather than display text.
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"

            Label2.Text = ":かしだしできます"
            Label4.Text = ":かしだしちゅう"


        Else
            grp_Search.Text = "条件を入力してください。"
            LOCAL_MSG(0) = "を 含む 本を探しました。"
            LOCAL_MSG(1) = "冊"
            LOCAL_MSG(2) = "書名"
            LOCAL_MSG(3) = "著者名"
            LOCAL_MSG(4) = "出版社"
            LOCAL_MSG(5) = "予約"
            LOCAL_MSG(6) = "詳細"
            LOCAL_MSG(7) = "登録番号"
            ' These paths follow the same pattern as slots 8 to 11 in the other branch, with _H
            ' added to each file name.
            LOCAL_MSG(8) = "BITMAP\YES_H.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1_H.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2_H.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3_H.BMP"
            LOCAL_MSG(12) = "本の検索"
            LOCAL_MSG(13) = "処理中．．．．しばらくお待ちください"
            Label2.Text = ":貸出可能"
            Label4.Text = ":貸出中"
        End If
    End Sub

    Private Sub Grid_Search_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles Grid_Search.Navigate

    End Sub

    Private Sub Panel7_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Panel6_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Panel4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

End Class

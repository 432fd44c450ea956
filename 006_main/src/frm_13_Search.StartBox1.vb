' Checks and trims the text of two search-condition boxes according to the item currently chosen
' in each box's paired combo box. When txt_start1 is validated, its text is narrowed to half-width
' where needed, tested as a number or date for the numeric and date items, and cut to a per-item
' Shift_JIS byte limit. In txt_start2, each key press is limited to digits (plus Backspace, and
' slash for dates) for the numeric and date items, and the IME mode is switched for the text
' items. The text already in txt_start2 is then cut to a byte limit before the key is inserted.
' Both handlers read their combo box's Text, so the item must be chosen before the box is edited.
Imports System.Text


Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Text is matched against the literal item names in txt_start2_KeyPress, so any other text
    ''' leaves key presses in txt_start2 unfiltered and untrimmed.
    ''' </summary>
    Friend WithEvents cob_item2 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start2 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Runs after the box's contents pass validation, so it corrects the finished entry rather than
    ''' single keys. A format error shows a message and returns focus but keeps the text, and the
    ''' byte trimming later in the same case still runs.
    ''' </summary>
    Private Sub txt_start1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only the listed item names are handled; any other selection leaves the text as typed.
        Select Case cob_item1.Text
            Case "登録番号"
                ' Narrowing before the numeric test lets full-width digits pass, and makes each
                ' digit one Shift_JIS byte, so the byte limit below counts digits.
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        ' Focus is sent back to the box so the user can correct the entry.
                        txt_start1.Focus()
                    End If
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' The count is taken in Shift_JIS bytes, so a full-width character counts as two.
                ' With 12 digits, 12 > 9, and the first 10 bytes are kept, giving 10 digits.
                If Enc.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 10))
                    ' Assigning Text moves the caret to the start, so it is put back at the end of
                    ' the text.
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start1.Text) > 0 Then
                    ' IsDate uses the current culture's date formats, so a value such as
                    ' 2024/01/05 passes while free text does not.
                    If Not IsDate(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start1.Focus()
                    End If
                End If

                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' A date such as 2024/01/05 is exactly 10 bytes once narrowed; anything longer is
                ' cut to its first 10 bytes.
                If Enc.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 10))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' These items may hold full-width text, so the cut is handed to MC.Str.CutByBytes
                ' with the encoding and a count of 255 rather than done by slicing the byte array
                ' as the other cases do.
                If Enc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = MC.Str.CutByBytes(Enc, txt_start1.Text, 255)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' The IME mode only affects later typing in this box; text already entered is
                ' converted below.
                txt_start1.ImeMode = ImeMode.KatakanaHalf
                If IsHalf(txt_start1.Text) = False Then
                    ' Hiragana is first turned into katakana and then narrowed, so a reading typed
                    ' in full-width kana becomes half-width katakana, one Shift_JIS byte per
                    ' character.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Katakana)
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If

                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "出版年"
                ' For this item, narrowing runs only when the box is not empty.
                If Len(txt_start1.Text) > 0 Then
                    If IsHalf(txt_start1.Text) = False Then
                        txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                    End If
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start1.Focus()
                    End If
                End If

                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' A year keeps 4 bytes: 20245 has 5 bytes, 5 > 3, so the text becomes 2024.
                If Enc.GetByteCount(txt_start1.Text) > 3 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 4))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "頁数"
                If Len(txt_start1.Text) > 0 Then
                    ' This item is tested as a number without being narrowed first, so full-width
                    ' characters count two bytes each against the limit below.
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' "頁数" and "大きさ" both keep the first 50 bytes.
                If Enc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "大きさ"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "本体価格", "受入金額"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Amounts keep 7 bytes, so 12345678 becomes 1234567.
                If Enc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "ISBN"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' ISBN text is neither narrowed nor tested as a number, so full-width input
                ' reaches the 15-byte limit in half as many characters.
                If Enc.GetByteCount(txt_start1.Text) > 14 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 15))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "MARC_NO"
                ' "MARC_NO" is narrowed but not tested as a number, so letters are kept.
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "内容", "件名"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start1.Text) > 499 Then
                    ' This item keeps up to 499 bytes, one fewer than the 255-byte items' pattern of
                    ' count-plus-one would give.
                    txt_start1.Text = MC.Str.CutByBytes(Enc, txt_start1.Text, 499)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "備考", "付記"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍番号"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start1.Text) > 0 Then
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' "除籍番号" keeps 8 bytes, so 123456789 becomes 12345678.
                If Enc.GetByteCount(txt_start1.Text) > 7 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 8))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' These free-text items keep the first 255 bytes by slicing the byte array.
                If Enc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "未点検回数"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start1.Text) > 0 Then
                    ' The count is narrowed before this test, as for the other numeric items, and
                    ' keeps 7 bytes below.
                    If Not IsNumeric(txt_start1.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' KeyPress fires before the typed character is inserted, so the byte counts below see the text
    ''' without the new key, and setting e.Handled discards that key. Pasted text does not raise
    ''' KeyPress, so it is only trimmed on the next key press.
    ''' </summary>
    Private Sub txt_start2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Select Case cob_item2.Text
            Case "登録番号"
                ' KeyChar is compared as a one-character string, so only 0 to 9 and Backspace get
                ' through; keys such as arrows or Delete do not raise KeyPress and are unaffected.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 9 Then
                    ' Discarding any key other than Backspace stops the box from growing once it
                    ' already holds more than 9 bytes.
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 10))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                ' Slash is allowed as well so dates such as 2024/01/05 can be typed.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 10))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                ' The IME mode is set on every key press, so a new choice in cob_item2 takes
                ' effect from the next key typed.
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 254 Then
                    ' For these items the cut count here is 254, one less than the 255 used in
                    ' txt_start1_Validated.
                    txt_start2.Text = MC.Str.CutByBytes(Enc, txt_start2.Text, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                txt_start2.ImeMode = ImeMode.KatakanaHalf
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 254 Then
                    ' Readings are not converted here; only the IME mode steers typing toward
                    ' half-width katakana.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "出版年"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' With 2024 in the box, 4 > 3, so the text is cut to 202 and the pressed 5 is then
                ' inserted at the caret, giving 2025; a non-digit is discarded, leaving 202.
                If Enc.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 3))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "頁数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 49 Then
                    ' In this handler most items cut to the same byte count used as the threshold,
                    ' 49 here, while txt_start1_Validated keeps one more byte.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "大きさ"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "本体価格", "受入金額"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 6 Then
                    ' Amounts are cut to 6 bytes here, against 7 in txt_start1_Validated.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "ISBN"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 14 Then
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 14))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "MARC_NO"
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 254 Then
                    ' Unlike in txt_start1_Validated, "MARC_NO" is not narrowed while typing.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "内容", "件名"
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 499 Then
                    ' Both handlers use a count of 499 for "内容" and "件名".
                    txt_start2.Text = MC.Str.CutByBytes(Enc, txt_start2.Text, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "備考", "付記"
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 49 Then
                    ' "備考" and "付記" go through CutByBytes here, but are sliced from the byte array
                    ' in txt_start1_Validated.
                    txt_start2.Text = MC.Str.CutByBytes(Enc, txt_start2.Text, 49)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍番号"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 7 Then
                    ' "除籍番号" is cut to 7 bytes here, against 8 in txt_start1_Validated.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                txt_start2.ImeMode = ImeMode.Hiragana
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 254 Then
                    ' These free-text items keep 254 bytes, with the IME set to hiragana for
                    ' further typing.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "未点検回数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                Dim Enc As Encoding = Encoding.GetEncoding("Shift_Jis")
                If Enc.GetByteCount(txt_start2.Text) > 6 Then
                    ' "未点検回数" accepts digits only and is cut to 6 bytes, against 7 in
                    ' txt_start1_Validated.
                    txt_start2.Text = New String(Enc.GetChars(Enc.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
        End Select
    End Sub

End Class

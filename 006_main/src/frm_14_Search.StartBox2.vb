' Keeps the second and third search boxes within the format and Shift_JIS byte length of the
' search item chosen in their paired combo boxes. txt_start2 is corrected after the user leaves
' it: full-width input is narrowed, numeric and date items are checked with a message box and
' focus is returned, and the text is cut to a per-item byte cap. txt_start3 is guarded as keys
' arrive instead. Disallowed keys are dropped through KeyPressEventArgs.Handled, and text already
' over its cap is cut. An item whose combo text matches no Case leaves the box untouched.
Imports System.Text
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region " txt_start2_Validated "

    ''' <summary>
    ''' Runs once txt_start2 has passed validation, so every correction lands after the user has
    ''' left the box rather than while typing. Each Case keeps the same order: narrow to half-width,
    ''' test the format, then enforce the byte cap, so the cap is measured on the narrowed text. A
    ''' failed format check only shows a message and calls Focus. It does not cancel the event, and
    ''' the byte cap below still runs.
    ''' </summary>
    Private Sub txt_start2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_start2.Validated

        ' Items are matched as exact strings against the combo's display text, so any text not
        ' listed here falls through with no check at all.
        Select Case Me.cob_item2.Text

            Case "登録番号"
                ' Narrowing comes first because Shift_JIS spends two bytes on each full-width
                ' character. Full-width "１２３" counts 6 bytes but narrowed "123" counts 3, so
                ' skipping this step would let the cap below cut short numbers that are valid.
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then
                        ' The box keeps its invalid text and regains focus so the user can correct
                        ' it in place. Nothing here clears the value.
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Text over 9 bytes is replaced by its first 10 bytes, decoded again. For example,
                ' an 11-digit "12345678901" becomes "1234567890", while text of exactly 10 bytes
                ' enters the branch and comes out unchanged.
                If enc_S.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 10))
                    ' Assigning Text moves the caret back to the start, so it is put at the end to
                    ' let typing continue after the kept text.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "受入日", "除籍日", "不明日"
                ' Date items accept whatever IsDate accepts after narrowing, and share the 10-byte
                ' cap of the item above.
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsDate(txt_start2.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 9 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 10))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' The cut is passed to MC.Str.CutByBytes with the encoding and a 255 limit instead
                ' of slicing the byte array here. The branch is entered from 255 bytes upward.
                If enc_S.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = MC.Str.CutByBytes(enc_S, txt_start2.Text, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Setting ImeMode here only affects the next time the box is used, since this
                ' handler runs after the box has been left.
                txt_start2.ImeMode = ImeMode.KatakanaHalf
                If Not IsHalf(txt_start2.Text) Then
                    ' The text is turned into katakana before it is narrowed, because vbNarrow has
                    ' no half-width hiragana to map to. The katakana step is what lets typed
                    ' hiragana end up as half-width katakana.
                    txt_start2.Text = StrConv(txt_start2.Text, vbKatakana)
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 255))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "出版年"
                ' Unlike the other numeric items, narrowing here happens only for non-empty text.
                ' The cap below is 4 bytes, so "20245" becomes "2024".
                If Len(txt_start2.Text) > 0 Then
                    If Not IsHalf(txt_start2.Text) Then
                        txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                    End If
                    If Not IsNumeric(txt_start2.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 4))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "頁数"
                ' This item runs IsNumeric on the text exactly as typed, with no narrowing first,
                ' and caps it at 50 bytes.
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 50))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "大きさ"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 50))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "本体価格", "受入金額"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' 7-byte cap, so "12345678" keeps "1234567".
                If enc_S.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "ISBN"
                ' No narrowing or format check for this item; text is only capped at 15 bytes.
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 14 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 15))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "MARC_NO"
                ' Narrowed but not format-checked, then capped at 255 bytes.
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 255))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "内容", "件名"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Here the threshold and the CutByBytes limit are both 499, unlike the 254/255
                ' pair used on the title items.
                If enc_S.GetByteCount(txt_start2.Text) > 499 Then
                    txt_start2.Text = MC.Str.CutByBytes(enc_S, txt_start2.Text, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "備考", "付記"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' 50-byte cap by direct byte slicing; no format check for these free-text items.
                If enc_S.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 50))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "除籍番号"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' 8-byte cap, entered from 8 bytes upward.
                If enc_S.GetByteCount(txt_start2.Text) > 7 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 8))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 255))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

            Case "未点検回数"
                If Not IsHalf(txt_start2.Text) Then
                    txt_start2.Text = StrConv(txt_start2.Text, vbNarrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If Not IsNumeric(txt_start2.Text) Then
                        MsgBox("入力形式が違います", , "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                ' Same shape as the price items, with the same 7-byte cap.
                If enc_S.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If

        End Select

    End Sub

#End Region

#Region " txt_start3_KeyPress "

    ''' <summary>
    ''' Runs on each key press in txt_start3 before the character is inserted, so the byte checks
    ''' below see the text without the pending key. Setting e.Handled discards that key, while the
    ''' truncation rewrites Text directly. In most items the cut length equals the threshold, so
    ''' text over N bytes is cut to N. That is one byte lower than txt_start2 allows for the same
    ''' item, except the first item and the "内容"/"件名" pair.
    ''' </summary>
    Private Sub txt_start3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start3.KeyPress

        Select Case Me.cob_item3.Text

            Case "登録番号"
                ' Only "0" to "9" by character order, plus Backspace, get through. Backspace must
                ' pass or the user could not delete.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 9 Then
                    ' Over the limit, this item also drops the pressed key, other than Backspace,
                    ' as well as cutting the existing text.
                    If Not e.KeyChar = vbBack Then e.Handled = True
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 10))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "受入日", "除籍日", "不明日"
                ' Date items also let "/" through, so a value such as "2024/01/01" can be typed;
                ' other separators are dropped.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack And Not e.KeyChar = "/" Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 9 Then
                    ' Text over 9 bytes is cut to 9 here, one byte less than the same items get in
                    ' txt_start2.
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 9))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "書名", "副書名", "叢書名", "著者名"
                ' Free-text items switch the IME to hiragana on every key press. The numeric items
                ' never set ImeMode in this handler, so they keep whatever mode the previous item
                ' left.
                txt_start3.ImeMode = ImeMode.Hiragana
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = MC.Str.CutByBytes(enc_S, txt_start3.Text, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Reading items get half-width katakana input, but this handler does not convert
                ' text that was already entered another way.
                txt_start3.ImeMode = ImeMode.KatakanaHalf
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "出版年"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 3 Then
                    ' For example, "2024" is 4 bytes and is cut to "202".
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 3))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "頁数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 49))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "大きさ"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 49 Then
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 49))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "本体価格", "受入金額"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 6 Then
                    ' For example, "1234567" (7 bytes) becomes "123456".
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 6))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "ISBN"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 14 Then
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 14))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "MARC_NO"
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 254 Then
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "内容", "件名"
                txt_start3.ImeMode = ImeMode.Hiragana
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 499 Then
                    txt_start3.Text = MC.Str.CutByBytes(enc_S, txt_start3.Text, 499)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "備考", "付記"
                txt_start3.ImeMode = ImeMode.Hiragana
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 49 Then
                    ' Unlike the other 49-byte items, this pair goes through CutByBytes, with the
                    ' limit equal to the threshold.
                    txt_start3.Text = MC.Str.CutByBytes(enc_S, txt_start3.Text, 49)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "除籍番号"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 7 Then
                    ' 7-byte cut, so "12345678" becomes "1234567".
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 7))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                txt_start3.ImeMode = ImeMode.Hiragana
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 254 Then
                    ' Same 254-byte threshold and cut as the title-reading items, but with
                    ' hiragana input.
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 254))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

            Case "未点検回数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And Not e.KeyChar = vbBack Then
                    e.Handled = True
                End If
                Dim enc_S As Encoding = Encoding.GetEncoding("Shift_Jis")
                If enc_S.GetByteCount(txt_start3.Text) > 6 Then
                    ' Same digit filter and 6-byte cut as the price items.
                    txt_start3.Text = New String(enc_S.GetChars(enc_S.GetBytes(txt_start3.Text), 0, 6))
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If

        End Select

    End Sub

#End Region

End Class

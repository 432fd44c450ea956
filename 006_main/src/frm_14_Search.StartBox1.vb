' Checks and trims the text in txt_start1 and txt_start2 by the item currently shown in their
' combo boxes, cob_item1 and cob_item2. txt_start1 is handled once after it has been validated.
' txt_start2 is handled on every key press. In each handler, a Select Case on the combo text picks
' the rules, and each branch pairs a Shift_JIS byte limit with, for numeric and date items, a
' width conversion and format message (txt_start1) or a key filter (txt_start2). The handlers
' share no variables, only the controls, and each re-reads its combo box on every call.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Text
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "


#End Region

    ''' <summary>
    ''' Runs after validation has already succeeded, so nothing here can cancel the focus change;
    ''' the only pushback is a message box followed by Focus, which brings the caret back. A branch
    ''' runs to its end even after a failed check, so a rejected value is still converted and
    ''' trimmed. An item text not listed below leaves the box untouched.
    ''' </summary>
    Private Sub txt_start1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_start1.Validated
        '機能：文字列長さチェック
        '引数：なし
        '戻値：なし
        Dim sjis As Encoding 'マルチバイト文字列を想定
        ' The rules follow the item shown in cob_item1 at the moment the event fires, not the one
        ' shown while the text was typed.
        Select Case cob_item1.Text
            Case "登録番号"
                ' When IsHalf reports False the text is narrowed first, so the numeric check and
                ' the byte count both see single-byte digits: full-width "１２３" takes 6 Shift_JIS
                ' bytes but becomes "123" at 3 bytes.
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                ' An empty box skips the format check and shows no message.
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                ' Text over 9 bytes is replaced by the characters decoded from its first 10 bytes:
                ' "123456789012" (12 bytes) becomes "1234567890"; a text of exactly 10 bytes is
                ' written back unchanged.
                If sjis.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 10))
                    ' Assigning Text resets the caret, so it is moved back to the end; Len counts
                    ' characters, the unit SelectionStart uses.
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                If Len(txt_start1.Text) > 0 Then
                    ' IsDate judges the narrowed text with the current culture's date parsing; its
                    ' result only decides whether the message is shown.
                    If IsDate(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 10))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' These items are cut through MC.Str.CutByBytes with 255, not by decoding a raw byte
            ' prefix as most other branches do.
            Case "書名", "副書名", "叢書名", "著者名"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = MC.Str.CutByBytes(sjis, txt_start1.Text, 255)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Only these reading items change the IME mode in this handler, which shapes the
                ' next round of typing in the box.
                txt_start1.ImeMode = ImeMode.KatakanaHalf
                If IsHalf(txt_start1.Text) = False Then
                    ' Hiragana is turned into katakana and then narrowed, so "ほん" ends as
                    ' half-width "ﾎﾝ", one byte per character instead of two.
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Katakana, &H0)
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "出版年"
                ' Unlike the other numeric items, narrowing here happens only when the box is not
                ' empty.
                If Len(txt_start1.Text) > 0 Then
                    If IsHalf(txt_start1.Text) = False Then
                        txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                    End If
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                ' Over 3 bytes keeps the first 4: "12345" becomes "1234".
                If sjis.GetByteCount(txt_start1.Text) > 3 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 4))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' No width conversion runs before this numeric check, so the text reaches IsNumeric as
            ' typed.
            Case "頁数"
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Free text: only the 50-byte prefix rule applies, with no format check.
            Case "大きさ"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Both amount items are narrowed, checked as numbers and held to 7 bytes: "12345678"
            ' becomes "1234567".
            Case "本体価格", "受入金額"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' ISBN text is neither narrowed nor checked, only cut to 15 bytes, so hyphens or
            ' letters stay as typed.
            Case "ISBN"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 14 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 15))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Narrowed but without a format check; the cut keeps 255 bytes.
            Case "MARC_NO"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "内容", "件名"
                sjis = Encoding.GetEncoding("Shift_Jis")
                ' The cut keeps up to 499 bytes, which holds up to 249 full-width characters.
                If sjis.GetByteCount(txt_start1.Text) > 499 Then
                    txt_start1.Text = MC.Str.CutByBytes(sjis, txt_start1.Text, 499)
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Free text held to a 50-byte prefix without a format check.
            Case "備考", "付記"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 50))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Same narrowing and numeric check as 登録番号, with an 8-byte limit instead of 10.
            Case "除籍番号"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 7 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 8))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 255))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' Narrowed, numeric-checked and held to 7 bytes, the same as the amount items.
            Case "未点検回数"
                If IsHalf(txt_start1.Text) = False Then
                    txt_start1.Text = StrConv(txt_start1.Text, VbStrConv.Narrow, &H0)
                End If
                If Len(txt_start1.Text) > 0 Then
                    If IsNumeric(txt_start1.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start1.Focus()
                    End If
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start1.Text), 0, 7))
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' KeyPress fires before the typed character reaches the box, so Text never includes the
    ''' pending key, and setting e.Handled drops that key. Here key filtering takes the place of the
    ''' narrowing and message boxes used for txt_start1. Most limits are one byte below those for
    ''' txt_start1, e.g. 9 against 10 for dates; only 登録番号 and 内容/件名 match.
    ''' </summary>
    Private Sub txt_start2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start2.KeyPress

        Dim sjis As Encoding 'マルチバイト文字列を想定

        ' cob_item2 is re-read on every key, so switching the item mid-entry applies the new
        ' filter from the next key on, while text already typed stays until a byte cut reaches it.
        Select Case cob_item2.Text
            Case "登録番号"
                ' Only ASCII 0 to 9 and Backspace pass; full-width digits and every other
                ' character are dropped.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 9 Then
                    ' Once the box holds more than 9 bytes, the pending key other than Backspace
                    ' is dropped and the text is cut to its first 10 bytes.
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 10))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                ' Dates also let the slash separator through.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 9 Then
                    ' The date cut keeps 9 bytes, one fewer than the 10 kept for txt_start1.
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 9))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                ' Text items set the IME to Hiragana on each key, while txt_start1 only touches
                ' the IME for the reading items.
                txt_start2.ImeMode = ImeMode.Hiragana
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    ' These title-like items are cut by MC.Str.CutByBytes with 254, one below the
                    ' 255 used for txt_start1.
                    txt_start2.Text = MC.Str.CutByBytes(sjis, txt_start2.Text, 254)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' The reading items have no key filter; any character passes and only the 254-byte
                ' cut applies.
                txt_start2.ImeMode = ImeMode.KatakanaHalf
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "出版年"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                ' Because the count excludes the pending key, the box can reach 4 bytes: with
                ' "123" in the box, typing 4 passes because 3 is not over 3. At the next key
                ' "1234" is cut to "123" and that key, if a digit, is then added at the end.
                If sjis.GetByteCount(txt_start2.Text) > 3 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 3))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "頁数"
                ' Digits and Backspace only, with a 49-byte cut.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' No key filter for this item; only the 49-byte cut applies.
            Case "大きさ"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 49 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 49))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "本体価格", "受入金額"
                ' Amount items take digits and Backspace only and are cut at 6 bytes.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' No key filter, so any character can be typed up to the 14-byte cut.
            Case "ISBN"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 14 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 14))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Neither a key filter nor an IME setting applies here, unlike the narrowing done for
            ' txt_start1.
            Case "MARC_NO"
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "内容", "件名"
                txt_start2.ImeMode = ImeMode.Hiragana
                sjis = Encoding.GetEncoding("Shift_Jis")
                ' The 499 limit matches the one used for txt_start1, and both handlers cut through
                ' MC.Str.CutByBytes.
                If sjis.GetByteCount(txt_start2.Text) > 499 Then
                    txt_start2.Text = MC.Str.CutByBytes(sjis, txt_start2.Text, 499)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "備考", "付記"
                txt_start2.ImeMode = ImeMode.Hiragana
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 49 Then
                    ' These notes fields go through MC.Str.CutByBytes here with 49, but through a
                    ' raw 50-byte prefix for txt_start1.
                    txt_start2.Text = MC.Str.CutByBytes(sjis, txt_start2.Text, 49)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍番号"
                ' Digits and Backspace only, held to 7 bytes against 8 for txt_start1.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 7 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 7))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                ' Free-text reason and keyword items switch the IME to Hiragana and are cut at 254
                ' bytes.
                txt_start2.ImeMode = ImeMode.Hiragana
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 254 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 254))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "未点検回数"
                ' Digits and Backspace only, held to 6 bytes like the amount items.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjis = Encoding.GetEncoding("Shift_Jis")
                If sjis.GetByteCount(txt_start2.Text) > 6 Then
                    txt_start2.Text = New String(sjis.GetChars(sjis.GetBytes(txt_start2.Text), 0, 6))
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
        End Select
    End Sub

End Class

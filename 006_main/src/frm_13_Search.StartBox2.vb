' Normalizes and length-limits what is typed into the second and third search-condition text
' boxes, choosing the rules from the field name shown in the matching combo box. For the second
' box the checks run once, on Validated, over the finished text. Full-width text is narrowed,
' numeric and date fields show an error box and take focus back when the text does not parse, and
' the text is cut to a per-field byte limit. For the third box the checks run on every KeyPress:
' digit-only fields drop other keys, some fields switch the IME mode, and the text already in the
' box is trimmed before the new key lands. Limits are counted in Shift_JIS bytes, where an ASCII
' character or half-width katakana takes one byte and a full-width character two.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Text picks the rule set in txt_start3_KeyPress; the match is exact, so a text that
    ''' equals no Case label leaves both the key and the box untouched.
    ''' </summary>
    Friend WithEvents cob_item3 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Works on the whole confirmed text rather than single keys. An error box neither clears nor
    ''' undoes the text; it only moves focus back with Focus so the user can correct it. When
    ''' cob_item2.Text matches no Case, nothing happens.
    ''' </summary>
    Private Sub txt_start2_Validated(sender As Object, e As EventArgs)
        '2つ目の入力条件の be text へ入力が確定された時の処理
        Dim buf As Long
        Dim enc As System.Text.Encoding
        ' Each Case repeats the same shape: optional narrowing, optional format check, then a
        ' Shift_JIS byte count compared with the field's limit.
        Select Case cob_item2.Text
            Case "登録番号"
                ' Narrowing runs before IsNumeric, so full-width digits such as １２３ become 123
                ' before the number check and the byte count.
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                ' Empty text skips the format check, so a blank condition raises no error.
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する（データはNumber型だから　１０桁以上を承認できないっぽい）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Half-width digits are one byte each, so 12345678901 counts 11 bytes, is over 9,
                ' and is cut to its first 10 bytes, 1234567890.
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 9 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 10)
                    ' Puts the caret after the last kept character.
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' The date fields reuse the 10-byte cut; a narrowed date such as 2020/01/01 is exactly
            ' 10 single-byte characters and stays whole.
            Case "受入日", "除籍日", "不明日"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsDate(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する（データはNumber型だから　１０桁以上を承認できないっぽい）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 9 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 10)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Title and author text is neither narrowed nor checked for format; only its length is
            ' limited.
            Case "書名", "副書名", "叢書名", "著者名"
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                ' 254 bytes is 127 full-width characters. Longer text is cut to whole characters
                ' within 255 bytes.
                If buf > 254 Then
                    txt_start2.Text = MC.Str.CutByBytes(enc, txt_start2.Text, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                ' Switches the IME to half-width katakana for further typing in this box; text
                ' already typed is handled by the conversions below.
                txt_start2.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                If IsHalf(txt_start2.Text) = False Then
                    ' Hiragana is first turned into katakana, and Narrow then makes it half-width,
                    ' so a reading typed as ほん ends up as half-width ホン.
                    txt_start2.Text = StrConv(txt_start2.Text, vbKatakana)
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 254 Then
                    ' Half-width katakana is one byte per character in Shift_JIS, so up to 255
                    ' reading characters are kept here.
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Unlike the other numeric cases, narrowing here runs only when the box is not empty.
            Case "出版年"
                '数字かチェック
                If Len(txt_start2.Text) > 0 Then
                    If IsHalf(txt_start2.Text) = False Then  '全角なら半角に変換する
                        txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow) '半角にする
                    End If
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 3 Then
                    ' A 5-byte entry such as 20201 keeps its first 4 bytes, 2020.
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 4)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' The text is not narrowed before IsNumeric in this case; the check sees it as typed.
            Case "頁数"
                '数字かチェック
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 49 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 50)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Free text with no format check; only the 50-byte cut applies.
            Case "大きさ"
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 49 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 50)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Numeric check as above, then a 7-byte cut: 12345678 becomes 1234567.
            Case "本体価格", "受入金額"
                '数字かチェック
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow) ' 半角に変換
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する（データはNumber型だから）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 6 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 7)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' No narrowing or format check, so any character counts toward the 15 bytes kept.
            Case "ISBN"
                '桁数を制限する（データはText型だから　１３桁）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 14 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 15)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Narrowed to half-width first, then held to 255 bytes like the free-text fields.
            Case "MARC_NO"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)  '半角に変換
                End If
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 254 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Threshold and cut are both 499 bytes, so text that exceeds the limit is brought back
            ' to it through CutByBytes.
            Case "内容", "件名"
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > (500 - 1) Then
                    txt_start2.Text = MC.Str.CutByBytes(enc, txt_start2.Text, 500 - 1)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' A cut by bytes: 26 full-width characters (52 bytes) keep their first 50 bytes, which
            ' is 25 characters.
            Case "備考", "付記"
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 49 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 50)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' The test is > 7 but the cut is 8 bytes, so nine digits 123456789 become 12345678,
            ' while eight digits are left as they are.
            Case "除籍番号"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow)
                End If
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する（データはText型だから　7桁）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 7 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 8)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Free-text reasons and keywords are only length-limited, to 255 bytes, with no
            ' narrowing or format check.
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 254 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 255)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
            ' Same steps as the price fields: narrow, check the number, cut to 7 bytes.
            Case "未点検回数"
                If IsHalf(txt_start2.Text) = False Then
                    txt_start2.Text = StrConv(txt_start2.Text, VbStrConv.Narrow) ' 半角に変換
                End If
                '数字かチェック
                If Len(txt_start2.Text) > 0 Then
                    If IsNumeric(txt_start2.Text) = False Then
                        MsgBox("入力形式が違います", MsgBoxStyle.OkOnly, "入力エラー")
                        txt_start2.Focus()
                    End If
                End If
                '桁数を制限する（データはNumber型だから）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start2.Text)
                If buf > 6 Then
                    txt_start2.Text = enc.GetChars(enc.GetBytes(txt_start2.Text), 0, 7)
                    txt_start2.SelectionStart = Len(txt_start2.Text)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Runs for each character key before it reaches the box: setting e.Handled drops the key, and
    ''' Text does not yet contain it, so each limit compares and trims the existing text and leaves
    ''' room for the incoming character. Keys such as Delete or the arrows raise no KeyPress and
    ''' pass untouched.
    ''' </summary>
    Private Sub txt_start3_KeyPress(sender As Object, e As KeyPressEventArgs)
        'Textへの入力中にTextに入力した文字数が制限を超えないようにする処理
        Dim buf As Long
        Dim enc As System.Text.Encoding
        Select Case cob_item3.Text
            Case "登録番号"
                ' Chars compare by code, so only ASCII 0 to 9 and Backspace pass; full-width
                ' digits, letters and other control keys are dropped.
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    ' キャンセル(0～9以外の文字をキャンセル。バックスペース以外)
                    e.Handled = True
                End If
                '桁数を制限する（データはNumber型だから　１０桁以上を承認できないっぽい）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                ' Text does not yet hold the pressed key. Once it is over 9 bytes, any key other
                ' than Backspace is dropped and Text is cut to its first 10 bytes.
                If buf > 9 Then
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 10)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "受入日", "除籍日", "不明日"
                ' Dates also accept the slash, so 2020/01/01 can be typed key by key.
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                    ' キャンセル(0～9以外の文字をキャンセル。バックスペース以外)
                    e.Handled = True
                End If
                '桁数を制限する（データはNumber型だから　１０桁以上を承認できないっぽい）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 9 Then
                    ' Here the cut is to 10 bytes, the length of a full date such as 2020/01/01.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 10)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名"
                ' Switching to Hiragana turns on full-width IME input for the next keys; no key is
                ' filtered in this case.
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '全角
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 254 Then
                    ' Threshold and cut are both 254 bytes, so the pressed key can still be added
                    ' after the trim.
                    txt_start3.Text = MC.Str.CutByBytes(enc, txt_start3.Text, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ"
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf '半角カタカナ
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 254 Then
                    ' Readings are trimmed to 254 bytes here, one byte per half-width katakana.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "出版年"
                '数字だけとする（バックスペース以外）　
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 3 Then
                    ' Trimming to 3 bytes leaves room for the digit being typed: with 2020 in the
                    ' box, typing 1 cuts it to 202 and inserts 1 at the caret, giving 2021.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 3)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "頁数"
                '数字だけとする（バックスペース以外）　
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 49 Then
                    ' Cut to 49 bytes, so the key that follows can bring the text to 50.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 49)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "大きさ"
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 49 Then
                    ' Same 49-byte trim as page count, but any key is accepted.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 49)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "本体価格", "受入金額"
                '数字だけとする（バックスペース以外）　
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                '桁数を制限する（データはNumber型だから）    
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 6 Then
                    ' Trimmed to 6 digits before the typed digit is inserted, so a price holds at
                    ' most 7 digits.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 6)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "ISBN"
                '桁数を制限する（データはText型だから）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 14 Then
                    ' No key filter here, so letters and hyphens can be typed; the trim to 14
                    ' leaves one byte for the new key.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 14)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "MARC_NO"
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                ' Trimmed to 254 bytes with no key filter or IME switch.
                If buf > 254 Then
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "内容", "件名"
                ' Full-width IME input is switched on before the 499-byte limit is applied.
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '全角
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > (500 - 1) Then
                    txt_start3.Text = MC.Str.CutByBytes(enc, txt_start3.Text, 500 - 1)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "備考", "付記"
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '全角
                '桁数を制限する
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 49 Then
                    ' Threshold and cut are both 49 bytes, done through CutByBytes rather than
                    ' GetChars.
                    txt_start3.Text = MC.Str.CutByBytes(enc, txt_start3.Text, 49)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "除籍番号"
                '数字だけとする（バックスペース以外）　
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                '桁数を制限する（データはText型だから　7桁）        
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 7 Then
                    ' Trimmed to 7 bytes, so with the new digit the box holds at most 8.
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 7)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                '全角入力にする
                txt_start3.ImeMode = System.Windows.Forms.ImeMode.Hiragana  '全角
                '桁数を制限する（１２７文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 254 Then
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 254)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
            Case "未点検回数"
                '数字だけとする（バックスペース以外）　
                If (e.KeyChar < "0" Or "9" < e.KeyChar) And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                '桁数を制限する（３文字全角にする）
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                buf = enc.GetByteCount(txt_start3.Text)
                If buf > 6 Then
                    txt_start3.Text = enc.GetChars(enc.GetBytes(txt_start3.Text), 0, 6)
                    txt_start3.SelectionStart = Len(txt_start3.Text)
                End If
        End Select
    End Sub
End Class

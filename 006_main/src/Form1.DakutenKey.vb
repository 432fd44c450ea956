Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports VBReport7.Viewer

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '日本語打ち濁点加工処理
    Private Sub M_B011_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B011.Click
        ' forcurs chooses the box to edit, 1 to 4 as in the cases below. Any other value,
        ' including the field's default of 0, leaves every box and the focus untouched.
        Select Case forcurs
            ' This handler only reads forcurs and never changes it, so repeated presses keep
            ' acting on the same box until forcurs holds another value. Each case touches only its
            ' own box and leaves the other three as they are.
            Case 1
                ' An empty box skips the conversion but still gets focus and the caret below.
                If txt_Syomei.Text.Length > 0 Then
                    ' The conversion acts on the last character of the whole text, not on the
                    ' character before the caret. If the caret has been moved into the middle, the
                    ' end of the text is still what changes: "きか" with the caret after き becomes
                    ' "きが", and the caret then jumps to the end.
                    Dim forinti As String
                    ' Substring is 0-based, so Length - 1 is the last character. The Length > 0
                    ' check above keeps that start index from becoming -1, which would throw
                    ' ArgumentOutOfRangeException on an empty box.
                    forinti = txt_Syomei.Text.Substring(txt_Syomei.Text.Length - 1, 1)
                    ' Only the twenty unvoiced kana of the か, さ, た and は rows are changed. The は
                    ' row always gives ば and never the semi-voiced ぱ. Any other last character,
                    ' including one already voiced, is left as it is, so a second press on the
                    ' same character does nothing.
                    If forinti = "か" Then
                        ' Mid is 1-based and keeps every character but the last. For example, "さか"
                        ' (Length 2) gives Mid(..., 1, 1) = "さ", then "さが". A one-character box
                        ' gives "" from Mid, so the result is just "が". Reassigning Text raises
                        ' TextChanged once for the box.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "が"
                    ElseIf forinti = "き" Then
                        ' forinti is one character and every listed kana is different, so at most
                        ' one branch of this chain can match. The order of the branches therefore
                        ' does not change the result. Example: "あき" ends in "き", giving "あぎ".
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぎ"
                    ElseIf forinti = "く" Then
                        ' く becomes ぐ, so "きく" gives "きぐ". One character is swapped for one
                        ' character, so the new Text always has the same length as the old one.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぐ"
                    ElseIf forinti = "け" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "げ"
                    ElseIf forinti = "こ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ご"
                    ElseIf forinti = "さ" Then
                        ' The さ row maps straight to ざ, じ, ず, ぜ, ぞ. Here し gives じ, while ち in the
                        ' た row gives ぢ, so the two similar-sounding results come from different
                        ' source kana.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ざ"
                    ElseIf forinti = "し" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "じ"
                    ElseIf forinti = "す" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ず"
                    ElseIf forinti = "せ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぜ"
                    ElseIf forinti = "そ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぞ"
                    ElseIf forinti = "た" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "だ"
                    ElseIf forinti = "ち" Then
                        ' ち gives ぢ and つ gives づ, the voiced forms in the same row. The small っ
                        ' is not in the table, so text ending in っ is unchanged.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぢ"
                    ElseIf forinti = "つ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "づ"
                    ElseIf forinti = "て" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "で"
                    ElseIf forinti = "と" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ど"
                    ElseIf forinti = "は" Then
                        ' Katakana such as ハ or カ are different characters from the hiragana
                        ' listed here. Text that ends in katakana is never converted by this
                        ' button.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ば"
                    ElseIf forinti = "ひ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "び"
                    ElseIf forinti = "ふ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぶ"
                    ElseIf forinti = "へ" Then
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "べ"
                    ElseIf forinti = "ほ" Then
                        ' This is the last entry of the table. Any other final character, such as
                        ' ん, a digit, a space or a line break, falls through with Text not
                        ' reassigned, so no TextChanged is raised for it.
                        txt_Syomei.Text = Mid(txt_Syomei.Text, 1, txt_Syomei.Text.Length - 1) & "ぼ"
                    End If
                End If
                ' Focus goes back to the edited box so typing can carry on there after the button
                ' press.
                Me.ActiveControl = txt_Syomei
                ' Assigning Text puts the caret back at the start, so it is moved to the end here,
                ' after focus is given. This runs even when the text was empty or unchanged.
                txt_Syomei.SelectionStart = txt_Syomei.TextLength
            ' Same table as case 1, applied to txt_Tyosyameir. A change to the mapping must be
            ' made in all four cases.
            Case 2
                ' The empty-box rule is the same as in case 1. A Length of 0 skips the conversion,
                ' yet the focus and caret lines after the If still run.
                If txt_Tyosyameir.Text.Length > 0 Then
                    ' forinti is declared inside this If block, so each case has its own copy and
                    ' no value survives from one press to the next.
                    Dim forinti As String
                    ' Compares one UTF-16 unit. Each listed kana is a single unit, so a text
                    ' ending in a separate combining voiced mark does not match.
                    forinti = txt_Tyosyameir.Text.Substring(txt_Tyosyameir.Text.Length - 1, 1)
                    ' If the text ends in a character stored as a surrogate pair, this unit is
                    ' only its second half. It matches no entry, so the text stays as it is.
                    If forinti = "か" Then
                        ' Mid keeps the first Length - 1 characters whatever they are, including
                        ' earlier kana that could also be voiced. So "かか" becomes "かが" and never
                        ' "がが". To voice an earlier character, the button has to be pressed before
                        ' the next character is typed.
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "が"
                    ElseIf forinti = "き" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぎ"
                    ElseIf forinti = "く" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぐ"
                    ElseIf forinti = "け" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "げ"
                    ElseIf forinti = "こ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ご"
                    ElseIf forinti = "さ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ざ"
                    ElseIf forinti = "し" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "じ"
                    ElseIf forinti = "す" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ず"
                    ElseIf forinti = "せ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぜ"
                    ElseIf forinti = "そ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぞ"
                    ElseIf forinti = "た" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "だ"
                    ElseIf forinti = "ち" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぢ"
                    ElseIf forinti = "つ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "づ"
                    ElseIf forinti = "て" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "で"
                    ElseIf forinti = "と" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ど"
                    ElseIf forinti = "は" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ば"
                    ElseIf forinti = "ひ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "び"
                    ElseIf forinti = "ふ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぶ"
                    ElseIf forinti = "へ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "べ"
                    ElseIf forinti = "ほ" Then
                        txt_Tyosyameir.Text = Mid(txt_Tyosyameir.Text, 1, txt_Tyosyameir.Text.Length - 1) & "ぼ"
                    End If
                End If
                ' Focus and caret handling as in case 1: focus first, then the caret to the end.
                Me.ActiveControl = txt_Tyosyameir
                ' TextLength is one past the last character, so the caret sits after the converted
                ' kana, ready for the next keystroke. Because the length never changes, this is
                ' the same end position the text had before the press.
                txt_Tyosyameir.SelectionStart = txt_Tyosyameir.TextLength
           ' Same table as case 1, applied to txt_Naiyou.
           Case 3
                ' Case 3 repeats the case 1 logic on txt_Naiyou, including the rule that an empty
                ' box is only focused and has its caret set.
                If txt_Naiyou.Text.Length > 0 Then
                    Dim forinti As String
                    ' A trailing space or line break makes the last unit something outside the
                    ' table. A box whose text does not end in one of the listed kana keeps its
                    ' text, though focus and caret still move.
                    forinti = txt_Naiyou.Text.Substring(txt_Naiyou.Text.Length - 1, 1)
                    If forinti = "か" Then
                        ' Example for this box: "なか" has Length 2, Mid keeps "な", and "が" is
                        ' appended, giving "なが".
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "が"
                    ElseIf forinti = "き" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぎ"
                    ElseIf forinti = "く" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぐ"
                    ElseIf forinti = "け" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "げ"
                    ElseIf forinti = "こ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ご"
                    ElseIf forinti = "さ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ざ"
                    ElseIf forinti = "し" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "じ"
                    ElseIf forinti = "す" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ず"
                    ElseIf forinti = "せ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぜ"
                    ElseIf forinti = "そ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぞ"
                    ElseIf forinti = "た" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "だ"
                    ElseIf forinti = "ち" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぢ"
                    ElseIf forinti = "つ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "づ"
                    ElseIf forinti = "て" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "で"
                    ElseIf forinti = "と" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ど"
                    ElseIf forinti = "は" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ば"
                    ElseIf forinti = "ひ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "び"
                    ElseIf forinti = "ふ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぶ"
                    ElseIf forinti = "へ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "べ"
                    ElseIf forinti = "ほ" Then
                        txt_Naiyou.Text = Mid(txt_Naiyou.Text, 1, txt_Naiyou.Text.Length - 1) & "ぼ"
                    End If
                End If
                Me.ActiveControl = txt_Naiyou
                txt_Naiyou.SelectionStart = txt_Naiyou.TextLength
           ' Same table as case 1, applied to txt_KeyWord.
           Case 4
                ' txt_KeyWord follows the same steps as the other boxes. An empty box, or one
                ' whose last character is not in the table, keeps its Text, and only focus and
                ' caret are set.
                If txt_KeyWord.Text.Length > 0 Then
                    Dim forinti As String
                    ' Substring and the Mid call below both address the last character, one
                    ' 0-based and one 1-based. The Length > 0 check guards both, since Mid with a
                    ' negative length would also throw an ArgumentException.
                    forinti = txt_KeyWord.Text.Substring(txt_KeyWord.Text.Length - 1, 1)
                    If forinti = "か" Then
                        ' With a keyword such as "たか", Mid(..., 1, 1) keeps "た" and "が" is
                        ' appended, giving "たが".
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "が"
                    ElseIf forinti = "き" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぎ"
                    ElseIf forinti = "く" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぐ"
                    ElseIf forinti = "け" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "げ"
                    ElseIf forinti = "こ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ご"
                    ElseIf forinti = "さ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ざ"
                    ElseIf forinti = "し" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "じ"
                    ElseIf forinti = "す" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ず"
                    ElseIf forinti = "せ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぜ"
                    ElseIf forinti = "そ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぞ"
                    ElseIf forinti = "た" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "だ"
                    ElseIf forinti = "ち" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぢ"
                    ElseIf forinti = "つ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "づ"
                    ElseIf forinti = "て" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "で"
                    ElseIf forinti = "と" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ど"
                    ElseIf forinti = "は" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ば"
                    ElseIf forinti = "ひ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "び"
                    ElseIf forinti = "ふ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぶ"
                    ElseIf forinti = "へ" Then
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "べ"
                    ElseIf forinti = "ほ" Then
                        ' After this chain, TextChanged for txt_KeyWord has fired at most once,
                        ' and only when a table entry matched.
                        txt_KeyWord.Text = Mid(txt_KeyWord.Text, 1, txt_KeyWord.Text.Length - 1) & "ぼ"
                    End If
                End If
                Me.ActiveControl = txt_KeyWord
                ' For a box of n characters this puts the caret at position n. An empty box gives
                ' position 0.
                txt_KeyWord.SelectionStart = txt_KeyWord.TextLength
        End Select

    End Sub

End Class

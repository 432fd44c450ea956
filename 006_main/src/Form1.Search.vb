Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '----- キーワード欄(txt_KeyWord)のフォーカス・マウス -----
    Private Sub txt_KeyWord_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_KeyWord.GotFocus
        ' Focusing the keyword box makes it the target of the on-screen keyboard. Setting forcurs
        ' to 4 makes Forcurs_Box return txt_KeyWord, so the edit buttons below act on it.
        ' nMouseForcus is set to the same number.
        Me.forcurs = 4
        Me.nMouseForcus = 4
        Call Back_Set(0)
    End Sub

    ''' <summary>
    ''' Entering the keyword panel, the box or its label each sets nMouseForcus to 4 and calls
    ''' Back_Set(1). Focus passes 0 to Back_Set instead of 1, but uses the same number 4.
    ''' </summary>
    Private Sub pl_Keyword_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Keyword.MouseEnter
        Me.nMouseForcus = 4
        Call Back_Set(1)
    End Sub

    Private Sub txt_KeyWord_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_KeyWord.MouseEnter
        Me.nMouseForcus = 4
        Call Back_Set(1)
    End Sub

    Private Sub Label6_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.MouseEnter
        Me.nMouseForcus = 4
        Call Back_Set(1)
    End Sub

    ''' <summary>
    ''' Leaving the panel or the label calls Back_Clear. Leaving the text box itself has no handler
    ''' here.
    ''' </summary>
    Private Sub pl_Keyword_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Keyword.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label6_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.MouseLeave
        Call Back_Clear()
    End Sub

    '----- キーボード：数字・英字・＊はキーの文字をそのまま足す -----
    Private Sub M_B0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B0.Click, M_B1.Click, M_B2.Click, M_B3.Click, M_B4.Click, M_B5.Click, M_B6.Click, M_B7.Click, M_B8.Click, M_B9.Click
        ' All ten digit keys share one handler. The sender is not passed on to M_Btm_Click.
        M_Btm_Click()
    End Sub

    Private Sub M_Ba_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Ba.Click, M_Bb.Click, M_Bc.Click, M_Bd.Click, M_Be.Click, M_Bf.Click, M_Bg.Click, M_Bh.Click, M_Bi.Click, M_Bj.Click, M_Bk.Click, M_Bl.Click, M_Bm.Click, _
            M_Bn.Click, M_Bo.Click, M_Bp.Click, M_Bq.Click, M_Br.Click, M_Bs.Click, M_Bt.Click, M_Bu.Click, M_Bv.Click, M_Bw.Click, M_Bx.Click, M_By.Click, M_Bz.Click
        M_Btm_Click()
    End Sub

    '＊は検索で「なんでもよい文字」(%)になる
    Private Sub M_B013_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B013.Click
        M_Btm_Click()
    End Sub

    ''' <summary>
    ''' forcurs の入力欄(1:本のなまえ 2:かいたひと 3:本のないよう 4:キーワード)。0 のときは Nothing。
    ''' </summary>
    Private Function Forcurs_Box() As TextBox
        ' The number comes from the GotFocus handlers that set forcurs. Any value outside 1 to 4
        ' gives Nothing, and then the sound-mark, backspace and space handlers exit without
        ' changing anything.
        Select Case forcurs
            Case 1
                Return Me.txt_Syomei
            Case 2
                Return Me.txt_Tyosyameir
            Case 3
                Return Me.txt_Naiyou
            Case 4
                Return Me.txt_KeyWord
        End Select
        Return Nothing
    End Function

    '日本語打ち半濁点加工処理(は行 → ぱ行。゛を押したあとの ば行 も ぱ行 にする)
    Private Sub M_B012_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B012.Click
        Dim txt As TextBox = Forcurs_Box()
        If txt Is Nothing Then
            Exit Sub
        End If
        ' Only the last character is converted. InStr is 1-based and both lists hold ten
        ' characters in matching order, so the found position picks the ぱ-row character: a last ほ
        ' is position 5 and becomes ぽ, a last ば is position 6 and becomes ぱ. Any other last
        ' character, or an empty box, leaves the text unchanged.
        If txt.Text.Length > 0 Then
            Dim iPos As Integer = InStr("はひふへほばびぶべぼ", txt.Text.Substring(txt.Text.Length - 1, 1))
            If iPos > 0 Then
                txt.Text = Mid(txt.Text, 1, txt.Text.Length - 1) & Mid("ぱぴぷぺぽぱぴぷぺぽ", iPos, 1)
            End If
        End If
        ' Focus goes back to the box and the caret moves to its end, so the next key press or
        ' typed character follows the new text.
        Me.ActiveControl = txt
        txt.SelectionStart = txt.TextLength
    End Sub

    '１もじけす：最後の１文字を消す
    Private Sub M_Bdel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bdel.Click
        Dim txt As TextBox = Forcurs_Box()
        If txt Is Nothing Then
            Exit Sub
        End If
        ' Mid with length Length-1 keeps all but the last character, so "ほん" becomes "ほ". An empty
        ' box is skipped because Mid would get a negative length.
        If txt.Text.Length > 0 Then
            txt.Text = Mid(txt.Text, 1, txt.Text.Length - 1)
        End If
        Me.ActiveControl = txt
        txt.SelectionStart = txt.TextLength
    End Sub

    '１もじあける：全角の空白を足す(検索では言葉の区切り)
    Private Sub M_Bsp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bsp.Click
        Dim txt As TextBox = Forcurs_Box()
        If txt Is Nothing Then
            Exit Sub
        End If
        txt.Text = txt.Text & "　"
        Me.ActiveControl = txt
        txt.SelectionStart = txt.TextLength
    End Sub

    'やりなおし：入力欄をすべて空にして、キーワードから入れなおす
    Private Sub M_Bre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Bre.Click
        ' All four boxes are cleared, not only the current one. Focus moves to txt_KeyWord, whose
        ' GotFocus handler sets forcurs to 4.
        Me.txt_KeyWord.Text = ""
        Me.txt_Syomei.Text = ""
        Me.txt_Tyosyameir.Text = ""
        Me.txt_Naiyou.Text = ""
        Me.ActiveControl = Me.txt_KeyWord
    End Sub

    '********************************************************************
    '処理名    ：検索（さがす）
    '機能      ：入力欄の言葉で本を探し、一覧を表示する
    '返り値　　：なし
    '機能説明　：言葉は SearchKey(0) に入れて Set_SQL が条件にする。0 件のときは知らせて入力画面のまま。
    '********************************************************************
    Private Sub but_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click
        Dim strWord As String

        ' The wait cursor stays on while Set_SQL runs. Both result branches set it back to Arrow.
        Me.Cursor = Cursors.WaitCursor
        Me.tblStyle.MappingName = "検索"

        ' String.Trim removes whitespace at both ends, including full-width spaces added by M_Bsp.
        ' A box holding only spaces therefore adds nothing to the caption built below.
        Me.SearchKey(0).SearchItemFrom = Me.txt_KeyWord.Text.Trim
        Me.SearchKey(0).Syomei = Me.txt_Syomei.Text.Trim
        Me.SearchKey(0).Tyosyamei = Me.txt_Tyosyameir.Text.Trim
        Me.SearchKey(0).Naiyou = Me.txt_Naiyou.Text.Trim

        Call Set_SQL()

        ' The hit count is read from tblSearch only after Set_SQL has run. A count of zero takes
        ' the message branch, and the input panels stay on screen.
        Me.Rec_Count = Me.tblSearch.Rows.Count
        If Me.Rec_Count > 0 Then
            ' The four trimmed values are joined with no separator for the caption. When all four
            ' are empty, the group caption is left as it was.
            strWord = Me.SearchKey(0).SearchItemFrom & Me.SearchKey(0).Syomei & Me.SearchKey(0).Tyosyamei & Me.SearchKey(0).Naiyou
            If strWord <> "" Then
                Me.grp_Search.Text = "「" & strWord & "」" & LOCAL_MSG(0)
            End If
            ' Both #,##0 and #,### group thousands, so 1234 becomes "1,234". They differ only at
            ' zero, which cannot reach this branch.
            Me.Label9.Text = Format(Me.Rec_Count, "#,##0") & LOCAL_MSG(1)
            Me.Grid_Search.CaptionText = "本のかず　-　[ 1 / " & Format(Me.Rec_Count, "#,###") & " ]"
            ' Switching to the list makes Panel5 visible. but_Decision_Click and M_Button51_Click
            ' read Panel5 to tell which screen is shown.
            Call Disp_Change(True)
        Else
            ' The cursor is reset before the modal message box, so it does not look busy while the
            ' message waits.
            Me.Cursor = Cursors.Arrow
            MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")
        End If

        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' 一覧の画面(True)と入力の画面(False)を切り替える。
    ''' </summary>
    Private Sub Disp_Change(ByVal blnList As Boolean)
        With Me
            ' Panel5 holds the list. The input panels and the edit keys M_Bre, M_Bdel and M_Bsp
            ' always take the opposite visibility.
            .Panel5.Visible = blnList

            .Panel1.Visible = Not blnList
            .Panel2.Visible = Not blnList
            .Panel3.Visible = Not blnList
            .Panel6.Visible = Not blnList
            .Panel4.Visible = Not blnList

            .M_Bre.Visible = Not blnList
            .M_Bdel.Visible = Not blnList
            .M_Bsp.Visible = Not blnList

            .Label4.Visible = blnList
            .Label5.Visible = blnList
            .Label8.Visible = blnList
            .PictureBox4.Visible = blnList
            .PictureBox3.Visible = blnList
            .PictureBox1.Visible = blnList
            .GroupBox1.Visible = blnList
            .Label7.Visible = blnList
            .Label9.Visible = blnList
        End With
        ' Only the return to input resets the grp_Search caption. The list caption is set by
        ' but_search_Click before this call.
        If Not blnList Then
            Me.grp_Search.Text = "じょうけんをにゅうりょくしてください。"
        End If
    End Sub

    '********************************************************************
    '処理名    ：並替え決定（きめる）
    '機能      ：並替えの項目を NarabikaeKensaku.xml に書き、一覧を並べなおす
    '********************************************************************
    Private Sub but_Decision_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Decision.Click
        Dim xml As String
        Dim cob As ComboBox

        ' One Personal1 element is written per non-empty combo, in the order cob_Narabi1, 2, 3. If
        ' only the first and third are set, the file holds two elements, first then third, so the
        ' gap closes up and priority follows combo order.
        xml = "<?xml version='1.0' encoding='utf-8'?>"
        xml += "<NARABIKAE_DATA>"
        For Each cob In New ComboBox() {Me.cob_Narabi1, Me.cob_Narabi2, Me.cob_Narabi3}
            If cob.Text <> "" Then
                xml += "<Personal1>" & cob.Text & "</Personal1>"
            End If
        Next
        xml += "</NARABIKAE_DATA>"

        ' The string is parsed into an XmlDocument and saved to KensakuFILENAME. If Save fails,
        ' the error text is shown and the method returns before any re-sort.
        Dim m_xml As New System.Xml.XmlDocument
        m_xml.LoadXml(xml)
        Try
            m_xml.Save(KensakuFILENAME)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        '一覧を表示しているときは並べなおす
        If Me.Panel5.Visible = True Then
            Call Set_SQL()
        End If
    End Sub

    '********************************************************************
    '処理名    ：もどる
    '機能      ：一覧からは入力の画面へもどる。入力の画面からは閉じる。
    '********************************************************************
    Private Sub M_Button51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_Button51.Click
        ' Panel5's visibility is the screen state. From the list, the form returns to input and
        ' focus goes back to the box recorded in forcurs. From input, the form closes.
        If Me.Panel5.Visible = True Then
            Call Disp_Change(False)
            If Forcurs_Box() IsNot Nothing Then
                Me.ActiveControl = Forcurs_Box()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' 一覧の行を選んだとき。予約の列(Flg_Yoyaku=1 のときだけある)は予約画面、ないようの列は本のくわしい画面を開く。
    ''' 行の項目は Set_SQL の SELECT の順: 0 書名, 1 著者名, 2 出版社, [3 予約], 詳細, ID, 帯出禁止カウント, 蔵書数, 請求番号。
    ''' </summary>
    Private Sub Grid_Search_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged
        Dim iSyousai As Integer     '詳細(絵)の列
        Dim strZoom As String

        If tblSearch.Rows.Count = 0 Then
            Grid_Search.CaptionText = "本のかず　-　"
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The detail column moves right by one when the reserve column exists. With Flg_Yoyaku 1,
        ' 予約 is at 3, 詳細 at 4 and the ID at 5; otherwise 詳細 is at 3 and the ID at 4.
        iSyousai = IIf(Flg_Yoyaku = 1, 4, 3)

        ' The whole row is selected and its index kept in lastRow. The caption shows the row
        ' 1-based with the title from column 0, so index 0 of 25 rows shows "[ 1 / 25 ]".
        Dim rowNumber As Integer = Grid_Search.CurrentCell.RowNumber
        Grid_Search.Select(rowNumber)
        lastRow = rowNumber

        Grid_Search.CaptionText = "本のかず　-　[ " & Format(rowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(lastRow).Item(0))

        ' With no reserve column, iSyousai - 1 is 2 (出版社). That case still matches, but the
        ' Flg_Yoyaku test inside makes it do nothing.
        Select Case Grid_Search.CurrentCell.ColumnNumber
            Case iSyousai - 1
                '予約：かりられない本(Zoom_1,Zoom_2,Zoom_3)はことわる
                If Flg_Yoyaku = 1 Then
                    ' The check is a substring search of the 詳細 cell's text, so any of the three
                    ' file names anywhere in that value refuses the reservation.
                    strZoom = CStr(tblSearch.Rows(rowNumber).Item(iSyousai))
                    If InStr(strZoom, "Zoom_3.bmp") > 0 OrElse InStr(strZoom, "Zoom_2.bmp") > 0 OrElse InStr(strZoom, "Zoom_1.bmp") > 0 Then
                        Me.Cursor = Cursors.Arrow
                        MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' After the refusal, the current cell is moved to column 0 before leaving,
                        ' as the normal path does at the end.
                        Grid_Search.CurrentCell = New DataGridCell(rowNumber, 0)
                        Exit Sub
                    End If

                    Dim Etc_Yoyaku As New frm_Etc_Yoyaku

                    Etc_Yoyaku.OwnerFormName = Me.Name
                    ' Both the reserve screen and the detail screen take the book ID from the
                    ' column right after 詳細, iSyousai + 1.
                    Etc_Yoyaku.txt_BookID = CStr(tblSearch.Rows(rowNumber).Item(iSyousai + 1))
                    Etc_Yoyaku.lbl_BookCode.Text = "蔵書番号"
                    Etc_Yoyaku.lbl_BookCode1.Text = CStr(tblSearch.Rows(rowNumber).Item(iSyousai + 1))
                    ' ShowDialog blocks, so the cell and cursor resets below run only after the
                    ' reserve screen closes.
                    Etc_Yoyaku.ShowDialog()
                End If

            Case iSyousai
                Dim Etc_Yoyaku_Detail As New frm_Etc_BookID_Detail

                Etc_Yoyaku_Detail.OwnerFormName = Me.Name
                Etc_Yoyaku_Detail.txt_BookID = CStr(tblSearch.Rows(rowNumber).Item(iSyousai + 1))
                ' The detail screen is also modal; control returns here only when it closes.
                Etc_Yoyaku_Detail.ShowDialog()

        End Select

        ' 列 0 へもどしておくと、同じ絵をもう一度押したときも開く
        Grid_Search.CurrentCell = New DataGridCell(rowNumber, 0)

        Me.Cursor = Cursors.Arrow
    End Sub

End Class

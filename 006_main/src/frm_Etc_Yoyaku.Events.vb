Imports System.Drawing.Printing

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "キー処理"
    ''' <summary>
    ''' Enter moves focus to the next tab stop, wrapping from the last control back to the first.
    ''' </summary>
    Private Sub frm_Etc_Yoyaku_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'フォーカスの移動
        If e.KeyChar = ChrW(Keys.Return) Then
            ' 利用者一覧が出ているときは、一覧の Enter (LV_User_KeyDown) で選ぶ
            If Panel_User.Visible Then
                Exit Sub
            End If
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub
#End Region

#Region "利用者番号の入力"
    ''' <summary>
    ''' Codes 48 to 57 are the digits and 8 is BackSpace; letters pass in either case because the
    ''' upper-cased key is compared with A to Z, and every other character is dropped.
    ''' </summary>
    Private Sub txt_Code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Code.KeyPress
        '数字・英字・BackSpace 以外は入力不可 (Enter はフォームの KeyPress で次の項目へ移る)
        If e.KeyChar < Chr(48) Or Chr(57) < e.KeyChar Then
            If e.KeyChar <> Chr(8) Then
                If (Char.ToUpper(e.KeyChar) < "A"c OrElse Char.ToUpper(e.KeyChar) > "Z"c) Then
                    e.Handled = True
                End If
            End If
        End If
    End Sub

    Private Sub txt_Code_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_Code.Validating
        ' An empty box may lose focus.
        If txt_Code.Text = "" Then
            Exit Sub
        End If
        ' 0 番の利用者はいないので、消してフォーカスを残す
        If IsNumeric(txt_Code.Text.Trim) = True Then
            ' CDbl turns "0", "000" or "0.0" into 0, so each of these is cleared; text that is not
            ' numeric passes here and is checked in Validated.
            If CDbl(txt_Code.Text.Trim) = 0 Then
                txt_Code.Text = ""
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 利用者番号から利用者を出し、表示中の本をその利用者で予約する
    ''' </summary>
    Private Sub txt_Code_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Code.Validated
        Dim serchRtnStr As String

        ' Nothing is redone when the box is empty or still equals the value held in Tag.
        If txt_Code.Text.Length = 0 Or txt_Code.Text = txt_Code.Tag Then
            Exit Sub
        End If

        '入力した番号の全角を半角に変換する
        If Not IsHalf(txt_Code.Text) = True Then
            ' Full-width digits such as "１２３" become "123" before the cuts below, so those cuts
            ' count half-width characters.
            txt_Code.Text = StrConv(txt_Code.Text, VbStrConv.Narrow)
        End If

        'チェックデジット付きのカードは 10 桁まで、CD_FLG2 は末尾の 1 文字を消す
        If CD_FLG = True Then
            ' With CD_FLG an 11-character read like "12345678901" keeps "1234567890"; shorter text
            ' is left as it is.
            txt_Code.Text = Mid(txt_Code.Text, 1, 10)
        End If
        If CD_FLG2 = True Then
            ' With CD_FLG2 the last character is dropped, e.g. "123456" becomes "12345"; when both
            ' flags are on, both cuts apply in this order.
            Cute_Len = Len(txt_Code.Text)
            txt_Code.Text = Mid(txt_Code.Text, 1, Cute_Len - 1)
        End If

        'その他の利用者番号で読んだときは、利用者番号に置き換える
        If m_bOthersGuestNo1 Then
            serchRtnStr = m_ClsSerchCute.SerchGuestNo(txt_Code.Text)
            ' An empty result keeps the number as read.
            If serchRtnStr <> "" Then txt_Code.Text = serchRtnStr
        End If

        ' Letters let through by KeyPress are rejected here unless SearchGuestNo replaced them;
        ' School_Mode 0 picks the message written in hiragana.
        If IsNumeric(txt_Code.Text) = False Then
            If School_Mode = 0 Then
                MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            txt_Code.Text = ""
            txt_Code.Focus()
            Exit Sub
        End If

        SearchUserInfo(txt_Code.Text)
        ' 利用者がいなければ SearchUserInfo が番号を消している
        If txt_Code.Text <> "" Then
            YoyakuUserSerch()
        End If
    End Sub

    Private Sub but_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Search.Click
        ' The search form writes the choice through frm_Etc_Yoyaku_Instance.txt_UserCodeText, so
        ' that instance must be this form and Me.Name must be "frm_Etc_Yoyaku" for the number to
        ' arrive.
        Dim fUserSearch As New main.frm_Etc_UserSearch

        'ユーザー検索 OPEN (選んだ番号は txt_UserCodeText で入る)
        fUserSearch.OwnerFormName = Me.Name

        ' Only OK, which the search form sets after a choice, leads on; closing it any other way
        ' just returns focus.
        If fUserSearch.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' 本が出ていれば、その利用者で予約する
            If txt_Code.Text <> "" And lbl_BookCode1.Text.Trim <> "" Then
                YoyakuUserSerch()
            End If
        End If
        txt_Name.Focus()
    End Sub
#End Region

#Region "蔵書の選択"
    Private Sub but_BookSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_BookSearch.Click
        Dim fBookSearch As New frm_14_Search

        '蔵書検索 OPEN (見つけた本は検索画面の予約欄から予約する)
        fBookSearch.OwnerFormName = Me.Name
        ' ShowDialog blocks until the search form closes, so the reload below sees reservations
        ' made there.
        fBookSearch.ShowDialog()

        ' 検索画面から入った予約も予約帳に出す
        frm_Etc_Yoyaku_Instance = Me
        ' frm_Etc_Yoyaku_Instance is pointed back at this form before the reload.
        YoyakuSearch()
    End Sub

    Private Sub DG_Ranking_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG_Ranking.Click
        Dim i As Integer

        ' An empty ranking has no current row to read.
        If tblRank.Rows.Count = 0 Then
            Exit Sub
        End If
        i = DG_Ranking.CurrentCell.RowNumber
        DG_Ranking.Select(i)

        ' 選んだ順位の本を予約する本にして、その本の予約を予約帳に出す
        SearchBookInfo(0, CStr(tblRank.Rows(i)("ID")))
        ' Me.Id is checked after the lookup; when it is 0 the ranking stays shown and the book
        ' code is not changed.
        If Me.Id <> 0 Then
            lbl_BookCode1.Text = CStr(Me.Id)
            Me.Grid_Yoyaku.Visible = True
            Me.DG_Ranking.Visible = False
        End If
    End Sub
#End Region

#Region "予約帳"
    Private Sub Grid_Yoyaku_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.Click
        If tblYoyaku.Rows.Count = 0 Then
            Exit Sub
        End If
        Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
    End Sub

    Private Sub Grid_Yoyaku_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.CurrentCellChanged
        ' With no rows the caption is cleared instead of showing a count.
        If tblYoyaku.Rows.Count = 0 Then
            Grid_Yoyaku.CaptionText = ""
            Exit Sub
        End If
        Dim rowNumber As Integer = Grid_Yoyaku.CurrentCell.RowNumber
        Grid_Yoyaku.Select(rowNumber)
        ' The caption shows a 1-based position, e.g. the 3rd of 1250 rows reads "[ 3 / 1,250 ]".
        Grid_Yoyaku.CaptionText = Me.Text & "　-　[ " & Format(rowNumber + 1, "#,###") & " / " & Format(tblYoyaku.Rows.Count, "#,###") & " ]"
    End Sub

    Private Sub but_Release_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Release.Click
        '選択解除
        For i As Integer = 0 To tblYoyaku.Rows.Count - 1
            ' Column 0 holds each row's check mark; every row is set to False.
            tblYoyaku.Rows(i).Item(0) = False
        Next
    End Sub
#End Region

#Region "一覧印刷"
    ''' <summary>
    ''' A new document is made for each preview, and WithEvents attaches the handlers below to
    ''' whichever object it holds.
    ''' </summary>
    Private WithEvents m_PrintDoc As PrintDocument
    ''' <summary>
    ''' Index of the next row to print; it carries over from one page to the next.
    ''' </summary>
    Private m_PrintRow As Integer

    Private Sub but_Ichiran_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Ichiran.Click
        If tblYoyaku.Rows.Count = 0 Then
            Exit Sub
        End If
        m_PrintDoc = New PrintDocument
        m_PrintDoc.DocumentName = Me.Text
        Dim dlg As New PrintPreviewDialog
        dlg.Document = m_PrintDoc
        ' The preview renders every page, and printing from the preview renders them again; each
        ' run starts with BeginPrint.
        dlg.ShowDialog()
        dlg.Dispose()
        m_PrintDoc.Dispose()
    End Sub

    Private Sub m_PrintDoc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles m_PrintDoc.BeginPrint
        ' Resetting here makes each preview or print run start from the first row instead of where
        ' the last run stopped.
        m_PrintRow = 0
    End Sub

    ''' <summary>
    ''' 予約帳を 1 行ずつ (予約日・書名・学年・組・番号・氏名) 印刷する。ページに入らない行は次のページへ。
    ''' </summary>
    Private Sub m_PrintDoc_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles m_PrintDoc.PrintPage
        Dim fnt As New Font(Me.Font.FontFamily, 10)
        ' Left offsets of the six columns from the left margin in the page's default hundredths of
        ' an inch, so the title column starts 0.9 inch in.
        Dim x() As Integer = {0, 90, 400, 450, 500, 550}
        ' These are the tblYoyaku column names read for each row; the printed headings come from
        ' LOCAL_MSG(1) to LOCAL_MSG(6).
        Dim cols() As String = {"予約日", "書名", "学年", "クラス", "出席番号", "生徒氏名"}
        ' Each row advances by lineH plus the extra 4 added before it.
        Dim lineH As Single = fnt.GetHeight(e.Graphics) + 4
        Dim y As Single = e.MarginBounds.Top

        e.Graphics.DrawString(Gakkou.Text & "　" & Me.Text & "　" & Format(Now, "yyyy/MM/dd"), fnt, Brushes.Black, e.MarginBounds.Left, y)
        y += lineH * 2
        For c As Integer = 0 To cols.Length - 1
            e.Graphics.DrawString(LOCAL_MSG(c + 1), fnt, Brushes.Black, e.MarginBounds.Left + x(c), y)
        Next
        y += lineH
        e.Graphics.DrawLine(Pens.Black, e.MarginBounds.Left, y, e.MarginBounds.Right, y)

        ' A row is printed only while two more line heights fit above the bottom margin; e.g. with
        ' lineH 20 and the bottom at 1000, no row starts once y reaches 960.
        Do While m_PrintRow < tblYoyaku.Rows.Count AndAlso y + lineH * 2 < e.MarginBounds.Bottom
            y += 4
            For c As Integer = 0 To cols.Length - 1
                Dim v As Object = tblYoyaku.Rows(m_PrintRow)(cols(c))
                Dim s As String = ""
                If Not IsDBNull(v) Then
                    ' Column 0 is the reservation date and is printed as a date; other columns
                    ' print as text, and NULL prints blank.
                    s = If(c = 0, Format(v, "yyyy/MM/dd"), CStr(v))
                End If
                e.Graphics.DrawString(s, fnt, Brushes.Black, e.MarginBounds.Left + x(c), y)
            Next
            y += lineH
            m_PrintRow += 1
        Loop
        ' When rows remain, PrintPage runs again for a new page, redraws the title and headings,
        ' and continues from m_PrintRow.
        e.HasMorePages = (m_PrintRow < tblYoyaku.Rows.Count)
        fnt.Dispose()
    End Sub
#End Region

#Region "戻る"
    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub
#End Region

End Class

' Handles each code typed or scanned into txt_AllCode on the rental form and routes it to a
' command, a book loan, a book return or a patron lookup. Validating runs first and turns codes
' starting with "F" into function-key actions, clearing the box so that Validated then stops at
' its empty check. Validated cleans the text, maps alternate numbers through m_ClsSerchCute,
' rejects non-numeric input and then branches on whether the number falls in the book range or the
' student range of m_gBaseInfo. Form-level fields such as m_strBeforeGuest, m_strBeforeBookNo and
' lbl_Proc.Text carry state from one scan to the next. GetRentalSerch clears the lending flag in
' Ｔ＿貸出 for one registration number.
Option Strict Off
Option Explicit On 

Imports PRJ_SPJr.Cls.Model
Imports System.IO
Imports System.Data.SqlClient
Imports PRJ_SPJr.Cls
Imports PRJ_SPJr.Cls.Control
Imports PRJ_SPJr.UserSettingFile


Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '****************可能予約数***********************
    '*********************************************

    Private Sub txt_AllCode_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_AllCode.Validating
        ' An empty box or any text not starting with "F" is left for the Validated handler, which
        ' treats it as a book or patron number.
        If txt_AllCode.Text = "" Then Exit Sub
        If txt_AllCode.Text.Substring(0, 1) <> "F" Then Exit Sub

        ' Each command code calls FunctionKey with the key of the same number; codes 1, 2 and 10
        ' clear the form first, and the box is emptied after each so that Validated exits at once
        ' instead of parsing the code as a number.
        Select Case txt_AllCode.Text
            Case "F000000001"
                FormInfoClear(True)
                FunctionKey(Keys.F1)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000002"
                FormInfoClear(True)
                FunctionKey(Keys.F2)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000003"
                FunctionKey(Keys.F3)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000004"
                FunctionKey(Keys.F4)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000005"
                FunctionKey(Keys.F5)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000006"
                ' Code 6 sets the form colours and puts m_LOCAL_MSG(10), the label the lending
                ' branches below test for, into lbl_Proc before F6 runs.
                Me.BackColor = Color.AliceBlue
                lbl_Proc.Text = m_LOCAL_MSG(10)
                lbl_Proc.BackColor = Color.Blue
                lbl_Proc.ForeColor = Color.White
                FunctionKey(Keys.F6)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000007"
                FunctionKey(Keys.F7)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000008"
                FunctionKey(Keys.F8)
                txt_AllCode.Text = ""
                txt_AllCode.Focus()
            Case "F000000010"
                FormInfoClear(True)
                FunctionKey(Keys.F10)
                txt_AllCode.Text = ""
        End Select
    End Sub


    Private Sub txt_AllCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_AllCode.Validated
        Dim Start0 As Integer = System.Environment.TickCount()
        Dim Start1 As Integer = System.Environment.TickCount()

        ' An empty box ends here, which is how command codes cleared in Validating skip all of the
        ' processing below.
        If txt_AllCode.Text = "" Then Exit Sub
        Mssage.BackColor = Color.LightYellow
        Mssage.Text = ""
        '半角チェック
        If IsHalf(txt_AllCode.Text) = False Then
            ' Full-width input is narrowed first so that the length cuts and IsNumeric below see
            ' half-width digits.
            txt_AllCode.Text = StrConv(txt_AllCode.Text, VbStrConv.Narrow)
        End If

        '2015.01.29 Add Start
        If CD_FLG Then
            ' With CD_FLG set, only the first 10 characters are kept; for example, "123456789012"
            ' becomes "1234567890".
            txt_AllCode.Text = Mid(txt_AllCode.Text, 1, 10)
        End If
        ' The length guard matters because with an empty string Cute_Len - 1 would be -1, which
        ' Mid rejects; with CD_FLG2 the last character is dropped, so "1234567890X" becomes
        ' "1234567890".
        If Len(txt_AllCode.Text) > 0 Then
            If CD_FLG2 Then
                Cute_Len = Len(txt_AllCode.Text)
                txt_AllCode.Text = Mid(txt_AllCode.Text, 1, Cute_Len - 1)
            End If
        End If

        Dim enc As System.Text.Encoding
        Dim str As String = ""

        ' The book lookup runs first, and the patron lookup runs only when it returns an empty
        ' string; a non-empty result replaces the typed text.
        If m_bOthersBookNo1 Then          '20121213
            str = m_ClsSerchCute.SerchBookNo(txt_AllCode.Text)
        End If

        If str <> "" Then
            txt_AllCode.Text = str
        Else
            If m_bOthersGuestNo1 Then     '20121213
                str = m_ClsSerchCute.SerchGuestNo(txt_AllCode.Text)
                If str <> "" Then
                    txt_AllCode.Text = str
                End If
            End If
        End If

        ' When either lookup is enabled, text longer than 19 Shift_JIS bytes is cut by decoding
        ' only its first 20 bytes; a 25-byte entry keeps 20.
        If m_bOthersBookNo1 OrElse m_bOthersGuestNo1 Then     '20121213
            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
            If enc.GetByteCount(txt_AllCode.Text) > 19 Then
                txt_AllCode.Text = New String(enc.GetChars(enc.GetBytes(txt_AllCode.Text), 0, 20))
                ' カーソルを末尾に移動
                txt_AllCode.SelectionStart = Len(txt_AllCode.Text)
            End If
        Else
            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If
        '2015.01.29 Add End

        If Len(txt_AllCode.Text) > 0 AndAlso Not IsNumeric(txt_AllCode.Text) Then
            ' Anything still non-numeric is rejected; the message is shown in kana when
            ' m_School_Mode is 0 and in kanji otherwise, then the box is cleared.
            If m_School_Mode = 0 Then
                MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            txt_AllCode.Focus()
            txt_AllCode.Text = ""
            Exit Sub
        End If

        '数字が入力された後、バーコードか、キーボードの入力する情報を分離する必要です。
        '端末の場合
        If Group_Code.Visible = True AndAlso Len(txt_AllCode.Text) > 0 Then
            '資料
            If m_gBaseInfo.BookStartNo <= txt_AllCode.Text And txt_AllCode.Text <= m_gBaseInfo.BookEndNo Then
                ' Book-range number. Every path inside this block ends with Exit Sub, so the
                ' student-range test below only sees numbers outside the book range. This branch,
                ' like the rest of the handler, runs only while Group_Code is visible.
                Mssage.BackColor = Color.LightYellow
                txt_BooksCode.Text = txt_AllCode.Text
                ' The number is saved because txt_AllCode is cleared before the reservation check
                ' at the end of the return path, which still needs it.
                m_strBeforeBookNo = txt_BooksCode.Text '2012.6.15
                ' Lending happens only when lbl_Proc shows the lending label and a patron is
                ' already loaded; a book scanned without a patron, or in any other mode, goes to
                ' the return path.
                If lbl_Proc.Text = m_LOCAL_MSG(10) AndAlso txt_GuestCode.Text <> "" Then
                    Dim S_Mssage As String

                    '*************貸出処理時のBook存在チェック**********NO2
                    If GetBookInfo(CDbl(txt_AllCode.Text)) = False Then
                        ' An unknown book clears all book and result fields and ends processing,
                        ' leaving the loaded patron in place.
                        txt_AllCode.Focus()
                        txt_AllCode.Text = ""
                        txt_BooksCode.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                        Label1.Text = ""
                        Label2.Text = "さんが"
                        lbl_siryoumei.Text = ""
                        lbl_action.Text = ""
                        txt_AllCode.Focus()
                        Mssage.BackColor = Color.LightYellow
                        Exit Sub
                    End If
                    '*****************************************************NO2

                    '** 予約中のBookか?Check
                    '****貸出処理は予約含む処理を行わないように変更 AddkbYOYAKUzumi Start
                    If lbl_Proc.Text = m_LOCAL_MSG(10) AndAlso YOYAKU_CNT <> 0 Then   'Youyaku =0 の場合はCheckしないようにする
                        ' The reservation check runs only while YOYAKU_CNT is non-zero. When
                        ' Yoyaku_z returns 1, YoyakuBook2 is checked against Riyousya_Ck, and a
                        ' false result blocks the loan. Otherwise m_LOCAL_MSG(18) is shown as a
                        ' notice and the loan continues.
                        If Yoyaku_z() = 1 Then                  '2012.06.15 予約残のNoをSet
                            Riyousya_Ck = txt_GuestCode.Text
                            If YoyakuBook2(txt_BooksCode.Text) = False Then
                                Mssage.Text = ""
                                Mssage.Text = "先に予約している利用者がいるので、貸出できません。"
                                Call Chenge_Color(2)
                                ' After a refusal, focus returns to the box the patron is entered
                                ' in next: txt_AllCode when Group_Code is visible, txt_GuestCode
                                ' otherwise.
                                FormInfoClear(True)
                                If Group_Code.Visible = True Then
                                    txt_AllCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    txt_AllCode.Focus()
                                Else
                                    txt_GuestCode.Text = ""
                                    txt_BooksCode.Text = ""
                                    txt_GuestCode.Focus()
                                End If
                                Exit Sub
                            End If
                        Else
                            S_Mssage = m_LOCAL_MSG(18)
                            Mssage.Text = S_Mssage
                            Call Chenge_Color(3)
                        End If
                        '****貸出処理は予約含む処理を行わないように変更 AddkbYOYAKUzumi END
                        '予約の可能数チェック
                        If txt_GuestCode.Text = "" Then
                            ' This clears the form when no patron code is left at this point.
                            FormInfoClear(True)
                        End If
                    End If
                    If txt_GuestCode.Text = "0" Then
                        '未登録貸出
                        If txt_BooksCode.Text = "" Then
                            ' Guest code "0" is the unregistered-loan path; the loan is recorded
                            ' and then the class-level list and counts are refreshed from the
                            ' saved department, grade and class values instead of a personal
                            ' history.
                            Exit Sub
                        End If
                        Call DataSetKasidasi()                              '貸し出しデータセット
                        '2015.02.04 Add Start
                        Call CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        '2015.02.04 Add End
                    Else
                        '登録ユーザーの貸出
                        If txt_BooksCode.Text = "" Then
                            Exit Sub
                        End If

                        '複本対応
                        If m_gBaseInfo.Mediumcheck Then
                            ' With Mediumcheck on, Return_bai runs with the guest type converted
                            ' to Integer before the loan data is set.
                            Call Return_bai(CInt(m_strGuestType))
                        End If

                        Call DataSetKasidasi()                              '貸し出しデータセット
                        If txt_GuestCode.Text <> "" Then
                            '学生情報をテキストにセッティングすると同時に、貸出履歴を表示する
                            Call CreateRentalHistory(txt_GuestCode.Text)
                        End If
                    End If
                    ' After a loan, the scan box is emptied and refocused so the next book can be
                    ' read for the same patron.
                    txt_AllCode.Focus()
                    txt_AllCode.Text = ""
                    Exit Sub
                Else
                    '返却処理
                    '***************返却対象者存在チェック ***********************NO4
                    If GetRiyouysa(txt_AllCode.Text) = False Then
                        '利用者未貸出チェック
                        If Henkyaku_K(txt_AllCode.Text) = False Then
                            '予約中チェック
                            txt_AllCode.Text = ""
                            ' The return is refused when GetRiyouysa and Henkyaku_K both fail. The
                            ' whole form and the history grid are then cleared, and the message
                            ' depends on the mode: m_LOCAL_MSG(14) in lending mode,
                            ' m_LOCAL_MSG(21) otherwise.
                            txt_GuestCode.Text = ""
                            txt_Simei.Text = ""
                            lbl_Gakka.Text = ""
                            lbl_Gakunen.Text = ""
                            lbl_Class.Text = ""
                            lbl_BookName.Text = ""
                            m_tblRental.Rows.Clear()
                            dgHistory.Refresh()
                            Label1.Text = ""
                            lbl_siryoumei.Text = ""
                            lbl_action.Text = ""
                            txt_BooksCode.Text = ""
                            lbl_BookName.Text = ""
                            lbl_Seikyu.Text = ""
                            Mssage.Text = ""
                            If lbl_Proc.Text = m_LOCAL_MSG(10) Then
                                Mssage.Text = m_LOCAL_MSG(14)        '2012.6.25
                            Else
                                Mssage.Text = m_LOCAL_MSG(21)
                            End If
                            Call Chenge_Color(2)
                            Me.dgHistory.Focus()
                            txt_AllCode.Focus()
                            Exit Sub
                        Else

                            ' When GetRiyouysa fails but Henkyaku_K succeeds, Kanendo_Henkyaku
                            ' still runs, without the CreateMessage call of the other branch.
                            Call Kanendo_Henkyaku(txt_AllCode.Text, False)
                        End If

                    Else
                        '返却処理***************返却対象存在チェック 利用者貸出チェック  追加 *** NO3
                        If Henkyaku_K(txt_AllCode.Text) = False Then
                        Else
                            ' When the patron check passes, Kanendo_Henkyaku runs only if
                            ' Henkyaku_K succeeds, while CreateMessage runs in either case.
                            Call Kanendo_Henkyaku(txt_AllCode.Text, False)
                        End If
                        Call CreateMessage()
                    End If
                    If txt_GuestCode.Text <> "" Then
                        ' Patron and book details are reloaded after the return so that the
                        ' counters and RentalOK_CNT and YOYAKU_CNT used below are current.
                        Call GetStudentInfo(txt_GuestCode.Text)
                    End If

                    If txt_AllCode.Text <> "" Then
                        Call GetBookInfo(txt_AllCode.Text)
                    End If

                    ' The notice appears when the counts are not both zero and the rentable count
                    ' does not exceed the reserved count; for example, 2 and 3 show
                    ' m_LOCAL_MSG(32), and 0 and 0 show nothing.
                    If Not (RentalOK_CNT = 0 And YOYAKU_CNT = 0) And RentalOK_CNT <= YOYAKU_CNT Then
                        Dim S_Mssage As String
                        S_Mssage = m_LOCAL_MSG(32)
                        Mssage.Text = S_Mssage
                        Call Chenge_Color(3)
                    End If

                    '****************************明細画面再表示***********************
                    If txt_AllCode.Text <> "" Then
                        ' The return is recorded for this book number before the result text is
                        ' inspected.
                        Call DataSetHenkyaku(CDbl(txt_AllCode.Text))
                    End If
                    If lbl_action.Text = m_LOCAL_MSG(12) Then
                        ' When lbl_action shows m_LOCAL_MSG(12), the form switches to the
                        ' m_LOCAL_MSG(11) mode. Without Group_Code, the patron box and search
                        ' button are then locked so that only book codes can be entered.
                        Cls = 0
                        lbl_Proc.Text = m_LOCAL_MSG(11)
                        Call Color_Chenge()
                        If Group_Code.Visible = True Then
                            txt_AllCode.Focus()
                        Else
                            txt_GuestCode.ReadOnly = True
                            txt_GuestCode.Enabled = False
                            txt_GuestCode.TabStop = False
                            btn_Search.Enabled = False
                            txt_BooksCode.Enabled = True
                            txt_BooksCode.TabStop = True
                            txt_BooksCode.Focus()            '2012/01/21　追加
                            txt_BooksCode.Focus()
                            Me.Refresh()
                        End If
                        If Mssage.Text = "" Then          'MSG TUIKA 12.06.04
                            ' An empty message line falls back to T_LibraryMessage.
                            Mssage.Text = T_LibraryMessage
                            Call Chenge_Color(1)        '2017.11.27
                        End If
                    End If

                    '最後の件数を表示する
                    If Len(m_strBeforeGuest) > 0 Then
                        ' A previous patron of "0" refreshes the class aggregates as in the
                        ' unregistered loan; any other previous patron has their rental history
                        ' redrawn.
                        If m_strBeforeGuest = 0 Then
                            '2015.02.04 Add start
                            Call CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            Call Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            '2015.02.04 Add end
                        Else
                            Call CreateRentalHistory(m_strBeforeGuest)
                        End If
                    End If

                    If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then
                        ' When the patron has reservations, the first one is loaded, and
                        ' CreateMessage fills the message line only if nothing else is shown.
                        Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))           'Send holding id
                        If Mssage.Text = "" Then          'MSG TUIKA 12.06.04
                            Call CreateMessage()
                        End If
                    End If
                    txt_AllCode.Text = ""
                    '***************返却時予約チェック*****5/29*****NO6
                    If m_gBaseInfo.ReserveIndication = 1 Then                          'SPJr予約を設定するあり？
                        ' With ReserveIndication set to 1, YoyakuBook runs on the saved book
                        ' number in either ReadOnly state, since txt_AllCode has already been
                        ' cleared.
                        If txt_BooksCode.ReadOnly = True Then   '端末の場合
                            YoyakuBook(m_strBeforeBookNo)            'Mssage 返却OKの場合だけ実行
                        ElseIf txt_BooksCode.ReadOnly = False Then
                            YoyakuBook(m_strBeforeBookNo)
                        End If
                    End If
                    ' The book fields are cleared after each return so the next scan starts with
                    ' no book shown.
                    txt_AllCode.Text = ""
                    txt_BooksCode.Text = ""
                    lbl_BookName.Text = ""
                    lbl_Seikyu.Text = ""
                    Exit Sub
                End If
            End If

            '2012.05.30 S
            '利用者
            If m_gBaseInfo.StudentStartNo <= txt_AllCode.Text And txt_AllCode.Text <= m_gBaseInfo.StudentEndNo Then
                ' Student-range number: the action labels are reset before the mode checks.
                Label1.Text = ""
                Label2.Text = "さんが"
                lbl_siryoumei.Text = ""
                lbl_action.Text = ""

                ' In return mode, a patron scan is refused with m_LOCAL_MSG(21) and the box is
                ' emptied.
                If lbl_Proc.Text = m_LOCAL_MSG(11) Then   '返却中は貸出処理バーコードの読み込み無視
                    Mssage.Text = ""
                    Mssage.Text = m_LOCAL_MSG(21)
                    Call Chenge_Color(2)
                    txt_AllCode.Text = ""
                    Exit Sub
                End If

                If lbl_Proc.Text = m_LOCAL_MSG(10) Then      '貸出中は返却処理バーコードの読み込み無視
                    ' The patron is stored in m_strBeforeGuest before any lookup so that
                    ' CreateRentalHistory below can use it.
                    txt_GuestCode.Text = txt_AllCode.Text
                    m_strBeforeGuest = txt_GuestCode.Text       'After Functionを利用してDataGridにリスト後に保存
                    'Bookのコントロールをクリア
                    'Bookは空
                    Start1 = System.Environment.TickCount()
                    txt_BooksCode.Text = ""
                    lbl_BookName.Text = ""
                    lbl_Seikyu.Text = ""
                    lbl_Proc.Text = m_LOCAL_MSG(10)
                    '貸し出し可能か調べる データセットから最大成り出し件数を取得
                    '************ 該当利用者がいなかった場合の処理     Fix 2012/01/21
                    If GetStudentInfo(txt_AllCode.Text) = False Then
                        ' An unknown patron clears the patron, counters, book fields and history
                        ' grid, then shows m_LOCAL_MSG(14).
                        m_tblRental.Clear()
                        txt_AllCode.Text = ""
                        txt_GuestCode.Text = ""
                        m_tblRental.Rows.Clear()
                        dgHistory.DataSource = m_tblRental

                        txt_BooksCode.Text = ""
                        txt_Simei.Text = ""
                        lbl_Gakka.Text = ""
                        lbl_Gakunen.Text = ""
                        lbl_Class.Text = ""
                        txt_KojinKasidasi.Text = ""
                        txt_KojinMihenkyaku.Text = ""
                        txt_KojinEntai.Text = ""
                        txt_KojinYoyaku.Text = ""
                        lbl_BookName.Text = ""
                        lbl_Seikyu.Text = ""
                        Label1.Text = ""
                        Label2.Text = "さんが"
                        lbl_siryoumei.Text = ""
                        lbl_action.Text = ""
                        Mssage.Text = ""
                        Mssage.Text = m_LOCAL_MSG(14)        '2012.6.25
                        Call Chenge_Color(2)
                        txt_AllCode.Focus()
                        Exit Sub
                    End If
                    '学生情報をテキストにセッティングすると同時に、貸出履歴を表示する
                    Call CreateRentalHistory(m_strBeforeGuest)
                    ' m_strBeforeGuest is emptied here, so the test below is true whenever a
                    ' patron code is loaded, and the message and limit checks run for every patron
                    ' scan.
                    Start1 = System.Environment.TickCount()
                    '1回目の処理にメッセージがある場合は利用者が違っても表示を維持するためClear行わない
                    m_strBeforeGuest = "" 'change 0627

                    'UP 2012.06.22
                    '**********************館内配置メモ****************
                    If m_strBeforeGuest <> txt_GuestCode.Text Then    'appended 0627  利用者が前の利用者と違っていたら　※初回は必ず貯まる
                        '***********************館内配置メモ ****************
                        Mssage.Text = T_LibraryMessage
                        ' The patron-specific message from GetUserMessage replaces the library
                        ' message, which comes back if the patron has none.
                        Call Chenge_Color(1)        '2017.11.27
                        Start1 = System.Environment.TickCount()
                        U_LibraryMessage = ""      '2012.10.11　追加
                        U_LibraryMessage = GetUserMessage(txt_GuestCode.Text, Nothing) '利用者に対応した、メッセージの取得

                        Mssage.Text = ""
                        Mssage.Text = U_LibraryMessage '表示内容の変更
                        If Mssage.Text = "" Then          'MSG TUIKA 12.06.04
                            Mssage.Text = ""
                            Mssage.Text = T_LibraryMessage
                            Call Chenge_Color(1)    '2017.11.27
                        End If
                        S_baitai = ""
                        ' Any of these four message combinations is blanked rather than shown.
                        If Mssage.Text = m_LOCAL_MSG(28) OrElse Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) OrElse Mssage.Text = m_LOCAL_MSG(29) OrElse Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then               'KOKO YUSEN 2012.04.17
                            Mssage.Text = ""
                        End If
                        ' A failed SerchRentalPeriod resets the entry fields. The focus goes to
                        ' txt_AllCode when that box is visible, and to txt_GuestCode otherwise.
                        If SerchRentalPeriod() = False Then
                            txt_AllCode.Focus()
                            If txt_AllCode.Visible = True Then      '利用者入力の際
                                txt_AllCode.Text = ""
                                lbl_BookName.Text = ""
                                lbl_Seikyu.Text = ""
                                Label1.Text = ""
                                lbl_siryoumei.Text = ""
                                lbl_action.Text = ""
                                txt_AllCode.Focus()
                            Else                                  '端末の場合
                                txt_BooksCode.Focus()             '2012/0420
                                txt_GuestCode.Text = ""
                                Label1.Text = ""
                                lbl_siryoumei.Text = ""
                                lbl_action.Text = ""
                                txt_GuestCode.Focus()

                            End If
                            Exit Sub
                        End If
                        Start1 = System.Environment.TickCount()
                        ' Guest types 0, 1 and 2 all run SerchKasidasiSassuu when Mediumcheck is
                        ' off, and a failure ends processing; other types and the Mediumcheck case
                        ' skip the count check.
                        Dim strProc As String = m_strGuestType
                        Select Case strProc
                            Case 0, 1
                                '貸出冊数のチェック
                                REM 複本対応 追加開始
                                If m_gBaseInfo.Mediumcheck = True Then
                                    '複本対応
                                ElseIf m_gBaseInfo.Mediumcheck = False AndAlso SerchKasidasiSassuu("", Nothing) = False Then       'Kokomade
                                    txt_AllCode.Text = ""
                                    Label1.Text = "" '2012/0420
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_AllCode.Focus()
                                    Exit Sub
                                End If
                                REM 複本対応 追加終了
                                Mssage.BackColor = Color.LightYellow
                            Case 2

                                REM 複本対応 追加開始

                                If m_gBaseInfo.Mediumcheck = True Then
                                ElseIf m_gBaseInfo.Mediumcheck = False AndAlso SerchKasidasiSassuu("", Nothing) = False Then       'Kokomade
                                    txt_AllCode.Text = ""
                                    Label1.Text = ""
                                    lbl_siryoumei.Text = ""
                                    lbl_action.Text = ""
                                    txt_AllCode.Focus()
                                    Exit Sub
                                End If
                                REM 複本対応 追加終了
                                Mssage.BackColor = Color.LightYellow
                        End Select

                        Start1 = System.Environment.TickCount()
                        ' As on the return path, the first reservation is loaded, and
                        ' CreateMessage runs only when the message line is still empty.
                        If txt_KojinYoyaku.Text <> "0" And txt_KojinYoyaku.Text <> "" Then
                            Call GetFirstYoyakuData(CDbl(txt_GuestCode.Text))           'Send holding id
                            If Mssage.Text = "" Then          'MSG TUIKA 12.06.04
                                Call CreateMessage()
                            End If
                        End If
                        Start1 = System.Environment.TickCount()
                    End If
                    '貸出処理時、m_strChange連動   2012.11.7
                    If m_strBeforeGuest = "" Then
                        ' This puts the current patron back into m_strBeforeGuest, because it was
                        ' emptied above, so the next return can redraw this patron's history.
                        m_strBeforeGuest = txt_GuestCode.Text
                    End If
                    txt_AllCode.Focus()    '2012/0420
                    txt_AllCode.Text = ""
                End If   '2012.05.30 E
            Else
                '利用者でも資料でもない場合
                Mssage.Text = ""
                ' A number in neither range shows m_LOCAL_MSG(22) and clears the patron, book and
                ' history displays.
                Mssage.Text = m_LOCAL_MSG(22)
                Call Chenge_Color(2)
                txt_AllCode.Text = ""
                txt_GuestCode.Text = ""
                txt_Simei.Text = ""
                lbl_Gakka.Text = ""
                lbl_Gakunen.Text = ""
                lbl_Class.Text = ""
                lbl_BookName.Text = ""
                m_tblRental.Rows.Clear()
                dgHistory.Refresh()
                Label1.Text = ""
                lbl_siryoumei.Text = ""
                lbl_action.Text = ""
                txt_AllCode.Focus()
            End If '2012.05.30 利用者・資料以外
        End If

    End Sub


    ''' <summary>
    ''' Sets 貸出中フラグ to 0 in every Ｔ＿貸出 row whose 登録番号 matches TourokuNo, passing the number as a
    ''' parameter. The shared Cn is opened, and bound to SQL, only when it is closed. On failure a
    ''' line with the time and number is appended to SPJr_GetRentalSerch_ERR.txt in the startup
    ''' folder. The connection is closed on both paths.
    ''' </summary>
    Private Function GetRentalSerch(ByVal TourokuNo As Long)

        Dim sConnection As String = m_Connection
        Dim StSQL As String
        Dim ds As New DataSet("貸出")
        Dim retValue
        StSQL = "UPDATE Ｔ＿貸出  "
        StSQL += "SET Ｔ＿貸出.貸出中フラグ = 0 "
        StSQL = StSQL & "WHERE Ｔ＿貸出.登録番号=@TourokuNo"

        Try
            SQL.CommandText = StSQL
            ' Parameters are cleared first because SQL is a shared command whose earlier
            ' parameters would otherwise remain.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@TourokuNo", TourokuNo)
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = sConnection
                SQL.Connection = Cn
                Cn.Open()
            End If
            SQL.ExecuteNonQuery()
            SQL.Parameters.Clear()
        Catch
            Dim sLogText As String
            sLogText = ControlChars.NewLine & ControlChars.NewLine _
                & Now & ":" _
                & TourokuNo.ToString() _
                & " :" _
                & "GetRentalSerch"
            Dim objWriter As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_GetRentalSerch_ERR.txt", True, System.Text.Encoding.Default)
            objWriter.Write(sLogText)
            objWriter.Close()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
        ' Closing here covers the success path; the Catch block has already closed the connection
        ' after a failure.
        If Cn.State = ConnectionState.Open Then
            Cn.Close()
        End If
        Return retValue
    End Function
End Class

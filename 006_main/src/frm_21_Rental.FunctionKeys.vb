' Handles the function-key buttons of the rental form and clicks on its lending-history grid. Each
' button click is routed by control name to a keyDownF routine for lending, return, reservation,
' undoing the last operation, changing the due date, class lending, clearing or closing. Most
' routines first close any open date picker and then reset the screen through FormInfoClear,
' T_LibraryMessage and Chenge_Color. They set which of the guest-code and book-code fields is
' enabled and focused from the mode text in lbl_Proc, the Group_Code visibility and the class flag
' Cls. Grid clicks change due dates or edit a lending row through m_clsResql or Hensyu_Kasidasi,
' then rebuild the list from m_tblRental's source and refresh today's counters.
Imports prjSP_Jr.clsReSql
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "*** 共通処理メソッド選択用 ***"
    ''' <summary>
    ''' Shared click handler for the function buttons: it picks the keyDownF routine by the sender's
    ''' Name property, so renaming a button in the designer silently detaches it from its action
    ''' even though the Handles clause still compiles.
    ''' </summary>
    Private Sub FunctionButtom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btu_Close.Click, _
                                                                                                            btn_Rireki.Click, _
                                                                                                            btu_Clear.Click, _
                                                                                                            btu_Class.Click, _
                                                                                                            btu_Henkou.Click, _
                                                                                                            btu_Torikesi.Click, _
                                                                                                            btu_Yoyaku.Click, _
                                                                                                            btu_Henkyaku.Click, _
                                                                                                            btu_Kasidasi.Click
        Dim btuButtonName As Button = CType(sender, Button)
        Select Case btuButtonName.Name
            Case "btu_Kasidasi"
                keyDownF1()

            Case "btu_Henkyaku"
                keyDownF2()

            Case "btu_Yoyaku"
                keyDownF3()

            Case "btu_Torikesi"
                keyDownF4()

            Case "btu_Henkou"
                keyDownF5()

            Case "btu_Class"
                keyDownF6()

            Case "btu_Clear"
                keyDownF7()

            Case "btu_Close"
                keyDownF10()
        End Select
    End Sub
#End Region

#Region "*** 貸出履歴一覧のクリック ***"
    ''' <summary>
    ''' Acts on a click in the history grid according to the clicked column: the due-date column
    ''' extends the row's due date, and the edit column (only when Flg_Cancel = 1) passes the row to
    ''' Hensyu_Kasidasi. Afterwards the list is rebuilt and focus is restored for the current mode.
    ''' When m_tblRental is empty, only focus is set.
    ''' </summary>
    Private Sub dgHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgHistory.Click
        Dim WK_Code As Double
        Dim iLine As Integer
        Dim wk_DataCount As Integer
        Dim WK_Cd As Double
        Dim WK_BeforeDATE As String
        Dim WK_AfterDATE As String
        Dim WK_Date As Date
        Dim WK_Rental As DateTime

        If m_tblRental.Rows.Count > 0 Then

            dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            ' The action column is counted from the right. With 10 columns and Flg_Cancel = 1,
            ' wk_DataCount is 3, so the due-date column is index 7 and the edit column is index 8
            ' (Count - 2). With Flg_Cancel = 0 there is no edit column, and the due-date column
            ' becomes index 8.
            wk_DataCount = 3
            If Flg_Cancel = 0 Then
                wk_DataCount = 2
            End If
            If m_tblRental.Rows.Count = 0 Then
                dgHistory.CaptionText = ""
                Exit Sub
            Else
                dgHistory.Select(dgHistory.CurrentCell.RowNumber)
                dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。".ToString

                ' Due dates can be extended only when the column clicked is the due-date column
                ' and RentalPeriodFlag in the base settings is on. Column 4 of the row decides how
                ' the new date is computed.
                If dgHistory.CurrentCell.ColumnNumber = m_tblRental.Columns.Count - wk_DataCount Then
                    If m_gBaseInfo.RentalPeriodFlag = True Then
                        ' For a row marked "△", the new due date is computed from the row's
                        ' current due date in column 3.
                        If m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(4) = "△" Then
                            Mssage.Text = ""
                            Mssage.Text = txt_Simei.Text & m_LOCAL_MSG(19)
                            Chenge_Color(1)
                            If txt_GuestCode.Text <> "" Then
                                ' The guest code text is converted implicitly to Double, so it
                                ' must hold a number. When the box is empty, the guest of the
                                ' previous transaction, m_strBeforeGuest, is used instead.
                                WK_Code = txt_GuestCode.Text
                            Else
                                WK_Code = m_strBeforeGuest
                            End If
                            WK_Cd = m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(1)
                            WK_Date = CType(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3), Date)
                            WK_BeforeDATE = WK_Date
                            WK_Rental = CType(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(2), Date)
                            ' The extension period in days is added to the current due date and
                            ' the result is truncated to a date. For example, with
                            ' RentalPeriodElongation = 7, a due date 3 days ago becomes 4 days
                            ' from today. HenkyakubiEncyou may then adjust this date, and its
                            ' result is what gets stored.
                            WK_Date = Format(CType(DateAdd(DateInterval.Day, m_gBaseInfo.RentalPeriodElongation, WK_Date), Date), "yyyy/MM/dd")
                            WK_Date = HenkyakubiEncyou(WK_Date)
                            ' The grid's table is updated as a string before the database write,
                            ' so the row shows the new date even if the later rebuild is skipped.
                            m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3) = CStr(WK_Date)
                            ' The database row is identified by guest code, book code (column 1)
                            ' and lending date (column 2), and its due date is set to the computed
                            ' value.
                            m_clsResql.Set_Extension(WK_Code, WK_Cd, WK_Rental, WK_Date, m_Connection)
                        ElseIf m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(4) = "×" Then
                            Mssage.Text = ""
                            Mssage.Text = txt_Simei.Text & m_LOCAL_MSG(19)
                            Chenge_Color(1)
                            If txt_GuestCode.Text <> "" Then
                                WK_Code = txt_GuestCode.Text
                            Else
                                WK_Code = m_strBeforeGuest
                            End If
                            WK_Cd = m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(1)
                            WK_AfterDATE = WK_Date
                            WK_Rental = CType(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(2), Date)
                            ' STR_DATES_RENTAL is parsed with DateValue, so it must hold a date
                            ' string the current culture can read.
                            WK_Date = Format(CType(DateValue(STR_DATES_RENTAL), Date), "yyyy/MM/dd")
                            WK_Date = Format(CType(DateAdd(DateInterval.Day, m_gBaseInfo.RentalPeriodElongation, WK_Date), Date), "yyyy/MM/dd")
                            WK_Date = HenkyakubiEncyou(WK_Date)
                            m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3) = CStr(WK_Date)
                            m_clsResql.Set_Extension(WK_Code, WK_Cd, WK_Rental, WK_Date, m_Connection)
                        Else
                            Mssage.Text = ""
                            Chenge_Color(1)
                        End If

                    End If
                End If
                ' The edit column exists only when Flg_Cancel = 1. A row is passed on only when
                ' its column 9 is non-zero, and iLine tells Hensyu_Kasidasi which grid row is
                ' affected.
                If Flg_Cancel = 1 Then
                    If dgHistory.CurrentCell.ColumnNumber = m_tblRental.Columns.Count - 2 Then
                        If m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(9) <> 0 Then
                            iLine = dgHistory.CurrentRowIndex
                            If txt_GuestCode.Text <> "" Then
                                WK_Code = txt_GuestCode.Text
                            Else
                                WK_Code = m_strBeforeGuest
                            End If
                            WK_Cd = m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(1)
                            WK_Date = CType(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(3), Date)
                            WK_Rental = CType(m_tblRental.Rows(dgHistory.CurrentRowIndex).Item(2), Date)
                            ' The leading 1 selects the operation mode inside Hensyu_Kasidasi.
                            ' Guest, book, due date and lending date are read from the same row as
                            ' in the extension branches.
                            Hensyu_Kasidasi(1, WK_Code, WK_Cd, WK_Date, WK_Rental, iLine)
                        End If
                    End If
                End If
                ' The list is rebuilt from the database so the grid shows the stored state. With
                ' Group_Code visible, class lending is rebuilt by department, year and class from
                ' the labels, and individual lending by guest code.
                If Group_Code.Visible = True Then
                    If txt_GuestCode.Text.Trim.Length > 0 And txt_Simei.Text <> "*クラス貸出*" Then
                        CreateRentalHistory(txt_GuestCode.Text)
                    ElseIf txt_Simei.Text = "*クラス貸出*" Then
                        CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                        Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    Else
                        CreateRentalHistory(WK_Code)
                    End If

                    txt_AllCode.Focus()
                    If m_tblRental.Rows.Count > 0 Then
                        ' After the rebuild, the current cell goes back to column 0 of the same
                        ' row, so the action column is not left selected. It is guarded because an
                        ' empty table has no row to select.
                        dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                    End If
                Else
                    If txt_Simei.Text = "*クラス貸出*" Then
                        CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                        Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                        txt_BooksCode.Focus()
                        If m_tblRental.Rows.Count > 0 Then
                            dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                        End If
                    Else
                        If txt_GuestCode.Text <> "" Then
                            WK_Code = txt_GuestCode.Text
                        Else
                            WK_Code = m_strBeforeGuest
                        End If
                        CreateRentalHistory(WK_Code)
                        txt_GuestCode.Focus()
                        If m_tblRental.Rows.Count > 0 Then
                            dgHistory.CurrentCell = New DataGridCell(dgHistory.CurrentCell.RowNumber, 0)
                        End If
                    End If
                End If
            End If
        Else
            ' With no rows, focus goes to the first field the current mode needs: the combined
            ' code box in group mode, the book code once a guest or class is set, and otherwise
            ' the guest code.
            If Group_Code.Visible = True Then
                txt_AllCode.Focus()
            Else
                If txt_Simei.Text = "*クラス貸出*" Or txt_GuestCode.Text.Length > 0 Then
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Focus()
                End If
            End If
        End If
        ' Today's lending and return counts are re-queried after every click, with thousands
        ' separators, so 1234 shows as "1,234".
        txt_Rental.Text = Format(m_clsResql.getRentalDataCount_Today(m_Connection, Nothing), "#,##0")
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")
    End Sub
#End Region

#Region "*** ファンクションキーF1 貸出処理 ***"

    ''' <summary>
    ''' Switches the form to lending mode. Cls is reset to 0 so a previous class selection no longer
    ''' applies, and in individual mode guest code entry and the search button are unlocked so a
    ''' borrower can be entered first.
    ''' </summary>
    Private Sub keyDownF1()
        ' An open date picker is focused before ESC is sent because SendKeys goes to the focused
        ' control. This closes its drop-down before the picker is hidden. Every F-key routine
        ' except F5 begins this way.
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        Cls = 0
        lbl_Proc.Text = m_LOCAL_MSG(10)
        Color_Chenge()
        FormInfoClear(True)
        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        Label1.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""
        Mssage.Text = ""
        ' Group mode takes all input through txt_AllCode; individual mode takes the guest code
        ' first.
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
            Mssage.BackColor = Color.LightYellow
        Else
            txt_GuestCode.ReadOnly = False
            txt_GuestCode.Enabled = True
            txt_GuestCode.TabStop = True
            btn_Search.Enabled = True
            txt_GuestCode.Focus()
            Mssage.BackColor = Color.LightYellow
        End If
        ' The standard library message replaces the cleared text, and Chenge_Color(1) sets the
        ' normal message colour used throughout this file.
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1)
        txt_GuestCode.Focus()
    End Sub
#End Region

#Region "*** ファンクションキーF2 返却処理 ***"

    ''' <summary>
    ''' Switches to return mode. A return needs only the book code, so in individual mode the guest
    ''' code box and search button are disabled and focus goes to txt_BooksCode.
    ''' </summary>
    Private Sub keyDownF2()
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        Cls = 0
        lbl_Proc.Text = m_LOCAL_MSG(11)
        Color_Chenge()
        FormInfoClear(True)

        lbl_BookName.Text = ""
        lbl_Seikyu.Text = ""
        Label1.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""
        Mssage.Text = ""
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
            Mssage.BackColor = Color.LightYellow
        Else
            ' ReadOnly, Enabled and TabStop are all turned off so neither a click nor a Tab can
            ' reach the guest field during returns.
            txt_GuestCode.ReadOnly = True
            txt_GuestCode.Enabled = False
            txt_GuestCode.TabStop = False
            btn_Search.Enabled = False
            txt_BooksCode.Enabled = True
            txt_BooksCode.TabStop = True
            txt_BooksCode.Focus()

        End If
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1)
        txt_BooksCode.Focus()
    End Sub

#End Region

#Region "*** ファンクションキーF3 予約処理 ***"

    ''' <summary>
    ''' Opens the reservation dialog, then restores the rental screen for the mode that was active
    ''' before, which is read back from lbl_Proc.
    ''' </summary>
    Private Sub keyDownF3()
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        ' OwnerFormName passes this form's name to the dialog, and the book-code label is set
        ' before the dialog is shown.
        Dim frmEtc_Yoyaku As frm_Etc_Yoyaku = New frm_Etc_Yoyaku()

        frmEtc_Yoyaku.OwnerFormName = Me.Name
        frmEtc_Yoyaku.lbl_BookCode.Text = "資料番号"

        ' ShowDialog blocks, so everything below runs only after the reservation dialog is closed.
        frmEtc_Yoyaku.ShowDialog()

        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            txt_GuestCode.Focus()
        End If
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1)
        ' Messages equal to entries 29 or 28 of m_LOCAL_MSG, alone or followed by entry 27, are
        ' cleared instead of being kept on screen.
        If Mssage.Text = m_LOCAL_MSG(29) Or _
            Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) Then
            Mssage.Text = ""
        End If

        If Mssage.Text = m_LOCAL_MSG(28) Or _
            Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
            Mssage.Text = ""
        End If
        ' The two branches of SerchRentalPeriod restore the same modes. They differ in that the
        ' False branch returns early, and in return mode it re-enables the guest code when Cls =
        ' 1, where the True branch keeps it locked.
        If SerchRentalPeriod() = False Then
            Color_Chenge()
            Select Case lbl_Proc.Text
                Case "貸出"
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = False
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.TabStop = True
                        btn_Search.Enabled = True
                        txt_GuestCode.Focus()
                    End If
                    ' During class lending (Cls = 1) the form is not cleared, so the selected
                    ' class stays on screen.
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
                    Return
                Case "返却"
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        ' When Cls = 1 in return mode, the guest field is unlocked again instead
                        ' of going straight to the book code.
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
                    Return
            End Select
        Else
            Color_Chenge()
            Select Case lbl_Proc.Text
                Case "貸出"
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = False
                        txt_GuestCode.Enabled = True
                        txt_GuestCode.TabStop = True
                        btn_Search.Enabled = True
                        txt_GuestCode.Focus()
                    End If
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
                Case "返却"
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False
                        txt_BooksCode.Focus()
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
            End Select
            ' The library message is set once more after the mode-specific restore, so it is what
            ' remains shown.
            Mssage.Text = T_LibraryMessage
        End If

    End Sub


#End Region

#Region "*** ファンクションキーF4 取消処理 ***"

    ''' <summary>
    ''' The routine acts only while the undo button is enabled, so it does nothing when there is no
    ''' operation to undo.
    ''' </summary>
    Private Sub keyDownF4()
        If btu_Torikesi.Enabled = True Then
            If dtp_HenkouYotei.Visible = True Then
                dtp_HenkouYotei.Focus()
                SendKeys.Send("{ESC}")
                dtp_HenkouYotei.Visible = False
            End If
            If dtp_Now.Visible = True Then
                dtp_Now.Focus()
                SendKeys.Send("{ESC}")
                dtp_Now.Visible = False
            End If
            ' Undoing happens only when TC = 0. Otherwise the message is cleared and
            ' Chenge_Color(2) switches to the alternate colour.
            If TC = 0 Then
                Mssage.Text = ""
                ' The confirmation uses the previous guest's name and the previous operation,
                ' which may be stored in kanji or kana form. Each form gets matching wording, and
                ' an unknown value leaves the message empty.
                Select Case m_strBeforeSyori
                    Case "貸出"
                        Mssage.Text = m_strBeforeSimei & "さんの貸出を取り消しました。"
                    Case "本をかりる"
                        Mssage.Text = m_strBeforeSimei & "さんのかしだしをとりけしました。"
                    Case "返却"
                        Mssage.Text = m_strBeforeSimei & "さんの返却を取り消しました。"
                    Case "本をかえす"
                        Mssage.Text = m_strBeforeSimei & "さんのかえすをとりけしました。"
                End Select
                Label1.Text = ""
                Label2.Text = "さんが"
                lbl_siryoumei.Text = ""
                lbl_action.Text = ""

                ' Delbefore undoes the previous operation, and only then is the list rebuilt, so
                ' the grid no longer shows the undone row.
                Delbefore()

                ' A previous guest code of 0 marks a class operation. The class list and class
                ' counts are rebuilt from the labels instead of a single guest's history.
                If m_strBeforeGuest = 0 Then
                    CreateRental_Class(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    Class_Count(lbl_Gakka.Text, lbl_Gakunen.Text, lbl_Class.Text)
                    txt_BooksCode.Text = ""
                    lbl_BookName.Text = ""
                    lbl_Seikyu.Text = ""
                Else
                    CreateRentalHistory(m_strBeforeGuest)
                    txt_BooksCode.Text = ""
                    lbl_BookName.Text = ""
                    lbl_Seikyu.Text = ""
                End If
                ' Focus returns to the first input of the current mode: the guest code for entry
                ' 10 of m_LOCAL_MSG and the book code for entry 11, or txt_AllCode whenever it is
                ' visible.
                Select Case lbl_Proc.Text
                    Case m_LOCAL_MSG(10)
                        If txt_AllCode.Visible = True Then
                            txt_AllCode.Focus()
                        Else
                            txt_GuestCode.Focus()
                        End If
                    Case m_LOCAL_MSG(11)
                        If txt_AllCode.Visible = True Then
                            txt_AllCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If
                End Select
                txt_Rental.Text = Format(m_clsResql.getRentalDataCount_Today(m_Connection, Nothing), "#,##0")
                txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")
            Else
                Mssage.Text = ""
                Chenge_Color(2)
                Return
            End If
        Else
            Return
        End If
    End Sub

#End Region

#Region "*** ファンクションキーF5 変更処理 ***"

    ''' <summary>
    ''' Opens the due-date picker on the date currently shown in lbl_Yotei, but only while
    ''' Flg_YmdRep = 1. Otherwise the key has no effect.
    ''' </summary>
    Private Sub keyDownF5()
        If Flg_YmdRep = 1 Then
            ' lbl_Yotei.Text must parse as a Date, and its parts are kept in the shared WK_Year,
            ' WK_Month and WK_Day fields.
            WK_Year = CType(CType(lbl_Yotei.Text, Date).Year, String)
            WK_Month = CType(CType(lbl_Yotei.Text, Date).Month, String)
            WK_Day = CType(CType(lbl_Yotei.Text, Date).Day, String)
            ' Rebuilding the date at midnight from its parts drops any time-of-day, so the picker
            ' holds the date alone.
            dtp_HenkouYotei.Value = New Date(WK_Year, WK_Month, WK_Day, 0, 0, 0, 0)
            dtp_HenkouYotei.Visible = True
            dtp_HenkouYotei.Focus()
            dtp_HenkouYotei.Visible = True
            dtp_HenkouYotei.Focus()
            ' Alt+Down, sent to the focused picker, opens its calendar drop-down at once.
            SendKeys.Send("%{DOWN}")
        End If
    End Sub

#End Region

#Region "*** ファンクションキーF6 クラス処理 ***"

    ''' <summary>
    ''' Opens the class-selection dialog for class lending, then restores the screen for the mode
    ''' read from lbl_Proc. Both kanji and kana mode labels are handled.
    ''' </summary>
    Private Sub keyDownF6()
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If

        Label1.Text = ""
        Label2.Text = "さんが"
        lbl_siryoumei.Text = ""
        lbl_action.Text = ""

        ' Cls is set before the dialog opens only when the screen already shows class lending, so
        ' that 戻る restores it; otherwise only a class chosen in the dialog sets it.
        If txt_Simei.Text = "*クラス貸出*" Then Cls = 1
        ' The dialog is modal, and it leaves Cls, the message and the Select* class fields set
        ' when it closes.
        Dim Form21_Rental_1 As New frm_ClassRental
        Form21_Rental_1.OwnerFormName = Me.Name
        Form21_Rental_1.ShowDialog()

        If Group_Code.Visible = True Then
            If txt_Simei.Text = "*クラス貸出*" Then
                txt_AllCode.Focus()
            Else
                txt_AllCode.Focus()
            End If
        Else
            If txt_Simei.Text <> "*クラス貸出*" Then
                txt_BooksCode.Focus()
            End If
        End If
        ' Dialog messages equal to entries 29 or 28 of m_LOCAL_MSG, alone or followed by entry 27,
        ' are cleared instead of being kept on screen.
        If Mssage.Text = m_LOCAL_MSG(29) Or _
            Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) Then
            Mssage.Text = ""
        End If

        If Mssage.Text = m_LOCAL_MSG(28) Or _
            Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
            Mssage.Text = ""
        End If

        ' When SerchRentalPeriod returns False, the mode's controls are restored and the routine
        ' returns without reloading a class list.
        If SerchRentalPeriod() = False Then
            Color_Chenge()
            Select Case lbl_Proc.Text
                Case "貸出"
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Chenge_Color(1)
                    Return
                Case "返却"
                    '初期状態に戻す
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        '非表示
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If
                    End If
                    Chenge_Color(1)
                    Return
                ' Kana mode labels follow the same rules as their kanji counterparts: lending
                ' keeps class data when Cls = 1, and return clears the form.
                Case "本をかりる"
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Chenge_Color(1)
                    Return
                Case "本をかえす"
                    '初期状態に戻す
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        '非表示
                        If Cls = 1 Then
                            txt_GuestCode.ReadOnly = False
                            txt_GuestCode.Enabled = True
                            txt_GuestCode.TabStop = True
                            btn_Search.Enabled = True
                            txt_GuestCode.Focus()
                        Else
                            txt_BooksCode.Focus()
                        End If
                    End If
                    Chenge_Color(1)
                    Return
            End Select
        Else
            ' When SerchRentalPeriod returns True, the controls are restored and, if a class was
            ' chosen, the class list is loaded.
            Select Case lbl_Proc.Text
                Case "貸出"
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
                Case "返却"
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False
                        txt_BooksCode.Focus()
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
                Case "本をかりる"
                    If Cls <> 1 Then
                        FormInfoClear(True)
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
                Case "本をかえす"
                    '初期状態に戻す
                    FormInfoClear(True)
                    If Group_Code.Visible = True Then
                        txt_AllCode.Focus()
                    Else
                        txt_GuestCode.ReadOnly = True
                        txt_GuestCode.Enabled = False
                        txt_GuestCode.TabStop = False
                        btn_Search.Enabled = False
                        txt_BooksCode.Focus()
                    End If
                    Mssage.Text = T_LibraryMessage
                    Chenge_Color(1)
            End Select
            Mssage.Text = T_LibraryMessage
            ' Cls = 1 means a class is active. The guest field is locked because lending now goes
            ' by book code for the whole class.
            If Cls = 1 Then
                If Group_Code.Visible = True Then
                    txt_AllCode.Focus()
                Else
                    txt_GuestCode.ReadOnly = True
                    txt_GuestCode.Enabled = False
                    txt_GuestCode.TabStop = False
                    btn_Search.Enabled = False
                    txt_BooksCode.Focus()
                End If

                '貸出ボタンクリック時，クラス情報待避してあった変数を引数にし，クラスリストを再度取得，それを貸出リストに表示．
                Update1(SelectGakka, SelectGakunen, SelectClass)
            End If
            Mssage.Text = T_LibraryMessage
            Label1.Text = ""
            Label2.Text = "さんが"
            lbl_siryoumei.Text = ""
            lbl_action.Text = ""
        End If

    End Sub
#End Region

#Region "*** ファンクションキーF7 クリア処理 ***"

    ''' <summary>
    ''' Clears the form and resets input to the start of the current mode, keeping the mode in
    ''' lbl_Proc unchanged.
    ''' </summary>
    Private Sub keyDownF7()
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        FormInfoClear(True)
        If Group_Code.Visible = True Then
            txt_AllCode.Focus()
        Else
            ' When the combined code box is visible outside group mode, focus and guest-field
            ' state are left as they are.
            If txt_AllCode.Visible = True Then
                '非表示
            Else
                txt_GuestCode.Enabled = True
                txt_GuestCode.ReadOnly = False
                ' In either return mode the guest field is locked again right after being
                ' unlocked, and focus goes to the book code.
                If lbl_Proc.Text = "本をかえす" Or lbl_Proc.Text = "返却" Then
                    txt_GuestCode.Enabled = False
                    txt_GuestCode.ReadOnly = True
                    txt_BooksCode.Focus()
                Else
                    txt_GuestCode.Focus()
                End If
            End If
        End If
        ' The form is cleared a second time after the focus changes, so the fields are empty once
        ' focus has moved.
        FormInfoClear(True)
        Mssage.Text = T_LibraryMessage
        Chenge_Color(1)
    End Sub
#End Region

#Region "*** ファンクションキーF10 閉じる処理 ***"

    ''' <summary>
    ''' Closes any open date picker and then closes the rental form.
    ''' </summary>
    Private Sub keyDownF10()
        If dtp_HenkouYotei.Visible = True Then
            dtp_HenkouYotei.Focus()
            SendKeys.Send("{ESC}")
            dtp_HenkouYotei.Visible = False
        End If
        If dtp_Now.Visible = True Then
            dtp_Now.Focus()
            SendKeys.Send("{ESC}")
            dtp_Now.Visible = False
        End If
        Me.Close()
    End Sub
#End Region

End Class

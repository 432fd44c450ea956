' Handles the Validated events of the patron code and item code boxes on a lending form, and reads
' a patron's stored message. Patron validation normalizes the typed or scanned code, loads the
' patron through GetStudentInfo and CreateRentalHistory, chooses the message to show and checks
' lending limits. Item validation normalizes its code the same way, then lbl_Proc picks either a
' lending path or a return path. Both paths share the connection Cn and command SQL, reopening Cn
' when it is closed and closing it afterwards. They also share m_strBeforeGuest, m_tblRental and
' the YOYAKU_CNT and RentalOK_CNT counters, so the patron set by txt_GuestCode_Validated is the
' one later refreshed after a loan or return.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    'User Define

    'Add 2005/01/24

    'Add 04/02/24 後続処理にて使用する為、前の処理の値を退避

    'Add 04/03/16 Ver0.1.2 システム管理者設定項目のチェックの為追加

    '----------------------------------------------
    Public Function GetUserMessage(ByVal IN_STUDENT_NO As Double, Optional ByVal opCnn As SqlConnection = Nothing) As String

        ' Returns the concatenated メッセージ values stored under ID 1 for the given patron number, or
        ' an empty string when no row matches or any error occurs; the message label is blanked
        ' first, so callers must set it again from the return value.
        Dim WK_STR As String                '積み上げ用変数
        Dim WK_SQL As String                'SQL本体
        Dim Dr As SqlDataReader             'データリーダオブジェクト
        Me.Mssage.Text = ""
        '初期化
        WK_STR = ""
        'SQL文作成
        WK_SQL = "SELECT メッセージ "
        WK_SQL = WK_SQL & "FROM Ｔ＿メッセージ "
        ' The patron number goes in as a parameter rather than being spliced into the text; it
        ' arrives as a Double, so a string argument such as "0001234" is matched as 1234.
        WK_SQL = WK_SQL & "WHERE ID=1 AND 生徒番号=@StudentNo "
        WK_SQL = WK_SQL & "ORDER BY 生徒番号 ASC "
        '対象のデータを取得します。
        Try
            'SQL実行
            If Me.Cn Is Nothing Then
                If Me.Cn.State = ConnectionState.Closed Then
                    Me.Cn.ConnectionString = Me.m_Connection
                    Me.SQL.Connection = Me.Cn
                    Me.Cn.Open()
                End If
            Else
                ' A closed connection is reopened with m_Connection; an open one is reused, but
                ' the command is bound to it in both cases.
                If Me.Cn.State = ConnectionState.Closed Then
                    Me.Cn.ConnectionString = Me.m_Connection
                    Me.SQL.Connection = Me.Cn
                    Me.Cn.Open()
                Else
                    Me.SQL.Connection = Me.Cn
                End If
            End If


            Me.SQL.CommandText = WK_SQL
            ' SQL is a shared command object, so parameters left by an earlier query are cleared
            ' before @StudentNo is added.
            Me.SQL.Parameters.Clear()
            Me.SQL.Parameters.AddWithValue("@StudentNo", IN_STUDENT_NO)

            Dr = Me.SQL.ExecuteReader
            ' With no rows the function returns at once; the Finally block still runs and closes
            ' the reader and the connection.
            If Dr.HasRows = False Then GetUserMessage = "" : Exit Function

            While Dr.Read


                If WK_STR.Trim.Length <> 0 Then
                    WK_STR = WK_STR & ""
                End If

                ' Each row's text is appended with no separator, so two rows "A" and "B" give
                ' "AB".
                WK_STR = WK_STR & CStr(Dr.Item("メッセージ")).ToString
            End While

        Catch Ex As Exception
            ' Errors are appended to SPJr_ERR.txt beside the executable, with a timestamp and the
            ' method name, instead of being shown to the user.
            Dim WK_ERR As String = vbCrLf & vbCrLf & Now & ":" & Ex.ToString & " :GetUserMessage"
            Dim WK_SW As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            WK_SW.Write(WK_ERR)
            WK_SW.Close()
            If Dr Is Nothing = False Then Dr.Close()
            If Me.Cn.State = ConnectionState.Open Then Me.Cn.Close()
            Return ""
        Finally
            ' Cn is closed whenever this function ends, so a caller that needs the connection
            ' afterwards has to reopen it.
            If Dr Is Nothing = False Then Dr.Close()
            If Me.Cn.State = ConnectionState.Open Then Me.Cn.Close()
        End Try


        Return WK_STR

    End Function
    '----------------------------------------------

    Private Sub txt_GuestCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GuestCode.Validated

        Dim StartTime As Integer            'Add  ADO.NET対応
        Dim StartTime01 As Integer          'Add  ADO.NET対応

        StartTime = System.Environment.TickCount     'Add  ADO.NET対応
        StartTime01 = System.Environment.TickCount   'Add  ADO.NET対応


        ' The library-wide message is shown first and may be replaced later by the patron's own
        ' message; with an empty box nothing else runs.
        Me.Mssage.Text = T_LibraryMessage
        Chenge_Color(1)
        If Me.txt_GuestCode.Text.Length = 0 Then Exit Sub

        Dim enc As System.Text.Encoding
        Dim serchRtnStr As String       'Add 04/03/16 Ver0.1.2

        '↓↓入力した番号の全角を半角に変換する　Add 04/09/15
        If Not IsHalf(Me.txt_GuestCode.Text) = True Then
            ' Full-width input is narrowed before any other check, so a full-width "１２３" is
            ' handled as "123".
            Me.txt_GuestCode.Text = StrConv(Me.txt_GuestCode.Text, VbStrConv.Narrow)
        End If
        'コード入力時、最初の1文字が"F"だったらファンクション処理を呼ぶ      Add 02/11/12
        Select Case Me.txt_GuestCode.Text.Substring(0, 1)
            ' Any code starting with "F" is a command code rather than a patron: known codes run
            ' the matching function-key handler, the F000000003, F000000008 and F000000009 codes
            ' and unknown F codes do nothing, and the box is always cleared before leaving.
            Case Is = "F"
                Select Case Me.txt_GuestCode.Text

                    Case Is = "F000000001"
                        keyDownF1()
                    Case Is = "F000000002"
                        keyDownF2()
                    Case Is = "F000000003"  'ADD 2009/3/25
                    Case Is = "F000000004"
                        keyDownF4()
                    Case Is = "F000000005"
                        keyDownF5()
                    Case Is = "F000000006"
                        keyDownF6()
                    Case Is = "F000000007"
                        keyDownF7()
                    Case Is = "F000000008"  'ADD 2009/3/25
                    Case Is = "F000000009"  'ADD 2009/3/25
                    Case Is = "F000000010"
                        keyDownF10()
                End Select
                Me.txt_GuestCode.Text = ""
                Exit Sub
        End Select

        ' A non-numeric code resets the patron fields and the history grid and shows
        ' m_LOCAL_MSG(16) before any lookup.
        If IsNumeric(Me.txt_GuestCode.Text) = False Then
            Me.txt_GuestCode.Text = ""
            Me.lbl_Gakka.Text = ""
            Me.lbl_Gakunen.Text = ""
            Me.lbl_Class.Text = ""
            Me.txt_Simei.Text = ""
            Me.Mssage.Text = m_LOCAL_MSG(16)
            Chenge_Color(2)
            Me.txt_GuestCode.Focus()
            m_tblRental.Rows.Clear()
            Me.dgHistory.DataSource = m_tblRental
            Exit Sub
        End If


        ' The last character is cut only here, before the lookup below, so with CD_FLG2 set a
        ' scanned "1234567890" reaches GetStudentInfo as "123456789".
        If Me.CD_FLG = True Then
            ' With CD_FLG set, only the first 10 characters are kept, so "123456789012" becomes
            ' "1234567890".
            Me.txt_GuestCode.Text = Mid(Me.txt_GuestCode.Text, 1, 10)
        End If
        ',Me.CD_FLG2 フラグはTrueであれば無条件で入力末尾の文字を消す
        If Len(Me.txt_GuestCode.Text) > 0 Then
            If Me.CD_FLG2 = True Then
                Me.Cute_Len = Len(Me.txt_GuestCode.Text)
                Me.txt_GuestCode.Text = Mid(Me.txt_GuestCode.Text, 1, Me.Cute_Len - 1)
            End If
        End If


        ''Mod 04/03/16 Ver0.1.2 SerchGuestNo
        serchRtnStr = ""
        ' When m_bOthersGuestNo1 is set, m_ClsSerchCute may replace the code; an empty result
        ' leaves the typed code as it was.
        If m_bOthersGuestNo1 Then
            ''Mod 04/03/16 Ver0.1.2 SerchGuestNo
            serchRtnStr = m_ClsSerchCute.SerchGuestNo(Me.txt_GuestCode.Text)
            If serchRtnStr <> "" Then Me.txt_GuestCode.Text = serchRtnStr

            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' A code longer than 19 Shift_JIS bytes is cut by decoding only its first 20 bytes, so
            ' 25 single-byte digits become their first 20.
            If enc.GetByteCount(Me.txt_GuestCode.Text) > 19 Then
                Me.txt_GuestCode.Text = enc.GetChars(enc.GetBytes(Me.txt_GuestCode.Text), 0, 20)
                Me.txt_GuestCode.SelectionStart = Len(Me.txt_GuestCode.Text)
            End If
        Else
            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

        '数値以外がはいっていたらエラー処理
        If Len(Me.txt_GuestCode.Text) > 0 Then
            ' This second numeric test catches a code that the SerchGuestNo replacement or the
            ' byte cut made non-numeric; the wording of the error depends on m_School_Mode.
            If IsNumeric(Me.txt_GuestCode.Text) = False Then
                If m_School_Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Me.txt_GuestCode.Focus()
                Me.txt_GuestCode.Text = ""
                Exit Sub
            End If
        End If

        ' CD_FLG is applied again because the replacement above can return a code longer than 10
        ' characters.
        If Me.CD_FLG = True Then
            Me.txt_GuestCode.Text = Mid(Me.txt_GuestCode.Text, 1, 10)
        End If
        Try

            '↓↓接続断が発生時に再接続する　Add 04/04/26
            If Me.Cn.State = ConnectionState.Closed Then
                ' The connection is reopened here because earlier calls may have closed it.
                Me.Cn.ConnectionString = Me.m_Connection
                Me.SQL.Connection = Me.Cn
                Me.Cn.Open()
            End If
            '↑↑↑ Add 04/04/26

            If Me.txt_GuestCode.Text.Length <> 0 Then

                ' An unknown patron clears every patron, item and count field, resets the label to
                ' "さんが", shows m_LOCAL_MSG(14) and sends focus to the class code box when
                ' Group_Code is visible.
                If GetStudentInfo(Me.txt_GuestCode.Text) = False Then
                    m_tblRental.Clear()
                    Me.txt_AllCode.Text = ""
                    Me.txt_GuestCode.Text = ""
                    Me.m_tblRental.Rows.Clear()
                    Me.dgHistory.DataSource = Me.m_tblRental
                    Me.txt_BooksCode.Text = ""
                    Me.txt_Simei.Text = ""
                    Me.lbl_Gakka.Text = ""
                    Me.lbl_Gakunen.Text = ""
                    Me.lbl_Class.Text = ""
                    Me.txt_KojinKasidasi.Text = ""
                    Me.txt_KojinMihenkyaku.Text = ""
                    Me.txt_KojinEntai.Text = ""
                    Me.txt_KojinYoyaku.Text = ""
                    Me.lbl_BookName.Text = ""
                    Me.lbl_Seikyu.Text = ""
                    Me.Label1.Text = ""
                    Me.Label2.Text = "さんが"
                    Me.lbl_siryoumei.Text = ""
                    Me.lbl_action.Text = ""
                    Me.Mssage.Text = ""
                    Me.Mssage.Text = m_LOCAL_MSG(14)
                    Chenge_Color(2)

                    'Add 2005/05/20
                    If Me.Group_Code.Visible = False Then
                        Me.txt_GuestCode.Focus()
                    Else
                        Me.txt_AllCode.Focus()
                    End If
                    Exit Sub
                End If

                StartTime = System.Environment.TickCount     'Add  ADO.NET対応
                StartTime = System.Environment.TickCount     'Add  ADO.NET対応
                CreateRentalHistory(Me.txt_GuestCode.Text)
            End If

            StartTime = System.Environment.TickCount     'Add  ADO.NET対応

            If Len(Me.txt_GuestCode.Text) > 0 Then

                ' The accepted code is remembered so that txt_BooksCode_Validated can refresh this
                ' patron's history after a loan or return.
                Me.m_strBeforeGuest = Me.txt_GuestCode.Text

                ' A failed patron lookup has already left the method, so this branch only runs for
                ' a patron that GetStudentInfo accepted.
                If Me.Cn.State = ConnectionState.Closed Then
                    Me.Cn.ConnectionString = Me.m_Connection
                    Me.SQL.Connection = Me.Cn
                    Me.Cn.Open()
                End If

                Me.Mssage.Text = Me.T_LibraryMessage
                Me.U_LibraryMessage = ""
                ' GetUserMessage takes a Double, so the text is converted implicitly; it also
                ' closes Cn before it returns.
                Me.U_LibraryMessage = Me.GetUserMessage(Me.txt_GuestCode.Text)

                Me.Mssage.Text = ""
                Me.Mssage.Text = Me.U_LibraryMessage

                'メッセージがなかったらライブラリメッセージを取得 2004/02/25
                If Me.Mssage.Text = "" Then
                    Me.Mssage.Text = ""
                    Me.Mssage.Text = Me.T_LibraryMessage
                End If

                S_baitai = ""

                ' Messages equal to m_LOCAL_MSG(29) or m_LOCAL_MSG(28), alone or followed by
                ' m_LOCAL_MSG(27), are blanked, which leaves the label empty for CreateMessage
                ' further down.
                If Me.Mssage.Text = m_LOCAL_MSG(29) OrElse Me.Mssage.Text = m_LOCAL_MSG(29) & m_LOCAL_MSG(27) OrElse Me.Mssage.Text = m_LOCAL_MSG(28) OrElse Me.Mssage.Text = m_LOCAL_MSG(28) & m_LOCAL_MSG(27) Then
                    Me.Mssage.Text = ""
                End If

                StartTime = System.Environment.TickCount     'Add  ADO.NET対応
                ' When SerchRentalPeriod fails, class lending clears the class code and item
                ' fields and focuses the class code; otherwise the patron code is cleared for a
                ' fresh entry.
                If SerchRentalPeriod() = False Then
                    'Mod Start 2007/04/25    5.3.14  RFIDのEnterKeyができない問題
                    ' クラス貸出の場合に資料コード欄にフォーカスをセットする為
                    Me.txt_BooksCode.Focus()
                    ' クラス貸出の場合に資料コード及び資料名を消す
                    If Me.txt_AllCode.Visible = True Then
                        Me.txt_AllCode.Text = ""
                        Me.lbl_BookName.Text = ""
                        Me.lbl_Seikyu.Text = ""
                        Me.txt_AllCode.Focus()
                        Exit Sub
                    End If
                    Me.txt_BooksCode.Focus()
                    Me.txt_GuestCode.Text = ""
                    Me.txt_GuestCode.Focus()
                    Exit Sub
                End If


                ' Guest types 0, 1 and 2 get the same handling; when Mediumcheck is off,
                ' SerchKasidasiSassuu must pass or focus returns to the patron code and processing
                ' stops. Other guest types skip this check.
                Select Case Me.m_strGuestType
                    Case 0, 1
                        If Me.m_gBaseInfo.Mediumcheck = True Then
                            ' The jump only bypasses the count check; the label lies directly
                            ' after the Select block.
                            GoTo SKIP_FROM
                        Else
                            If Me.m_gBaseInfo.Mediumcheck = vbFalse Then
                                '1.23追加
                                Me.S_baitai = ""
                                If SerchKasidasiSassuu("", Nothing) = False Then
                                    Me.txt_GuestCode.Focus()
                                    Exit Sub
                                End If
                            End If

                        End If
                    Case 2
                        If Me.m_gBaseInfo.Mediumcheck = True Then
                            GoTo SKIP_FROM
                        Else
                            If Me.m_gBaseInfo.Mediumcheck = vbFalse Then
                                '1.23追加
                                Me.S_baitai = ""
                                If SerchKasidasiSassuu("", Nothing) = False Then
                                    Me.txt_GuestCode.Focus()
                                    Exit Sub
                                End If
                            End If

                        End If
                End Select

SKIP_FROM:

                StartTime = System.Environment.TickCount     'Add  ADO.NET対応
                '個人貸出予約の処理    貸出選択の表示欄がゼロで無ければ
                If Me.txt_KojinYoyaku.Text <> "0" And Me.txt_KojinYoyaku.Text <> "" Then
                    GetFirstYoyakuData(Me.txt_GuestCode.Text)
                    If Me.Mssage.Text = "" Then CreateMessage()
                End If

            Else
                ' An empty code after all the trimming clears the grid and the form fields.
                Me.m_tblRental.Rows.Clear()
                Me.dgHistory.DataSource = Me.m_tblRental
                FormInfoClear(True)
            End If

            ' When history rows exist, the grid is rebound and its current cell is selected again;
            ' the caption notes that only 40 returned loans are listed.
            If Me.m_tblRental.Rows.Count = 0 Then
                Me.dgHistory.CaptionText = ""
            Else
                Me.dgHistory.DataSource = Me.m_tblRental
                Me.dgHistory.Select(Me.dgHistory.CurrentCell.RowNumber)
                Me.dgHistory.CurrentCell = New DataGridCell(Me.dgHistory.CurrentCell.RowNumber, Me.dgHistory.CurrentCell.ColumnNumber)
                ';ADD 2005/02/27
                Me.dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"
            End If


        Catch Ex As Exception
            ' Any error closes the connection and shows the exception text; Finally closes it
            ' again on every path that reaches the Try block.
            If Me.Cn.State = ConnectionState.Open Then Me.Cn.Close()
            MessageBox.Show("ErrCode:" & Ex.Message)
        Finally
            If Me.Cn.State = ConnectionState.Open Then Me.Cn.Close()
        End Try
        ' The timestamp is set only when the method reaches its end, not after any of the early
        ' Exit Sub paths.
        Me.TextBox1.Text = System.DateTime.Now

    End Sub

    ''' <summary>
    ''' Validates an item code and, depending on lbl_Proc, either lends the item to the current
    ''' patron or records its return, then refreshes the history, messages and reservations and
    ''' moves focus to the next input.
    ''' </summary>
    Private Sub txt_BooksCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_BooksCode.Validated

        Dim StartTime1 As Integer            'ADD 2005/01/31
        Dim StartTime2 As Integer            'ADD 2005/01/31
        Dim StartTime3 As Integer            'ADD 2005/01/31

        Dim serchRtnStr As String       'Add 04/03/16 Ver0.1.2
        Dim WK_MES As String        'ADD 2005/03/05

        StartTime1 = System.Environment.TickCount       'ADD 2005/01/31
        StartTime2 = System.Environment.TickCount       'ADD 2005/01/31
        StartTime3 = System.Environment.TickCount       'ADD 2005/01/31

        '資料コード
        Me.txt_BooksCode.Text = Me.txt_BooksCode.Text.Trim()
        ' An item code that is blank after trimming clears the title and call-number labels and
        ' stops.
        If Me.txt_BooksCode.Text = "" Then
            Me.lbl_BookName.Text = ""
            Me.lbl_Seikyu.Text = ""
            Exit Sub
        End If

        'Modify 2004/11/02 Start
        Dim Bruise As Double
        Dim enc As System.Text.Encoding
        WK_MES = ""

        '5.2.7
        If Me.CD_FLG = True Then
            ' CD_FLG and CD_FLG2 trim item codes by the same rules as patron codes: the first 10
            ' characters are kept, then the last character is dropped.
            Me.txt_BooksCode.Text = Mid(Me.txt_BooksCode.Text, 1, 10)
        End If
        ',Me.CD_FLG2 フラグはTrueであれば無条件で入力末尾の文字を消す
        If Len(Me.txt_BooksCode.Text) > 0 Then
            If CD_FLG2 = True Then
                Me.Cute_Len = Len(Me.txt_BooksCode.Text)
                Me.txt_BooksCode.Text = Mid(Me.txt_BooksCode.Text, 1, Me.Cute_Len - 1)
            End If
        End If

        'Add Start 07/12/14 クラス貸出の時、資料コード入力でフォーカスではエンターボタンで制御が利かない為
        If Me.Group_Code.Visible = False Then
            ' In lending mode without the class code box, an item cannot be processed before a
            ' patron code is entered.
            If Me.lbl_Proc.Text = Me.m_LOCAL_MSG(10) Then '貸出処理
                If Me.txt_GuestCode.Text = "" Then
                    Me.txt_BooksCode.Text = ""
                    Me.txt_GuestCode.Focus()
                    Exit Sub
                End If
            End If
        End If

        If Len(Me.txt_BooksCode.Text) > 0 Then

            ' The reservation and available counters are reset only when the code is already
            ' half-width and numeric; full-width input is narrowed instead.
            If IsHalf(Me.txt_BooksCode.Text) = False Then
                Me.txt_BooksCode.Text = StrConv(Me.txt_BooksCode.Text, VbStrConv.Narrow)
            ElseIf IsNumeric(Me.txt_BooksCode.Text) = True Then
                YOYAKU_CNT = 0
                RentalOK_CNT = 0
                Bruise = Me.txt_BooksCode.Text
            End If

            'Change Start 2004/03/17 Ver0.1.2
            serchRtnStr = ""
            ' The replacement lookup and the 20-byte cut work as for patron codes, using
            ' SerchBookNo.
            If m_bOthersBookNo1 Then
                'Change End  2004/03/17 Ver0.1.2
                serchRtnStr = Me.m_ClsSerchCute.SerchBookNo(Me.txt_BooksCode.Text)
                If serchRtnStr <> "" Then Me.txt_BooksCode.Text = serchRtnStr
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If enc.GetByteCount(Me.txt_BooksCode.Text) > 19 Then
                    Me.txt_BooksCode.Text = enc.GetChars(enc.GetBytes(Me.txt_BooksCode.Text), 0, 20)
                    Me.txt_BooksCode.SelectionStart = Len(Me.txt_BooksCode.Text)
                End If
            Else
                enc = System.Text.Encoding.GetEncoding("Shift_Jis")
            End If

            ' WK_MES is still empty at this point, so a non-numeric code clears the message label,
            ' blanks the title and keeps focus on the item box.
            If IsNumeric(Me.txt_BooksCode.Text) = False Then
                Me.Mssage.Text = WK_MES
                Chenge_Color(2)
                If WK_MES.Length > 0 Then
                    WK_MES = "資料では数値を入力してください。"    'ADD 2005/01/26
                    Chenge_Color(2)    'ADD 2005/01/25
                Else
                    Me.lbl_BookName.Text = ""    'ADD 2005/01/26
                End If

                Me.txt_BooksCode.Focus()
                Exit Sub
            End If

            StartTime1 = System.Environment.TickCount       'ADD 2005/01/31
            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
            StartTime1 = System.Environment.TickCount       'ADD 2005/01/31

            Select Case Me.lbl_Proc.Text
                Case Is = Me.m_LOCAL_MSG(10) '貸出処理
                    StartTime2 = System.Environment.TickCount     'ADD 2005/01/31

                    ' In lending mode an unknown item shows "該当する資料がありません。" and clears the item
                    ' code.
                    If GetBookInfo(Me.txt_BooksCode.Text) = False Then
                        Me.lbl_BookName.Text = "該当する資料がありません。".ToString
                        Chenge_Color(2)
                        Me.txt_BooksCode.Text = ""
                        Me.lbl_Seikyu.Text = ""
                        Me.txt_BooksCode.Focus()
                        Exit Sub
                    End If
                    If Me.txt_BooksCode.Text = "" Then Exit Sub     '断った本(帯出禁止)は GetBookInfo が欄を消して True を返す

                    ' When the item has reservations and Yoyaku_z returns 1, YoyakuBook2 decides
                    ' for the current patron; a False result blocks the loan and clears the codes,
                    ' refocusing the class code box or the patron code box.
                    If YOYAKU_CNT <> 0 Then
                        If Me.Yoyaku_z() = 1 Then
                            Riyousya_Ck = Me.txt_GuestCode.Text
                            If Me.YoyakuBook2(CDbl(Me.txt_BooksCode.Text)) = False Then
                                Me.Mssage.Text = ""                         'ADD 2005/05/12
                                Me.Mssage.Text = "先に予約している利用者がいるので、貸出できません。"
                                Chenge_Color(2)
                                FormInfoClear(True)

                                If Me.Group_Code.Visible = True Then
                                    Me.txt_AllCode.Text = ""
                                    Me.txt_BooksCode.Text = ""
                                    Me.txt_AllCode.Focus()
                                Else
                                    Me.txt_GuestCode.Text = ""
                                    Me.txt_BooksCode.Text = ""
                                    Me.txt_GuestCode.Focus()
                                End If
                                Exit Sub
                            End If

                        Else
                            ' For any other Yoyaku_z result, m_LOCAL_MSG(18) is shown in color 3,
                            ' but the loan still goes ahead.
                            WK_MES = Me.m_LOCAL_MSG(18)   '予約資料はこの利用者には予約されていません。
                            Me.Mssage.Text = WK_MES
                            Chenge_Color(3)
                        End If
                    End If

                    If Me.m_gBaseInfo.Mediumcheck = True Then
                        ' With Mediumcheck set, Return_bai receives the patron type as an Integer.
                        Me.Return_bai(CInt(Me.m_strGuestType))
                    End If

                    StartTime2 = System.Environment.TickCount     'ADD 2005/01/31

                    ' The loan is recorded before the history refresh, so the refreshed grid
                    ' includes the new item.
                    Me.DataSetKasidasi()

                    '１つ前の貸出データがあれば更新
                    If Me.m_strBeforeGuest <> "" Then
                        'Modify 04/09/01 Start
                        If CDbl(Me.m_strBeforeGuest) = 0 Then
                            CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                            Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)

                        Else
                            'クラス貸出でない場合
                            If Me.txt_GuestCode.Text <> "" Then
                                ' For a single patron, the history is reloaded; focus returns to
                                ' the patron code only when the grid holds focus, so the item box
                                ' stays ready for the next scan.
                                Me.CreateRentalHistory(CDbl(Me.m_strBeforeGuest))
                                If Me.Group_Code.Visible = True Then
                                    Me.txt_AllCode.Focus()
                                Else
                                    If Me.ActiveControl.Name = "dgHistory" Then
                                        Me.txt_GuestCode.Focus()
                                    End If
                                End If
                            Else
                                Me.m_tblRental.Rows.Clear()
                                Me.dgHistory.DataSource = Me.m_tblRental
                                FormInfoClear(True)
                            End If
                        End If
                    End If

                Case Is = Me.m_LOCAL_MSG(11)     '返却処理
                    ' In return mode, the item code is stored in m_strBeforeBookNo because the
                    ' calls below clear or replace the box.
                    If Len(Me.txt_BooksCode.Text) <= 0 Then Exit Sub
                    '後続処理での資料ＩＤの取得用
                    Me.m_strBeforeBookNo = Me.txt_BooksCode.Text

                    StartTime1 = System.Environment.TickCount       'ADD 2005/01/31

                    '目当ての資料に利用者が貸し出し中かを取得する
                    StartTime2 = System.Environment.TickCount       'ADD 2005/01/31

                    ' When GetRiyouysa fails and Henkyaku_K also fails, the item is treated as not
                    ' on loan: the whole form is cleared and m_LOCAL_MSG(21) is shown.
                    If Me.GetRiyouysa(CDbl(Me.m_strBeforeBookNo)) = False Then

                        '借りていない資料の判定を行う
                        If Me.Henkyaku_K(CDbl(Me.m_strBeforeBookNo)) = False Then
                            Me.txt_GuestCode.Text = ""
                            Me.txt_Simei.Text = ""
                            Me.lbl_Gakka.Text = ""
                            Me.lbl_Gakunen.Text = ""
                            Me.lbl_Class.Text = ""
                            Me.lbl_BookName.Text = ""
                            Me.m_tblRental.Rows.Clear()
                            Me.dgHistory.Refresh()
                            Me.Label1.Text = ""
                            Me.lbl_siryoumei.Text = ""
                            Me.lbl_action.Text = ""
                            Me.txt_AllCode.Text = ""
                            Me.txt_BooksCode.Text = ""
                            Me.lbl_BookName.Text = ""    'ADD 2005/01/31
                            Me.lbl_Seikyu.Text = ""      'ADD 2005/01/31

                            Me.Mssage.Text = "" 'ADD Mod 07/11/02
                            Me.Mssage.Text = m_LOCAL_MSG(21)
                            Chenge_Color(2)

                            If Me.txt_AllCode.Visible = True Then
                                Me.dgHistory.Focus()
                                Me.txt_AllCode.Focus()
                            Else
                                Me.dgHistory.Focus()
                                Me.txt_BooksCode.Focus()
                            End If
                            Exit Sub
                        End If
                        ' Otherwise the patron is taken from whatever txt_GuestCode holds at this
                        ' point and reloaded, and Kanendo_Henkyaku records the return.
                        Me.m_strBeforeGuest = Me.txt_GuestCode.Text
                        Me.GetStudentInfo(Me.m_strBeforeGuest)
                        Me.Kanendo_Henkyaku(CDbl(Me.m_strBeforeBookNo), False)
                    Else
                        StartTime2 = System.Environment.TickCount       'ADD 2005/01/31

                        '現在貸出中の物なら現在の貸出者名を入れ直してから返却更新
                        Me.m_strBeforeGuest = Me.txt_GuestCode.Text
                        ' For an item found on loan, the current borrower is reloaded first;
                        ' Henkyaku_K then chooses between DataSetHenkyaku and Kanendo_Henkyaku.
                        Me.GetStudentInfo(Me.m_strBeforeGuest)
                        If Me.Henkyaku_K(CDbl(Me.m_strBeforeBookNo)) = False Then
                            Me.DataSetHenkyaku(CDbl(Me.m_strBeforeBookNo))
                        Else
                            Me.Kanendo_Henkyaku(CDbl(Me.m_strBeforeBookNo), False)
                        End If
                    End If

                    'Mod Start 2008/7/7
                    CreateMessage()

                    ' 資料の貸出可能数と貸出数及び予約数の取得
                    Me.GetBookInfo(Me.m_strBeforeBookNo)

                    ' GetBookInfo refreshes RentalOK_CNT and YOYAKU_CNT; reservations are shown
                    ' when they are not both zero and available does not exceed reserved. For
                    ' example, 1 and 1 call YoyakuBook, 2 and 1 do not, and 0 and 0 do not.
                    If Not (RentalOK_CNT = 0 And YOYAKU_CNT = 0) And RentalOK_CNT <= YOYAKU_CNT Then
                        Me.YoyakuBook(Me.m_strBeforeBookNo)
                        Chenge_Color(3)
                    End If

                    ' A patron code of 0 again means class lending, so the class list is rebuilt
                    ' instead of one patron's history.
                    If CDbl(Me.m_strBeforeGuest) = 0 Then
                        CreateRental_Class(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                        Class_Count(m_strBeforeGakka, m_strBeforeGakunen, m_strBeforeClass)
                    Else
                        '利用者の取得、後での貸出情報の再表示
                        Me.CreateRentalHistory(CDbl(Me.m_strBeforeGuest))
                    End If

                    '現在の貸出情報を取得
                    Try
                        ' Parse errors and lookup errors are ignored, for example a code too large
                        ' for a Long, so the return still completes.
                        GetRentalSerch(Long.Parse(Me.m_strBeforeBookNo))
                    Catch
                    End Try

                    '個人貸出予約の処理    貸出選択の表示欄がゼロで無ければ
                    If Me.txt_KojinYoyaku.Text <> "0" And Me.txt_KojinYoyaku.Text <> "" Then
                        GetFirstYoyakuData(Me.txt_GuestCode.Text)
                        If Me.Mssage.Text = "" Then CreateMessage()
                    End If

                    Me.dgHistory.Focus()
                    Me.txt_BooksCode.Focus()
                    ' With ReserveIndication at -1, YoyakuBook is called in both branches, so
                    ' ReadOnly does not change the outcome.
                    If Me.m_gBaseInfo.ReserveIndication = -1 Then
                        If Me.txt_BooksCode.ReadOnly = True Then
                            Me.YoyakuBook(Me.m_strBeforeBookNo)
                        ElseIf Me.txt_BooksCode.ReadOnly = False Then
                            Me.YoyakuBook(Me.m_strBeforeBookNo)
                        End If
                    End If

            End Select

            '2005/01/31
            '資料コードの消去、次の入力項目へ
            If Me.txt_AllCode.Visible = True Then
                Me.txt_AllCode.Text = ""
                Me.txt_AllCode.Focus()
            ElseIf Me.lbl_action.Text <> "" Then
                'クラス貸出の時
                If Me.txt_Simei.Text = "*クラス貸出*" Then
                    Me.txt_BooksCode.Focus()
                Else
                    If Me.lbl_Proc.Text = Me.m_LOCAL_MSG(10) Then
                        Me.txt_GuestCode.Text = ""
                    End If
                    Me.txt_GuestCode.Focus()
                End If
            End If

            StartTime1 = System.Environment.TickCount       'ADD 2005/01/31

            ' When the final message is m_LOCAL_MSG(17), both codes are cleared so the next entry
            ' starts fresh.
            If Me.Mssage.Text = Me.m_LOCAL_MSG(17) Then
                Me.txt_BooksCode.Text = ""
                Me.txt_GuestCode.Text = ""
            End If
        End If

    End Sub
End Class

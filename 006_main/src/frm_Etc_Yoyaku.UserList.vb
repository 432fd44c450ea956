' Adds the student search list to the reservation form, along with the query helpers the form
' uses. Pressing Enter in the name box fills a ListView from Ｔ＿生徒 using a LIKE pattern. Clicking a
' row, or pressing Enter on one, copies that student's department, year, class, number, name and
' student number into the entry boxes. Other helpers read loans returned today, the
' reservable-book limit and a student's reservation count. Every query shares the oConn, oCommand
' and oDataReader fields: each method sets the connection string, opens, and closes in Finally, so
' each call must finish before the next one opens. Local_Msg_Set switches the labels and LOCAL_MSG
' print texts between hiragana wording for School_Mode 0 and kanji wording otherwise.
Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region "変数"
    'SQLServer用

#End Region
#Region "コントロール"
#End Region
#Region "全角・半角判定"
    ''' <summary>
    ''' Returns True only when every character encodes to one byte in Shift_JIS: "AB1" gives True,
    ''' while "Aあ" stops at あ (two bytes) and gives False. An empty string skips the loop and
    ''' returns the default False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim i As Long
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        If Len(Value) <> 0 Then
            For i = 1 To Len(Value)
                If SJIS.GetByteCount(Mid(Value, CInt(i), 1)) = 2 Then
                    Return False
                End If
            Next
            IsHalf = True
        End If
    End Function

    ''' <summary>
    ''' Mirror of IsHalf: any single-byte character makes the result False, so "あｱ" fails on the
    ''' half-width katakana ｱ, which is one byte in Shift_JIS. An empty string also returns False.
    ''' </summary>
    Private Function IsFull(ByVal Value As String) As Boolean
        Dim i As Long
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        If Len(Value) <> 0 Then
            For i = 1 To Len(Value)
                If SJIS.GetByteCount(Mid(Value, CInt(i), 1)) = 1 Then
                    Return False
                End If
            Next
            IsFull = True
        End If
    End Function
#End Region
#Region "イベント処理"
#Region "印刷（しおり・ブックデポ）"
    Private Sub but_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Print.Click

    End Sub
    Private Sub Insatu_3()

    End Sub
    Private Sub Insatu_3_T()

    End Sub

    Private Sub keisen(ByVal CNT As Long)

    End Sub

#End Region
#Region "印刷（ホチキス）"
    Private Sub Insatu_1()
        Dim Kigen As Date                                           '期限
        Dim WaryKigen As String                                     '期限（和暦）
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        ' Text that IsDate rejects leaves the era-style date empty instead of letting DateValue
        ' raise an error.
        If IsDate(txt_Kigen.Text) Then
            Kigen = DateValue(txt_Kigen.Text)
            WaryKigen = MC.Str.GetWareki(Kigen)
        Else
            WaryKigen = ""
        End If

    End Sub
    Private Sub Insatu_1_T()

        Dim Kigen As Date                                           '期限
        Dim WaryKigen As String                                     '期限（和暦）
        Dim CNT As Integer
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

        If IsDate(txt_Kigen.Text) Then
            Kigen = DateValue(txt_Kigen.Text)
            WaryKigen = MC.Str.GetWareki(Kigen)
        Else
            WaryKigen = ""
        End If
        CNT = 1


    End Sub
#End Region
#Region "貸出中のコード確認"
    Private Sub but_Choice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Choice.Click
        If tblYoyaku.Rows.Count > 0 Then
            For cnt As Integer = 0 To tblYoyaku.Rows.Count - 1
                Henkyaku()
                ' Marks the first column True for each reservation row whose third column equals
                ' the ID returned by Henkyaku. A query is issued on every call, so the work grows
                ' with the row count.
                If tblYoyaku.Rows(cnt).Item(2) = Henkyaku() Then
                    tblYoyaku.Rows(cnt).Item(0) = True
                End If
            Next
        End If
    End Sub
#End Region
#Region "制限冊数と貸出冊数の確認"
    ''' <summary>
    ''' Finds the ID of a reserved title that has a loan with flag 0 and a return date of today. It
    ''' joins the loans to the books, the book details and the reservations through the registration
    ''' number and ID. Only the first row read is returned.
    ''' </summary>
    Private Function Henkyaku() As Long
        Dim selSql As String                                        'SELECT文
        selSql = "SELECT Ｔ＿予約.ID, T_貸出.貸出中フラグ, T_貸出.返却年月日 "
        selSql = selSql & "FROM (T_貸出 INNER JOIN Ｔ＿図書 ON T_貸出.登録番号 = Ｔ＿図書.登録番号) INNER JOIN (Ｔ＿予約 INNER JOIN Ｔ＿図書詳細 ON Ｔ＿予約.ID = Ｔ＿図書詳細.ID) ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        selSql = selSql & "WHERE T_貸出.貸出中フラグ= 0 "
        ' The date is embedded as yyyy/MM/dd text, so the match depends on 返却年月日 comparing equal
        ' to that exact form.
        selSql = selSql & "AND T_貸出.返却年月日 = '" & Format(Today, "yyyy/MM/dd") & "'"

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = selSql
            ' Open fails on a connection that is already open, which is why every helper closes
            ' oConn in Finally before another query reuses it.
            oConn.Open()

            oDataReader = oCommand.ExecuteReader
            If oDataReader.HasRows = False Then
                ' With no matching loan, Exit Try skips the Return, and the function yields the
                ' default value 0 once Finally has closed everything.
                Exit Try
            End If

            oDataReader.Read()
            Return CInt(oDataReader.Item("ID")).ToString()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reads 予約可能冊数 from the first row of T＿基本情報. If the table is empty, reading Item without a
    ''' current row raises an error. The Catch then shows the message, and the function returns its
    ''' default 0.
    ''' </summary>
    Private Function Seigen() As Integer
        Dim selSql As String                                        'SELECT文
        selSql = "SELECT T＿基本情報.予約可能冊数 "
        selSql = selSql & "FROM T＿基本情報 "

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = selSql
            oConn.Open()

            oDataReader = oCommand.ExecuteReader()
            oDataReader.Read()
            Return CInt(oDataReader.Item("予約可能冊数")).ToString()

        Catch ex As Exception
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Counts the reservations held by the student number typed in txt_Code by grouping Ｔ＿予約 on
    ''' 生徒番号.
    ''' </summary>
    Private Function Sassu() As Integer
        Dim selSql As String                                        'SELECT文

        selSql = selSql & "SELECT Ｔ＿予約.生徒番号, Count(Ｔ＿予約.ID) AS カウント "
        selSql = selSql & "FROM Ｔ＿予約 "
        selSql = selSql & "WHERE Ｔ＿予約.生徒番号=  @Code "
        selSql = selSql & "GROUP BY Ｔ＿予約.生徒番号 "

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = selSql
            ' The command object is shared with DataSet_LV_User, which adds @Name and @Furigana,
            ' so old parameters are cleared before @Code is bound.
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@Code", txt_Code.Text)
            oConn.Open()

            oDataReader = oCommand.ExecuteReader
            If oDataReader.HasRows = False Then
                ' A student with no reservations produces no group row, so the count is reported
                ' as 0 rather than read.
                Return 0
            End If
            oDataReader.Read()
            Return CInt(oDataReader.Item("カウント")).ToString()

        Catch ex As Exception
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
            MsgBox(ex.Message)
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try
    End Function
#End Region
#Region "生徒一覧作成"

    ''' <summary>
    ''' Builds the seven columns in a fixed order. DataSet_LV_User fills sub-items in this same
    ''' order, and the selection handlers read index 5 as the name and index 6 as the student
    ''' number. Reordering these columns means changing all three places.
    ''' </summary>
    Private Sub Create_LV_User()
        'リストの設定
        LV_User.FullRowSelect = True
        LV_User.GridLines = True
        LV_User.Sorting = System.Windows.Forms.SortOrder.None
        LV_User.View = View.Details
        '列の追加
        columnGakka = New ColumnHeader                              '学科
        columnGakunen = New ColumnHeader                            '学年
        columnClass = New ColumnHeader                              'クラス
        columnNo = New ColumnHeader                                 '出席番号
        columnSex = New ColumnHeader                                '性別
        columnName = New ColumnHeader                               '名前
        column_R_No = New ColumnHeader                              '利用者番号

        '項目名称
        columnGakka.Text = "学科"
        columnGakka.Width = 130
        columnGakunen.Text = "学年"
        columnGakunen.Width = 65
        columnClass.Text = "クラス"
        columnClass.Width = 85
        columnNo.Text = "番号"
        columnNo.Width = 65
        columnSex.Text = "性別"
        columnSex.Width = 65
        columnName.Text = "名前"
        columnName.Width = 180
        column_R_No.Text = "利用者番号"
        column_R_No.Width = 130

        ' AddRange keeps the array order, so the department becomes column 0 and the item's own
        ' Text.
        LV_User.Columns.AddRange(New System.Windows.Forms.ColumnHeader() _
            {columnGakka, _
             columnGakunen, _
             columnClass, _
             columnNo, _
             columnSex, columnName, column_R_No})

    End Sub

#End Region
#Region "生徒一覧設定"

    ''' <summary>
    ''' Clears and refills LV_User with students whose name or reading loosely matches txt_Name. It
    ''' shows a no-match message in the wording set by School_Mode.
    ''' </summary>
    Private Sub DataSet_LV_User()
        Dim i As Long
        Dim uName As String
        Dim uFurigana As String
        Dim selSql As String
        Dim ADDCommand As String = ""

        '文字列をぶった切る
        For i = 1 To Len(txt_Name.Text)
            ADDCommand = ADDCommand & " " & Mid(txt_Name.Text, CInt(i), 1)
        Next

        '前処理
        LV_User.Items.Clear()

        ' Trace for "山田": " 山 田" becomes "* 山 田*", the spaces turn into "*%山%田*", and the
        ' asterisks turn into "%%山%田%". This matches any name containing 山 followed later by 田.
        ' Full-width spaces typed by the user also become %.
        ADDCommand = "*" & ADDCommand & "*"
        ADDCommand = Replace(ADDCommand, " ", "%")
        ADDCommand = Replace(ADDCommand, "　", "%")

        ADDCommand = Replace(ADDCommand, "*", "%")

        uName = " 生徒氏名 LIKE @Name"
        uName = uName & " OR ふりがな LIKE @Furigana"

        selSql = "SELECT "
        selSql = selSql & "生徒番号, "
        selSql = selSql & "学科, "
        selSql = selSql & "学年, "
        selSql = selSql & "クラス, "
        selSql = selSql & "出席番号, "
        ' Maps the stored code '1' to 男 and '2' to 女; any other value shows as blank.
        selSql = selSql & "CASE 性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '' END AS 性別_男女,"
        selSql = selSql & "生徒氏名, "
        selSql = selSql & "ふりがな "
        selSql = selSql & "FROM Ｔ＿生徒 "
        selSql = selSql & "WHERE " & uName & " "
        ' Sorts by department, year, class, gender and attendance number, so the first row
        ' selected later is the earliest in that order.
        selSql = selSql & "ORDER BY Ｔ＿生徒.学科 ASC,Ｔ＿生徒.学年 ASC,Ｔ＿生徒.クラス ASC,Ｔ＿生徒.性別 ASC, 出席番号 ASC "

        Try

            oConn.ConnectionString = Connection
            oCommand.Connection = oConn
            oCommand.CommandText = selSql
            oCommand.Parameters.Clear()
            oCommand.Parameters.AddWithValue("@Name", ADDCommand)
            ' The reading is matched in half-width katakana: "%%や%ま%" becomes "%%ヤ%マ%" and then
            ' "%%ﾔ%ﾏ%". Hiragana input can therefore find readings stored that way.
            oCommand.Parameters.AddWithValue("@Furigana", StrConv(StrConv(ADDCommand, VbStrConv.Katakana), VbStrConv.Narrow))
            oConn.Open()

            oDataReader = oCommand.ExecuteReader
            If oDataReader.HasRows = False Then
                ' School_Mode 0 gets the message in hiragana, matching the labels set by
                ' Local_Msg_Set.
                If School_Mode = 0 Then
                    Call MsgBox("ばんごうのせいとは、いません", MsgBoxStyle.Critical, Me.Text)
                Else
                    Call MsgBox("該当するデータが存在しません。", MsgBoxStyle.Critical, Me.Text)
                End If
                If Not oDataReader Is Nothing Then
                    oDataReader.Close()
                End If
                If Not oConn Is Nothing Then
                    oConn.Close()
                End If

            End If

            uFurigana = ""

            Do While oDataReader.Read
                '生徒氏名
                Select Case School_Mode

                    Case 0
                        ' In mode 0 the name column shows the reading as wide hiragana, falling
                        ' back to 生徒氏名 when the reading is null or empty. The DBNull test comes
                        ' first, so the empty-string comparison only sees real values.
                        If oDataReader.Item("ふりがな") Is System.DBNull.Value Then
                            uFurigana = CStr(oDataReader.Item("生徒氏名")).ToString
                        ElseIf oDataReader.Item("ふりがな") = "" Then
                            uFurigana = CStr(oDataReader.Item("生徒氏名")).ToString
                        Else
                            uFurigana = oDataReader.Item("ふりがな")
                            uFurigana = StrConv(uFurigana, VbStrConv.Wide)
                            uFurigana = StrConv(uFurigana, VbStrConv.Hiragana)
                        End If

                    Case Else
                        uFurigana = CStr(oDataReader.Item("生徒氏名")).ToString

                End Select

                '読み込み
                LV_User.Items.Add(New System.Windows.Forms.ListViewItem(New String() _
                    {oDataReader.Item("学科").ToString, _
                     oDataReader.Item("学年").ToString, _
                     oDataReader.Item("クラス").ToString, _
                     oDataReader.Item("出席番号").ToString, _
                     oDataReader.Item("性別_男女"), _
                     uFurigana, _
                     oDataReader.Item("生徒番号")}))

            Loop

            ' Pre-selects the top row so that Enter in the list can act immediately.
            If LV_User.Items.Count > 0 Then
                LV_User.Items(0).Selected = True
            End If

        Catch ex As Exception
        Finally
            If Not oDataReader Is Nothing Then
                oDataReader.Close()
            End If
            If Not oConn Is Nothing Then
                oConn.Close()
            End If
        End Try

    End Sub

#End Region
#Region "生徒一覧選択"

    ''' <summary>
    ''' Copies the clicked student into the entry boxes, asking before it replaces a student code
    ''' already entered. If the user cancels, the boxes stay as they were, but the panel still
    ''' closes.
    ''' </summary>
    Private Sub LV_User_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_User.Click
        Dim v As New ListViewItem
        v = LV_User.SelectedItems(0)
        If txt_Code.Text.Length > 0 Then
            If MsgBox("既に利用者コード入力されています。" & vbCrLf & "上書きしますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Ok Then
                ' The name is set before the code on purpose: txt_Name_TextChanged clears the code
                ' and class boxes whenever a code is present, so setting the code first would wipe
                ' it again.
                txt_Name.Text = v.SubItems(5).Text
                txt_Code.Text = v.SubItems(6).Text
                txt_Gakka.Text = v.Text
                txt_Gakka.Text = v.Text
                txt_Gakunen.Text = v.SubItems(1).Text
                txt_Class.Text = v.SubItems(2).Text
                txt_Bangou.Text = v.SubItems(3).Text
                txt_Name.Text = v.SubItems(5).Text
            End If

        Else
            txt_Name.Text = v.SubItems(5).Text
            txt_Code.Text = v.SubItems(6).Text
            txt_Gakka.Text = v.Text
            txt_Gakunen.Text = v.SubItems(1).Text
            txt_Class.Text = v.SubItems(2).Text
            txt_Bangou.Text = v.SubItems(3).Text
        End If
        ' After the panel closes, YoyakuUserSerch runs if a book code is already shown. Otherwise
        ' focus moves to the book search button so the user can pick a book next.
        Panel_User.Visible = False
        If lbl_BookCode1.Text.Trim <> "" Then
            txt_Code.Focus()
            YoyakuUserSerch()
            txt_Name.Focus()
        Else
            but_BookSearch.Focus()
        End If
    End Sub

#End Region
#Region "キャンセル"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Panel_User.Visible = False
        txt_Name.Focus()

    End Sub

#End Region
#Region "一覧でのキー処理"
    ''' <summary>
    ''' Keyboard version of the click handler: Escape closes the list without copying anything, and
    ''' Return copies the selected student.
    ''' </summary>
    Private Sub LV_User_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_User.KeyDown

        '戻る
        If e.KeyCode = Keys.Escape Then
            txt_Name.Focus()
            Panel_User.Visible = False
        End If

        'エンター・検索
        If e.KeyCode = Keys.Return Then
            ' With nothing selected, Return just sends focus back to the code box.
            If LV_User.SelectedItems.Count = 0 Then
                txt_Code.Focus()
                Exit Sub
            End If
            Dim v As New ListViewItem

            v = LV_User.SelectedItems(0)
            If txt_Code.Text.Length > 0 Then
                If MsgBox("既に利用者コード入力されています。" & vbCrLf & "上書きしますか？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Ok Then
                    ' Same order as in the click handler: the name goes first, so its TextChanged
                    ' handler cannot clear the code set right after it.
                    txt_Name.Text = v.SubItems(5).Text
                    txt_Code.Text = v.SubItems(6).Text
                    txt_Gakka.Text = v.Text
                    txt_Gakunen.Text = v.SubItems(1).Text
                    txt_Class.Text = v.SubItems(2).Text
                    txt_Bangou.Text = v.SubItems(3).Text
                End If
            Else
                txt_Name.Text = v.SubItems(5).Text
                txt_Code.Text = v.SubItems(6).Text
                txt_Gakka.Text = v.Text
                txt_Gakunen.Text = v.SubItems(1).Text
                txt_Class.Text = v.SubItems(2).Text
                txt_Bangou.Text = v.SubItems(3).Text
            End If
            Panel_User.Visible = False

            If lbl_BookCode1.Text.Trim <> "" Then
                txt_Code.Focus()
                ' Focuses txt_Code and queues an Enter keystroke, so the code box receives Enter
                ' as if the user had pressed it there.
                SendKeys.Send("{ENTER}")
            Else
                but_BookSearch.Focus()
            End If
        End If
    End Sub

#End Region
#Region "名前で入力"
    ''' <summary>
    ''' Any edit to the name drops a previously chosen student's code and class details, so a code
    ''' can never stay paired with a different name.
    ''' </summary>
    Private Sub txt_Name_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Name.TextChanged
        If txt_Code.Text.Length > 0 Then    'コードが入力されている場合
            txt_Code.Text = ""
            txt_Gakka.Text = ""
            txt_Class.Text = ""
            txt_Gakunen.Text = ""
            txt_Bangou.Text = ""
        End If

    End Sub
    Private Sub txt_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Name.KeyDown
        If e.KeyCode = Keys.Enter Then
            '生徒ー
            If txt_Name.Text.Length > 0 And txt_Code.Text.Length = 0 Then
                e.Handled = False
                Panel_User.Visible = True
                DataSet_LV_User()
                LV_User.Focus()
                If LV_User.Items.Count > 0 Then
                    LV_User.Items(0).Selected = True
                    LV_User.Refresh()
                End If
            End If
        End If
    End Sub
#End Region
#Region "本一覧でのフォーカス処理"
    ''' <summary>
    ''' When Ukeire_Syousai is 1 and the grid has rows, the current cell moves to column 0 of its
    ''' row, and the whole row is highlighted.
    ''' </summary>
    Private Sub Grid_Yoyaku_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Yoyaku.GotFocus
        If Ukeire_Syousai = 1 And tblYoyaku.Rows.Count > 0 Then
            Grid_Yoyaku.CurrentCell = New DataGridCell(Grid_Yoyaku.CurrentCell.RowNumber, 0)
            Grid_Yoyaku.Select(Grid_Yoyaku.CurrentCell.RowNumber)
        End If
    End Sub
#End Region
#Region "言語選択"
    ''' <summary>
    ''' Sets the form's captions and the LOCAL_MSG print texts. School_Mode 0 uses hiragana wording;
    ''' any other mode uses kanji.
    ''' </summary>
    Private Sub Local_Msg_Set()

        If School_Mode = 0 Then
            Text = "よやく"
            GroupBox1.Text = "よやくする人のばんごうをにゅうりょくしてください。"
            lbl_Code.Text = "ばんごう"
            lbl_Name.Text = "なまえ"
            ' Mode 0 hides the department and due-date fields, and LOCAL_MSG(7), the department
            ' label, is left empty to match.
            lbl_Gakka.Visible = False
            txt_Gakka.Visible = False
            lbl_Gakunen.Text = "がくねん"
            lbl_Class.Text = "くみ"
            lbl_Bangou.Text = "ばんごう"
            GroupBox2.Text = "本のじょうほう"
            lbl_BookName.Text = "なまえ"
            lbl_Series.Text = "ｼﾘｰｽﾞめい"
            lbl_Author.Text = "かいたひと"
            but_Close.Text = "もどる"
            lbl_Kigen.Visible = False
            txt_Kigen.Visible = False
            'しおり(印刷メッセージ）
            LOCAL_MSG(1) = "よやくび"
            LOCAL_MSG(2) = "本のなまえ"
            LOCAL_MSG(3) = "ねん"
            LOCAL_MSG(4) = "くみ"
            LOCAL_MSG(5) = "ばんごう"
            LOCAL_MSG(6) = "なまえ"
            LOCAL_MSG(7) = ""

            'ネームシール（印刷メッセージ）
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
        Else
            Text = "予約"
            GroupBox1.Text = "利用する人の番号を入力して下さい。"
            lbl_Code.Text = "番号"
            lbl_Name.Text = "名前"
            lbl_Gakunen.Text = "学年"
            lbl_Class.Text = "組"
            lbl_Bangou.Text = "番号"
            GroupBox2.Text = "蔵書情報"
            lbl_BookName.Text = "書名"
            lbl_Series.Text = "シリーズ名"
            lbl_Author.Text = "著者"
            but_Close.Text = "戻る"

            'しおり(印刷メッセージ）
            LOCAL_MSG(1) = "予約日"
            LOCAL_MSG(2) = "書名"
            LOCAL_MSG(3) = "学年"
            LOCAL_MSG(4) = "組"
            LOCAL_MSG(5) = "番号"
            LOCAL_MSG(6) = "氏名"
            LOCAL_MSG(7) = "学科"

            'ネームシール（印刷メッセージ）
            LOCAL_MSG(8) = "BITMAP\YES.BMP"
            LOCAL_MSG(9) = "BITMAP\NO1.BMP"
            LOCAL_MSG(10) = "BITMAP\NO2.BMP"
            LOCAL_MSG(11) = "BITMAP\NO3.BMP"
            LOCAL_MSG(12) = "本をしらべています"
            LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"

        End If
    End Sub
#End Region
#Region "状態"

    Private Function Kintai(ByVal IN_B_CODE As Double) As Boolean

    End Function

    Private Function Joseki(ByVal IN_B_CODE As Double) As Boolean

    End Function

    Private Function Fumei(ByVal IN_B_CODE As Double) As Boolean
    End Function

#End Region
#End Region
End Class

Imports System.Data.SqlClient

''' <summary>
''' 利用者を名前 (氏名かふりがな) で Ｔ＿生徒 から探し、選んだ生徒番号を開いたフォームのコード欄へ書き戻す。
''' 開く側は OwnerFormName に自分の名前を入れて ShowDialog する。結果は戻り値ではなく、開いたフォームの欄に入る。
''' </summary>
Public Class frm_Etc_UserSearch

    Public OwnerFormName As String          '呼び出し元のフォーム名

    ''' <summary>
    ''' Filled once in Load and reused by every search, so searching depends on Load having run.
    ''' </summary>
    Private Connection As String

    Private Sub frm_Etc_UserSearch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Connection = MC.Str.GetServerConnection()
        LV_User.Items.Clear()
        ' Puts the cursor in the name box so typing can start at once.
        Me.ActiveControl = txt_Name
    End Sub

#Region "生徒一覧設定"

    ''' <summary>
    ''' txt_Name の文字を 1 文字ずつ % でつないだ形 ("山田" なら "%山%田%") で、生徒氏名とふりがなを探す。
    ''' ふりがなは半角カタカナで持っているので、条件もカタカナの半角にして比べる。
    ''' </summary>
    Private Sub DataSet_LV_User()
        Dim selSql As String
        Dim uName As String = ""
        Dim i As Integer

        ' The list is cleared before the empty check, so an empty search also removes earlier
        ' results.
        LV_User.Items.Clear()

        If txt_Name.Text.Trim = "" Then
            Call MsgBox("なまえを入れてください。", MsgBoxStyle.Exclamation, Me.Text)
            txt_Name.Focus()
            Exit Sub
        End If

        '文字列をぶった切る (空白は % になる)
        For i = 1 To Len(txt_Name.Text)
            ' Each character is wrapped in %, so "山田" gives "%山%田%" and matches any name with 山
            ' somewhere before 田.
            uName = uName & "%" & Mid(txt_Name.Text, i, 1)
        Next
        uName = uName & "%"
        ' Spaces of either width become more %, so "山 田" first gives "%山% %田%" and then "%山%%%田%",
        ' which matches like "%山%田%".
        uName = Replace(uName, " ", "%")
        uName = Replace(uName, "　", "%")

        selSql = "SELECT "
        selSql = selSql & "生徒番号, "
        selSql = selSql & "ISNULL(学科,'') AS 学科, "
        selSql = selSql & "学年, "
        selSql = selSql & "ISNULL(クラス,'') AS クラス, "
        selSql = selSql & "出席番号, "
        selSql = selSql & "ISNULL(生徒氏名,'') AS 生徒氏名, "
        selSql = selSql & "ISNULL(ふりがな,'') AS ふりがな "
        selSql = selSql & "FROM Ｔ＿生徒 "
        ' A row matches when either the name or the reading fits its pattern; both patterns come
        ' from the same input.
        selSql = selSql & "WHERE 生徒氏名 LIKE @Name OR ふりがな LIKE @Furigana "
        ' Sorting by department, year, class and seat number lists students in roster order.
        selSql = selSql & "ORDER BY 学科 ASC, 学年 ASC, クラス ASC, 出席番号 ASC "

        Dim Cn As New SqlConnection
        Dim Cm As New SqlCommand
        Dim Dr As SqlDataReader = Nothing

        Try
            Cn.ConnectionString = Connection
            Cm.Connection = Cn
            Cm.CommandText = selSql
            Cm.Parameters.AddWithValue("@Name", uName)
            ' The reading pattern is turned into katakana and then narrowed, e.g. "%や%ま%だ%"
            ' becomes "%ﾔ%ﾏ%ﾀﾞ%"; kanji pass through unchanged.
            Cm.Parameters.AddWithValue("@Furigana", StrConv(StrConv(uName, VbStrConv.Katakana), VbStrConv.Narrow))
            Cn.Open()

            Dr = Cm.ExecuteReader
            Do While Dr.Read
                Dim uFurigana As String = Dr.Item("ふりがな")
                ' 半角カタカナのふりがなは、全角にしてからひらがなにする ("ﾔﾏﾀﾞ" → "やまだ")。
                uFurigana = StrConv(StrConv(uFurigana, VbStrConv.Wide), VbStrConv.Hiragana)

                ' Numeric columns go through ToText because the query does not wrap them in
                ' ISNULL; the student number goes last, at index 6, where Kettei reads it.
                LV_User.Items.Add(New System.Windows.Forms.ListViewItem(New String() _
                    {Dr.Item("学科"), _
                     ToText(Dr.Item("学年")), _
                     Dr.Item("クラス"), _
                     ToText(Dr.Item("出席番号")), _
                     Dr.Item("生徒氏名"), _
                     uFurigana, _
                     ToText(Dr.Item("生徒番号"))}))
            Loop

            If LV_User.Items.Count > 0 Then
                ' 先頭を選んでおけば、そのまま Enter で決められる。
                LV_User.Items(0).Selected = True
                LV_User.Focus()
            Else
                Call MsgBox("そのなまえの人は、いません。", MsgBoxStyle.Critical, Me.Text)
                txt_Name.Focus()
            End If

        Catch ex As Exception
            Call MsgBox("利用者のけんさくに失敗しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            If Not Dr Is Nothing Then
                Dr.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' NULL の数値列は空欄で出す。
    ''' </summary>
    Private Function ToText(ByVal Value As Object) As String
        ' DBNull.Value is one shared instance, so Is compares against it directly; any other value
        ' goes through CStr, e.g. 3 becomes "3".
        If Value Is System.DBNull.Value Then
            Return ""
        End If
        Return CStr(Value)
    End Function

#End Region
#Region "生徒の決定"

    ''' <summary>
    ''' 選んだ生徒の番号を、開いたフォームのコード欄へ入れて閉じる。
    ''' </summary>
    Private Sub Kettei()
        ' Without a selection nothing is written and the dialog stays open.
        If LV_User.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        ' Index 6 is the student number column added last in DataSet_LV_User; changing the column
        ' order there changes what is read here.
        Dim UserCode As String = LV_User.SelectedItems(0).SubItems(6).Text

        ' Only these two owner names are handled; for any other name nothing is written back, but
        ' the dialog still closes with OK.
        Select Case OwnerFormName
            Case "frm_21_Rental"
                ' 一括入力 (Group_Code) のときは txt_AllCode、ふだんは txt_GuestCode に入れる。
                ' その欄をフォームの ActiveControl にしておくと、閉じたあと呼び出し側がフォーカスを
                ' 移すときにその欄の Validating / Validated が走り、生徒が読み込まれる。
                With frm_21_Rental.frm_21_RentalInstance
                    If .Group_Code.Visible = True Then
                        .txt_AllCode.Text = UserCode
                        .ActiveControl = .txt_AllCode
                    Else
                        .txt_GuestCode.Text = UserCode
                        .ActiveControl = .txt_GuestCode
                    End If
                End With
            Case "frm_Etc_Yoyaku"
                ' txt_UserCodeText の Set で利用者の検索まで行われる。
                frm_Etc_Yoyaku.frm_Etc_Yoyaku_Instance.txt_UserCodeText = UserCode
        End Select

        ' OK is what lets the opener tell a choice from a plain close; closing through but_Close
        ' leaves the modal result as Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

#End Region

    Private Sub but_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Search.Click
        DataSet_LV_User()
    End Sub

    Private Sub txt_Name_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Name.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Enter in the name box runs the same search as the button.
            DataSet_LV_User()
        End If
    End Sub

    Private Sub but_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_OK.Click
        Kettei()
    End Sub

    Private Sub LV_User_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LV_User.DoubleClick
        Kettei()
    End Sub

    Private Sub LV_User_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LV_User.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Together with the first row being preselected, this lets a search end with two
            ' presses of Enter.
            Kettei()
        End If
    End Sub

    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub

End Class

Option Explicit On

Imports System.Data.SqlClient

Partial Public Class frm_14_Search

    Inherits System.Windows.Forms.Form

    '検索用

    '項目のコンボボックスを選択した際に設定される値に基づいて、
    '必要なコントロールの表示・非表示を切り替える
    Private Sub cob_item1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item1.SelectedIndexChanged

        ' Only the free-text box is emptied here. txt_Date1 and cob_start1 keep their old
        ' contents, but but_search_Click reads only the first visible input, so values left in
        ' hidden inputs are ignored.
        Me.txt_start1.Clear()
        ' The chosen item name decides which single input row one shows (a text box, a date box or
        ' a value combo), along with its width and IME mode. Example: picking 頁数 shows txt_start1
        ' at width 144 with lbl_3 and IME off. Picking 著者名ヨミ shows it at width 234 without lbl_3,
        ' in half-width katakana.
        Select Case Me.cob_item1.Text
            ' An empty selection hides every input of the row, and also lbl_start. All three row
            ' handlers toggle that one label, so its visibility follows whichever row changed
            ' last.
            Case ""
                Me.txt_Date1.Visible = False
                Me.cob_start1.Visible = False
                Me.Panel1.Visible = False
                Me.cob_start1.Visible = False
                Me.lbl_3.Visible = False
                Me.txt_start1.Visible = False
                Me.lbl_start.Visible = False
                Me.txt_start1.ImeMode = Windows.Forms.ImeMode.Off
            ' Numeric-style fields use the narrow text box with lbl_3 beside it and the IME
            ' switched off.
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Visible = True
                Me.lbl_3.Visible = True
                Me.Panel1.Visible = True
                Me.cob_start1.Visible = False
                Me.txt_start1.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode = Windows.Forms.ImeMode.Off
            ' Date fields show txt_Date1 in place of the text box. The IME is switched off on the
            ' date box, while txt_start1 keeps its previous mode.
            Case "受入日", "不明日", "除籍日"
                Me.txt_Date1.Visible = True
                Me.lbl_3.Visible = True
                Me.Panel1.Visible = True
                Me.cob_start1.Visible = False
                Me.txt_start1.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_start1.Visible = False
                Me.txt_Date1.ImeMode = Windows.Forms.ImeMode.Off
            ' Coded fields get a drop-down that CreateComboItem fills, either from a master table
            ' or with a blank/はい/いいえ list. txt_start1's width and IME mode are left as they were.
            Case "媒体種別", "財源", "不明理由", "除籍理由", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Visible = False
                Me.Panel1.Visible = True
                Me.cob_start1.Visible = True
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Call CreateComboItem(Me.cob_item1.Text, Me.cob_start1)
            ' Reading and code fields take the wide text box with half-width katakana input and no
            ' lbl_3.
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Width = 234
                Me.txt_start1.Visible = True
                Me.Panel1.Visible = True
                Me.lbl_3.Visible = False
                Me.cob_start1.Visible = False
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
            ' ISBN gets the same layout as the Case Else branch below; the only difference is that
            ' the IME is switched off.
            Case "ISBN"
                Me.txt_Date1.Visible = False
                Me.txt_start1.Width = 234
                Me.txt_start1.Visible = True
                Me.Panel1.Visible = True
                Me.lbl_3.Visible = False
                Me.cob_start1.Visible = False
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode = Windows.Forms.ImeMode.Off
            ' Any other name, including ones not listed here, gets the wide text box with Hiragana
            ' input.
            Case Else
                Me.txt_Date1.Visible = False
                Me.txt_start1.Width = 234
                Me.txt_start1.Visible = True
                Me.Panel1.Visible = True
                Me.lbl_3.Visible = False
                Me.cob_start1.Visible = False
                Me.cob_start1.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana
        End Select

    End Sub

    ''' <summary>
    ''' Row two mirrors row one, using txt_start2, txt_Date3, cob_start2, lbl_4 and Panel2.
    ''' lbl_start is the same label that row one toggles.
    ''' </summary>
    Private Sub cob_item2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item2.SelectedIndexChanged

        Me.txt_start2.Clear()
        Select Case Me.cob_item2.Text
            ' Unlike row one, the empty case here leaves txt_start2's IME mode unchanged.
            Case ""
                Me.txt_Date3.Visible = False
                Me.cob_start2.Visible = False
                Me.Panel2.Visible = False
                Me.cob_start2.Visible = False
                Me.lbl_4.Visible = False
                Me.txt_start2.Visible = False
                Me.lbl_start.Visible = False
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Visible = True
                Me.lbl_4.Visible = True
                Me.Panel2.Visible = True
                Me.cob_start2.Visible = False
                Me.txt_start2.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode = Windows.Forms.ImeMode.Off
            Case "受入日", "不明日", "除籍日"
                Me.txt_Date3.Visible = True
                Me.txt_start2.Visible = False
                Me.lbl_4.Visible = True
                Me.Panel2.Visible = True
                Me.cob_start2.Visible = False
                Me.txt_start2.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_Date3.ImeMode = Windows.Forms.ImeMode.Off
            ' The same nine coded names as row one route to CreateComboItem, which fills
            ' cob_start2.
            Case "媒体種別", "財源", "不明理由", "除籍理由", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Visible = False
                Me.Panel2.Visible = True
                Me.cob_start2.Visible = True
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Call CreateComboItem(Me.cob_item2.Text, Me.cob_start2)
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Width = 234
                Me.txt_start2.Visible = True
                Me.txt_start2.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                Me.cob_start2.Visible = False
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
            Case "ISBN"
                Me.txt_Date3.Visible = False
                Me.txt_start2.Width = 234
                Me.txt_start2.Visible = True
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                Me.cob_start2.Visible = False
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode = Windows.Forms.ImeMode.Off
                Me.txt_start2.ImeMode = Windows.Forms.ImeMode.Off
            Case Else
                Me.txt_Date3.Visible = False
                Me.txt_start2.Width = 234
                Me.txt_start2.Visible = True
                Me.Panel2.Visible = True
                Me.lbl_4.Visible = False
                Me.cob_start2.Visible = False
                Me.cob_start2.Width = 200
                Me.lbl_start.Visible = True
                Me.txt_start2.ImeMode = Windows.Forms.ImeMode.Hiragana
        End Select

    End Sub

    ''' <summary>
    ''' Row three mirrors the others with txt_start3, txt_Date5, cob_start3 and lbl_6, but it
    ''' touches no panel. It also has no ISBN case, so ISBN here falls to Case Else and gets
    ''' Hiragana input.
    ''' </summary>
    Private Sub cob_item3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cob_item3.SelectedIndexChanged

        Me.txt_start3.Clear()
        Select Case Me.cob_item3.Text
            Case ""
                Me.txt_Date5.Visible = False
                Me.txt_start3.Visible = False
                Me.cob_start3.Visible = False
                Me.lbl_6.Visible = False
                Me.lbl_start.Visible = False
            Case "登録番号", "出版年", "頁数", "大きさ", "本体価格", "受入金額", "除籍番号", "未点検回数"
                Me.txt_Date5.Visible = False
                Me.txt_start3.Visible = True
                Me.lbl_6.Visible = True
                Me.cob_start3.Visible = False
                Me.txt_start3.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_start3.ImeMode = Windows.Forms.ImeMode.Off
            Case "受入日", "不明日", "除籍日"
                Me.txt_Date5.Visible = True
                Me.txt_start3.Visible = False
                Me.lbl_6.Visible = True
                Me.cob_start3.Visible = False
                Me.txt_start3.Width = 144
                Me.lbl_start.Visible = True
                Me.txt_Date5.ImeMode = Windows.Forms.ImeMode.Off
            Case "媒体種別", "財源", "不明理由", "除籍理由", "不明本", "除籍本", "持ち出し禁止", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                Me.txt_Date5.Visible = False
                Me.txt_start3.Visible = False
                Me.cob_start3.Visible = True
                Me.cob_start3.Width = 200
                Me.lbl_start.Visible = True
                ' cob_start3 is filled the same way as the other rows' combos, so all three rows
                ' offer identical value lists for the same item.
                Call CreateComboItem(Me.cob_item3.Text, Me.cob_start3)
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ", "分類記号", "図書記号", "巻冊記号", "別置記号"
                Me.txt_Date5.Visible = False
                Me.txt_start3.Width = 234
                Me.txt_start3.Visible = True
                Me.txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
                Me.lbl_6.Visible = False
                Me.cob_start3.Visible = False
                Me.lbl_start.Visible = True
                Me.cob_start3.Width = 200
                Me.txt_start3.ImeMode = Windows.Forms.ImeMode.KatakanaHalf
            Case Else
                Me.txt_Date5.Visible = False
                Me.txt_start3.Width = 234
                Me.txt_start3.Visible = True
                Me.lbl_6.Visible = False
                Me.cob_start3.Visible = False
                Me.lbl_start.Visible = True
                Me.cob_start3.Width = 200
                Me.txt_start3.ImeMode = Windows.Forms.ImeMode.Hiragana
        End Select

    End Sub

    'コンボボックスにデータベースの該当項目を追加する
    Private Function CreateComboItem(ByVal ItemName As String, _
                                     ByVal Obj As ComboBox)

        ' The connection and reader are declared before the Try so that both Catch and Finally can
        ' reach them to close them.
        Dim cn As New SqlClient.SqlConnection
        Dim dr As SqlClient.SqlDataReader

        '検索コマンドオブジェクトを生成
        Dim cm As New SqlClient.SqlCommand

        Dim strSql As String       'SQL分

        '項目名に一致するコンボの中身をSQL分に持つ
        Select Case ItemName
            Case "媒体種別"
                strSql = "SELECT "
                strSql = strSql & "媒体種別 AS コンボ内容 "
                strSql = strSql & "FROM Ｔ＿媒体種別マスタ "
                strSql = strSql & "WHERE 媒体種別<>'' AND 媒体種別 IS NOT NULL  "
                strSql = strSql & "ORDER BY ID ASC "

            ' 出版社 and 除籍理由 group by the value to collapse duplicates and sort alphabetically. The
            ' other masters keep table order by ID.
            Case "出版社"
                strSql = "SELECT "
                strSql = strSql & "出版社 AS コンボ内容 "
                strSql = strSql & "FROM Ｔ＿出版社マスタ "
                strSql = strSql & "WHERE 出版社<>'' AND 出版社 IS NOT NULL "
                strSql = strSql & "GROUP BY 出版社 "
                strSql = strSql & "ORDER BY 出版社 ASC "

            Case "財源"
                strSql = "SELECT "
                strSql = strSql & "受入財源 AS コンボ内容 "
                strSql = strSql & "FROM Ｔ＿受入財源マスタ "
                strSql = strSql & "WHERE 受入財源<>'' AND 受入財源 IS NOT NULL "
                strSql = strSql & "ORDER BY ID ASC "

            Case "受入先"
                strSql = "SELECT "
                strSql = strSql & "受入先 AS コンボ内容 "
                strSql = strSql & "FROM Ｔ＿受入先マスタ "
                strSql = strSql & "WHERE 受入先<>'' AND 受入先 IS NOT NULL "
                strSql = strSql & "ORDER BY ID ASC "

            Case "保管場所"
                strSql = "SELECT "
                strSql = strSql & "保管場所 AS コンボ内容 "
                strSql = strSql & "FROM Ｔ＿保管場所マスタ "
                strSql = strSql & "WHERE 保管場所<>'' AND 保管場所 IS NOT NULL "
                strSql = strSql & "ORDER BY ID ASC "

            ' Both 不明理由 and 除籍理由 read the same 除籍理由 master, so the two items offer the same
            ' reasons.
            Case "不明理由", "除籍理由"
                strSql = "SELECT "
                strSql = strSql & "除籍理由 AS コンボ内容 "
                strSql = strSql & "FROM Ｔ＿除籍理由マスタ "
                strSql = strSql & "WHERE 除籍理由<>'' AND 除籍理由 IS NOT NULL "
                strSql = strSql & "GROUP BY 除籍理由 "
                strSql = strSql & "ORDER BY 除籍理由 ASC "

            ' An empty query string sends names such as 不明本, 持ち出し禁止 or the printed-flag items to
            ' the fixed yes/no list at the end.
            Case Else
                '該当の項目名がない場合
                strSql = ""

        End Select

        ' Trimming means only a built query reaches the database.
        If strSql.Trim <> "" Then

            Try

                '接続
                cn.ConnectionString = Connection
                ' Connection supplies the connection string, and the command is bound to this
                ' connection before it is opened.
                cm.Connection = cn

                cm.CommandText = strSql

                cn.Open()

                'SQL実行
                dr = cm.ExecuteReader()

                ' Existing items are cleared so that reselecting an item does not pile up
                ' duplicate entries.
                Obj.Items.Clear()
                '最初には空のを追加
                Obj.Items.Add("")

                ' Each row's value is trimmed before it is added. Example: a master with three
                ' non-blank rows yields four items, with the blank one at index 0.
                While dr.Read
                    Obj.Items.Add(CStr(dr("コンボ内容")).Trim)
                End While
                ' Selecting index 0 leaves the newly shown combo blank, so no value is chosen
                ' until the user picks one.
                Obj.SelectedIndex = 0

            Catch ex As Exception

                ' On failure, the reader and connection are closed, the message is shown and its
                ' text is returned. The Finally block still runs afterwards and closes them again.
                If Not dr Is Nothing Then
                    dr.Close()
                End If

                If Not cn Is Nothing Then
                    cn.Close()
                End If

                MessageBox.Show(ex.Message)
                Return ex.Message

            Finally

                If Not dr Is Nothing Then
                    dr.Close()
                End If

                If Not cn Is Nothing Then
                    cn.Close()
                End If

            End Try

            ' After a query has run, the function leaves here and returns Nothing. The yes/no list
            ' below is reached only when no query string was built.
            Exit Function

        End If

        ' Example: 不明本 produces the items "", はい and いいえ, with the blank item selected.
        Obj.Items.Clear()
        Obj.Items.Add("")
        Obj.Items.Add("はい")
        Obj.Items.Add("いいえ")
        Obj.SelectedIndex = 0

    End Function

    ''' <summary>
    ''' Resets the search keys, captures one condition for each row whose item combo is not blank,
    ''' then asks SqlWhere for the filter text and rebuilds the grid with it.
    ''' </summary>
    Private Sub but_search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_search.Click

        Dim i As Integer

        Me.Cursor = Cursors.WaitCursor
        ' The mapping name is set before the grid is rebuilt below.
        tblStyle.MappingName = "検索"

        'SeachKeyを初期化
        For i = 0 To 3
            ' The loop clears indices 0 to 3, but only 0 to 2 are filled below, so the fourth
            ' entry stays empty. SearchItemJoin is not reset here.
            Me.SearchKey(i).SearchItemName = ""
            Me.SearchKey(i).SearchItemFrom = ""
            Me.SearchKey(i).SearchItemTo = ""
        Next

        '指定された項目に基づいてWHERE分を作成する
        Me.S_serch(0) = ""
        ' S_serch keeps, per row, a punctuation-stripped copy of the text. It is cleared so a row
        ' left blank this time carries nothing over.
        Me.S_serch(1) = ""
        Me.S_serch(2) = ""

        Dim SqlStr As String

        ' A row whose item combo is blank is skipped entirely, so its SearchKey entry stays empty.
        If Me.cob_item1.Text.Trim <> "" Then
            Me.SearchKey(0).SearchItemName = Me.cob_item1.Text.Trim  '検索項目名
            ' Select Case True takes the first visible input in the order combo, date, text,
            ' matching the layout the row's SelectedIndexChanged handler set.
            Select Case True
                Case Me.cob_start1.Visible
                    Me.SearchKey(0).SearchItemFrom = Me.cob_start1.Text.Trim
                    Me.SearchKey(0).SearchItemTo = ""
                Case Me.txt_Date1.Visible
                    ' An entry that IsDate rejects becomes an empty From value rather than being
                    ' passed on as raw text.
                    If IsDate(Me.txt_Date1.Text) = True Then
                        Me.SearchKey(0).SearchItemFrom = Me.txt_Date1.Text.Trim
                    Else
                        Me.SearchKey(0).SearchItemFrom = ""
                    End If
                Case Else
                    ' The trimmed text is written back to the box, so the comparison below and the
                    ' stored From value both use the trimmed form.
                    Me.txt_start1.Text = Me.txt_start1.Text.Trim
                    Dim stat As String = Me.txt_start1.Text
                    ' The list holds the middle dot in full and half width, the period in ASCII
                    ' and full width, and the ideographic space.
                    Dim str() As Char = {"・", "･", ".", "．", "　", "　"}
                    For Each s As Char In str
                        stat = stat.Replace(s.ToString, "")
                    Next
                    Me.SearchKey(0).SearchItemFrom = Me.txt_start1.Text.Trim
                    ' Example: "A・B" becomes stat "AB", which differs, so S_serch(0) is "AB" while
                    ' From stays "A・B". For "ABC" nothing is stripped, so S_serch(0) stays empty.
                    If Me.txt_start1.Text.Trim = stat Then
                        Me.S_serch(0) = ""
                    Else
                        Me.S_serch(0) = stat
                    End If
            End Select
            ' A checked lbl_and gives " AND " and anything else gives " OR ". The surrounding
            ' spaces let the join be concatenated directly.
            If Me.lbl_and.Checked Then '項目間の条件（AND検索）
                Me.SearchKey(0).SearchItemJoin = " AND "
            Else
                Me.SearchKey(0).SearchItemJoin = " OR "
            End If
        End If

        ' Row two is captured exactly like row one into index 1, with lbl_and2 choosing its join.
        If Me.cob_item2.Text.Trim <> "" Then
            Me.SearchKey(1).SearchItemName = Me.cob_item2.Text.Trim  '検索項目名
            Select Case True
                Case Me.cob_start2.Visible
                    Me.SearchKey(1).SearchItemFrom = Me.cob_start2.Text.Trim
                    Me.SearchKey(1).SearchItemTo = ""
                Case Me.txt_Date3.Visible
                    If IsDate(Me.txt_Date3.Text) = True Then
                        Me.SearchKey(1).SearchItemFrom = Me.txt_Date3.Text.Trim
                    Else
                        Me.SearchKey(1).SearchItemFrom = ""
                    End If
                Case Else
                    Me.txt_start2.Text = Me.txt_start2.Text.Trim
                    Dim stat As String = Me.txt_start2.Text
                    Dim str() As Char = {"・", "･", ".", "．", "　", "　"}
                    For Each s As Char In str
                        stat = stat.Replace(s.ToString, "")
                    Next
                    Me.SearchKey(1).SearchItemFrom = Me.txt_start2.Text.Trim
                    If Me.txt_start2.Text.Trim = stat Then
                        Me.S_serch(1) = ""
                    Else
                        Me.S_serch(1) = stat
                    End If
            End Select
            If Me.lbl_and2.Checked Then '項目間の条件（AND検索）
                Me.SearchKey(1).SearchItemJoin = " AND "
            Else
                Me.SearchKey(1).SearchItemJoin = " OR "
            End If
        End If

        ' Row three is captured into index 2 but sets no SearchItemJoin, so that entry keeps
        ' whatever join it already held.
        If Me.cob_item3.Text.Trim <> "" Then
            Me.SearchKey(2).SearchItemName = Me.cob_item3.Text.Trim  '検索項目名
            Select Case True
                Case Me.cob_start3.Visible
                    Me.SearchKey(2).SearchItemFrom = Me.cob_start3.Text.Trim
                    Me.SearchKey(2).SearchItemTo = ""
                Case Me.txt_Date5.Visible
                    If IsDate(Me.txt_Date5.Text) = True Then
                        Me.SearchKey(2).SearchItemFrom = Me.txt_Date5.Text.Trim
                    Else
                        Me.SearchKey(2).SearchItemFrom = ""
                    End If
                Case Else
                    Me.txt_start3.Text = Me.txt_start3.Text.Trim
                    Dim stat As String = Me.txt_start3.Text
                    Dim str() As Char = {"・", "･", ".", "．", "　", "　"}
                    For Each s As Char In str
                        stat = stat.Replace(s.ToString, "")
                    Next
                    Me.SearchKey(2).SearchItemFrom = Me.txt_start3.Text.Trim
                    If Me.txt_start3.Text.Trim = stat Then
                        Me.S_serch(2) = ""
                    Else
                        Me.S_serch(2) = stat
                    End If
            End Select
        End If

        'グリッドをセット
        SqlStr = SqlWhere()
        ' SqlWhere is called only after all three rows have been captured. Its string is passed to
        ' CreateGrid_editingList to refill the grid.
        Me.CreateGrid_editingList(SqlStr)

        ' The arrow cursor is restored only after the grid has been rebuilt.
        Me.Cursor = Cursors.Arrow

    End Sub

End Class

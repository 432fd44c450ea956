' Drives a book search screen: on load it reads settings and builds the result grid, and on a
' search it turns the words typed into four input boxes into a parameterised SQL query and shows
' the matching books with a status image per row. Form1_Load reads the School XML and fills
' LOCAL_MSG before CreateStyle runs, because CreateStyle reads Flg_Yoyaku and the captions.
' Set_SQL reads the sort keys from KensakuFILENAME and gets the WHERE text from SqlWhere and
' Where_Words, which collect the @W parameter values in one shared list. It then binds the filled
' 検索 table to Grid_Search. The focus and mouse handlers share forcurs and nMouseForcus: forcurs
' picks which box the on-screen key buttons type into, and nMouseForcus picks which panel Back_Set
' highlights.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Image
Imports System.Xml
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '********************************************************************
    '処理名    ：画面ロード
    '機能      ：
    '返り値　　：なし
    '機能説明　：
    '備考　    ：
    '********************************************************************

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs once when the form loads, and the order of steps matters: Flg_Yoyaku from the
        ' School XML and the captions from Local_Msg_Set must be set before CreateStyle builds the
        ' grid columns. Unlike the other three boxes, txt_KeyWord is not emptied here.
        Dim Cb_Item As String

        ' 0 means no input box is chosen. When the form is shown, txt_KeyWord gets focus and its
        ' GotFocus sets forcurs to 4, so keyboard taps go to the keyword box from the start.
        forcurs = 0
        Me.ActiveControl = txt_KeyWord
        Me.pl_Keyword.BackColor = Color.Yellow
        Me.pl_name.BackColor = Nothing
        Me.pl_Author.BackColor = Nothing
        Me.pl_Content.BackColor = Nothing
        '入力テキストボックスの初期化
        Me.txt_Syomei.Text = ""
        Me.txt_Tyosyameir.Text = ""
        Me.txt_Naiyou.Text = ""

        '検索ボタン背景色初期化
        Call Back_Clear()

        ' The settings file is optional; if it is missing, School_Mode, Strubg and Flg_Yoyaku keep
        ' whatever values they already had. Elements are matched by local name wherever they
        ' appear, so a later element with the same name overwrites an earlier one. CInt throws on
        ' text that is not a number; Finally still closes the reader, but the exception leaves
        ' Form1_Load.
        If System.IO.File.Exists(Me.School) = True Then
            Dim iXMLRCount As Integer
            iXMLRCount = 1
            Dim xmlR As XmlTextReader
            xmlR = New XmlTextReader(Me.School)
            Try

            Do While xmlR.Read

                Cb_Item = xmlR.LocalName

                If Cb_Item = "Mode" Then
                    Me.School_Mode = CInt(xmlR.ReadString())
                ElseIf Cb_Item = "UseMstDir" Then
                    Me.Strubg = xmlR.ReadString()
                ElseIf Cb_Item = "Flg_Yoyaku" Then
                    ' Only the value 1 adds the 予約 column, both in CreateStyle and in the SELECT
                    ' that Set_SQL builds; any other value leaves it out of both.
                    Me.Flg_Yoyaku = CInt(xmlR.ReadString())
                End If

            Loop

            Finally
                xmlR.Close()
            End Try
        End If

        ' Set_SQL reads its ORDER BY keys from this file on every search. ImagePath ends with a
        ' backslash so the SQL can append a bare file name to it; it is sent as @ImagePath, and
        ' each row gets a full path such as the startup folder followed by \Images\Zoom.bmp.
        KensakuFILENAME = Application.StartupPath & "\Database\" & "NarabikaeKensaku.xml"
        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"

        ' Must run before CreateStyle, which takes its grid header texts from LOCAL_MSG(2) to
        ' LOCAL_MSG(6).
        Call Local_Msg_Set()    '画面上の文字表示
        Call CreateTable()
        Call CreateStyle()

        Dim dg As DataGridCell
        Dim Row As Integer

        ''データグリッドの行数が１行以上の場合は、１列目を選択状態にしておく
        If Me.tblSearch.Rows.Count <> 0 Then
            Me.Grid_Search.Select(Me.Grid_Search.CurrentCell.RowNumber)
            dg = Me.Grid_Search.CurrentCell
            Row = dg.RowNumber
            Me.Grid_Search.Select(Row)
            Me.lastRow = Row    ' 一覧データの初期長を初期化

        End If

        '初期表示時の表示切替
        With Me
            .Panel5.Visible = False

            .Panel1.Visible = True
            .Panel2.Visible = True
            .Panel3.Visible = True
            .Panel6.Visible = True
            .Panel4.Visible = True

            .M_Bre.Visible = True
            .M_Bdel.Visible = True
            .M_Bsp.Visible = True

            .Label4.Visible = False
            .Label5.Visible = False
            .Label8.Visible = False
            .PictureBox4.Visible = False
            .PictureBox3.Visible = False
            .PictureBox1.Visible = False
            ' GroupBox1 is visible only while CreateComboItem fills the three cob_Narabi combo
            ' boxes, and it ends hidden.
            .GroupBox1.Visible = True
            Call CreateComboItem(.cob_Narabi1)
            Call CreateComboItem(.cob_Narabi2)
            Call CreateComboItem(.cob_Narabi3)
            .GroupBox1.Visible = False
            ' With KeyPreview on, the form receives key events before the control that has focus.
            .KeyPreview = True
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds tblSearch from scratch: it removes the rows, then the columns, then adds the ten
    ''' columns in a fixed order. The names 書名, 著者名, 出版社, 予約 and 詳細 are also the MappingName values
    ''' in CreateStyle and the column names produced by Set_SQL's SELECT, so renaming one means
    ''' renaming all three.
    ''' </summary>
    Private Sub CreateTable()
        Me.tblSearch.Clear()
        Me.tblSearch.Columns.Clear()
        Me.tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
        Me.tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
        Me.tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
        Me.tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Int64)))
        Me.tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Int64)))
        Me.tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        Me.tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        Me.tblSearch.Columns.Add(New DataColumn("ID", GetType(Int64)))
        Me.tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Int64)))
        Me.tblSearch.Columns.Add(New DataColumn("請求番号", GetType(String)))
    End Sub

    ''' <summary>
    ''' Builds a single DataGridTableStyle for Grid_Search and then binds tblSearch. The style has
    ''' text columns for 書名, 著者名 and 出版社, an optional 予約 image column and a 詳細 image column. 蔵書数,
    ''' 貸出可能冊数, ID, 帯出禁止数 and 請求番号 exist in tblSearch but get no column style here.
    ''' </summary>
    Private Sub CreateStyle()
        Dim tsColumn As DataGridTextAlignColumn
        Dim cm As CurrencyManager
        Dim dv As DataView

        Me.tblStyle = New DataGridTableStyle
        Me.Grid_Search.TableStyles.Add(Me.tblStyle)

        With Me.tblStyle
            .PreferredRowHeight = 30
            .RowHeadersVisible = True
            .AllowSorting = False
        End With

        '1列目 書名
        tsColumn = New DataGridTextAlignColumn
        ' The three text columns are set up the same way; only the LOCAL_MSG header, the
        ' MappingName and the width (280, 280, 180) differ. If Local_Msg_Set has not run yet, the
        ' header comes out empty.
        tsColumn.HeaderText = LOCAL_MSG(2) '"本のなまえ"
        tsColumn.MappingName = "書名"
        tsColumn.Width = 280
        tsColumn.NullText = ""
        tsColumn.Alignment = HorizontalAlignment.Center
        tsColumn.TextAlign = HorizontalAlignment.Left
        tsColumn.TextBox.BackColor = Me.Grid_Search.SelectionBackColor
        tsColumn.TextBox.ImeMode = ImeMode.Hiragana
        tsColumn.TextBox.Font = Me.Grid_Search.Font
        Me.tblStyle.GridColumnStyles.Add(tsColumn)


        '2列目 著者名
        tsColumn = New DataGridTextAlignColumn
        tsColumn.HeaderText = LOCAL_MSG(3)  '"かいたひと"
        tsColumn.MappingName = "著者名"
        tsColumn.Width = 280
        tsColumn.NullText = ""
        tsColumn.Alignment = HorizontalAlignment.Center
        tsColumn.TextAlign = HorizontalAlignment.Left
        tsColumn.TextBox.BackColor = Me.Grid_Search.SelectionBackColor
        tsColumn.TextBox.ImeMode = ImeMode.Hiragana
        tsColumn.TextBox.Font = Me.Grid_Search.Font
        Me.tblStyle.GridColumnStyles.Add(tsColumn)

        '出版社
        tsColumn = New DataGridTextAlignColumn
        tsColumn.HeaderText = LOCAL_MSG(4)  '"しゅっぱんしゃ"
        tsColumn.MappingName = "出版社"
        tsColumn.Width = 180
        tsColumn.NullText = ""
        tsColumn.Alignment = HorizontalAlignment.Center
        tsColumn.TextAlign = HorizontalAlignment.Left
        tsColumn.TextBox.BackColor = Me.Grid_Search.SelectionBackColor
        tsColumn.TextBox.ImeMode = ImeMode.Hiragana
        tsColumn.TextBox.Font = Me.Grid_Search.Font
        Me.tblStyle.GridColumnStyles.Add(tsColumn)
        '予約（PictureBox)
        If Me.Flg_Yoyaku = 1 Then
            Dim tckbxcolumn As DataGridImageTextBoxColumn
            tckbxcolumn = New DataGridImageTextBoxColumn
            tckbxcolumn.HeaderText = LOCAL_MSG(5) '"予約"
            tckbxcolumn.MappingName = "予約"
            tckbxcolumn.Alignment = HorizontalAlignment.Center
            tckbxcolumn.Width = 90
            Me.tblStyle.GridColumnStyles.Add(tckbxcolumn)
        End If
        '詳細（PictureBox)
        Dim tckbxcolumn2 As DataGridImageTextBoxColumn
        tckbxcolumn2 = New DataGridImageTextBoxColumn
        tckbxcolumn2.HeaderText = LOCAL_MSG(6) '"ないよう"
        tckbxcolumn2.MappingName = "詳細"
        tckbxcolumn2.Alignment = HorizontalAlignment.Center
        tckbxcolumn2.Width = 110
        Me.tblStyle.GridColumnStyles.Add(tckbxcolumn2)

        '1行おきに色を付ける
        Me.tblStyle.AlternatingBackColor = Color.Lavender
        Me.tblStyle.GridLineColor = Color.SlateGray
        Me.Grid_Search.DataSource = Me.tblSearch
        Me.Grid_Search.CaptionVisible = True
        Me.Grid_Search.GridLineColor = Color.SlateGray  '色をグレーに変更
        Me.Grid_Search.TableStyles(0).RowHeaderWidth = 25
        Me.Grid_Search.TableStyles(0).AllowSorting = False
        Me.Grid_Search.AllowDrop = False
        Me.Grid_Search.ReadOnly = True
        'データグリッドの追加・変更・削除を制限（追加の場合は、NewプロパティをFalse)
        cm = DirectCast(Me.BindingContext(Me.Grid_Search.DataSource), CurrencyManager)
        dv = DirectCast(cm.List, DataView)
        dv.AllowNew = False
    End Sub
    '********************************************************************
    '処理名    ：検索用SQL文作成処理
    '機能      ：SQL文を発行し、抽出結果を表示する
    '返り値　　：なし
    '機能説明　：
    '備考　    ：
    '********************************************************************
    Private Sub Set_SQL()
        ' Runs one search. It clears the current results, builds a SELECT with WHERE, GROUP BY,
        ' HAVING and ORDER BY parts, fills dtSet's 検索 table through a SqlDataAdapter and binds the
        ' grid to it. The adapter opens and closes its own connection from the connection string
        ' strCS.
        Dim cn As New SqlConnection
        Dim cm As New SqlCommand
        Dim strCS As String
        Dim strSC As String
        Dim strSEQL As String   'sql文を格納する変数
        Dim strOrderBY As String
        Dim da As SqlDataAdapter
        Dim iXMLCount As Integer
        Dim xmlR As XmlTextReader
        Dim prmWords As New List(Of String)
        iXMLCount = 1
        Try
            '一覧表示用テーブルをクリア
            Me.Grid_Search.SetDataBinding(Nothing, "")    '外してから詰めなおし、付け直したときに行を作り直させる（Mono の DataGrid はつないだまま詰めなおした表の行を作り直さない）
            ' After a successful search, tblSearch is the same object as dtSet's 検索 table, since
            ' it is assigned after Fill. Clearing it here stops the next Fill from appending new
            ' rows after the old ones.
            If Me.tblSearch.Rows.Count > 0 Then
                Me.tblSearch.Rows.Clear()
            End If
            'データベースコネクションオープン

            strCS = MC.Str.GetServerConnection()

            strOrderBY = ""


            ''ＸＭＬから並替情報を取得
            If System.IO.File.Exists(KensakuFILENAME) = True Then
                xmlR = New XmlTextReader(KensakuFILENAME)

                With xmlR
                    Dim Cb_Personal As String
                    Dim Cb_PersonalName As String


                    Do While xmlR.Read
                        Cb_Personal = xmlR.LocalName

                        If Cb_Personal = "Personal1" Then
                            Cb_PersonalName = xmlR.ReadString()
                            If Cb_PersonalName = "請求番号" Then    '請求番号の場合
                                strSC = "Ｔ＿図書."     '配架図書テーブル
                            Else
                                strSC = "Ｔ＿図書詳細."      '図書詳細テーブル
                            End If

                            ' iXMLCount only separates the first key, which gets ORDER BY, from
                            ' the later keys, which get a comma.
                            If iXMLCount = 1 Then
                                strOrderBY = strOrderBY & "ORDER BY " & strSC & Cb_PersonalName
                                iXMLCount = iXMLCount + 1
                            Else
                                strOrderBY = strOrderBY & ", " & strSC & Cb_PersonalName
                                iXMLCount = iXMLCount + 1
                            End If
                        End If
                    Loop

                    .Close()
                End With
            End If

            strSEQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.出版社, " & vbCrLf

            ' Same condition as the 予約 column in CreateStyle; when it is off, the SELECT has no 予約
            ' column at all.
            If Me.Flg_Yoyaku = 1 Then
                strSEQL = strSEQL & "@ImagePath + 'Zoom.bmp' AS 予約, "
            End If

            ' The nested CASE picks the 詳細 image by the first branch that holds, tested from the
            ' top. 貸出可能冊数 > 0 gives Zoom.bmp; 貸出可能冊数 = 0 with 帯出禁止カウント > 0 gives Zoom_3.bmp; 蔵書数 >
            ' 1 with 貸出冊数 > 0 gives Zoom_4.bmp; then come the two flag branches and the last
            ' checks, with Zoom_4.bmp as the fallback. For example, 蔵書数 2, 貸出可能冊数 0, 帯出禁止カウント 0
            ' and 貸出冊数 2 fail the first two tests and get Zoom_4.bmp.
            strSEQL = strSEQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom_3.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(CASE WHEN Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0 THEN " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom_4.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom_2.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN  " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom_1.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(CASE WHEN Ｑ＿貸出可能冊数.貸出可能冊数>0 THEN " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(CASE WHEN Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom.bmp') ELSE " & vbCrLf
            strSEQL = strSEQL & "(@ImagePath + 'Zoom_4.bmp')" & vbCrLf
            ' Seven CASE expressions are opened above, so seven END keywords close them here;
            ' adding or removing a branch means changing this count.
            strSEQL = strSEQL & "end)end)end)end)end)end)end) AS 詳細," & vbCrLf

            strSEQL = strSEQL & "Ｔ＿図書詳細.ID, " & vbCrLf
            strSEQL = strSEQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            strSEQL = strSEQL & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書.請求番号 " & vbCrLf

            ' The inner joins keep only books that have a row with the same ID in all three of
            ' Ｔ＿図書, Ｔ＿図書詳細 and Ｑ＿貸出可能冊数.
            strSEQL = strSEQL & "FROM (Ｔ＿図書 " & vbCrLf
            strSEQL = strSEQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
            strSEQL = strSEQL & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
            '入力された言葉の条件(言葉は @W0, @W1 … で渡す)
            strSEQL = strSEQL & SqlWhere(prmWords)

            ' WHERE filters rows before grouping. GROUP BY lists every non-aggregated column that
            ' SELECT, HAVING and ORDER BY refer to, as SQL Server requires for a grouped query. A
            ' key from the sort file must therefore be one of these columns, such as 書名かな or 請求番号,
            ' or the query fails and its error is shown.
            strSEQL = strSEQL & "GROUP BY "
            strSEQL = strSEQL & "Ｔ＿図書詳細.書名, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.出版社, " & vbCrLf
            strSEQL = strSEQL & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
            strSEQL = strSEQL & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf
            strSEQL = strSEQL & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.ID, " & vbCrLf
            strSEQL = strSEQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
            strSEQL = strSEQL & "Ｔ＿図書.除籍フラグ," & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書.不明図書フラグ," & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書詳細.著者名かな, " & vbCrLf
            strSEQL = strSEQL & "Ｔ＿図書.請求番号 " & vbCrLf

            ' The two flags can be tested in HAVING because both are grouped columns; rows where
            ' either flag is not 0 are dropped.
            strSEQL = strSEQL & "HAVING "
            strSEQL = strSEQL & "Ｔ＿図書.除籍フラグ = 0"
            strSEQL = strSEQL & "AND "
            strSEQL = strSEQL & "Ｔ＿図書.不明図書フラグ = 0"

            strSEQL = strSEQL & strOrderBY
            da = New SqlDataAdapter(strSEQL, strCS)
            ' @ImagePath is always added. The @W0, @W1 … values follow in the order SqlWhere put
            ' them into prmWords, so the number in each name equals the list position it refers to
            ' in the WHERE text.
            da.SelectCommand.Parameters.AddWithValue("@ImagePath", ImagePath)
            For i As Integer = 0 To prmWords.Count - 1
                da.SelectCommand.Parameters.AddWithValue("@W" & i, prmWords(i))
            Next
            ' Fill creates the 検索 table in dtSet if it does not exist yet, and otherwise adds rows
            ' to it.
            da.Fill(dtSet, "検索")
            '' テーブルを作成
            Me.tblSearch = dtSet.Tables("検索")


        Catch ex As Exception
            ' On any error the message is shown and the sub leaves before the rebinding at the
            ' end, so the grid stays unbound after the SetDataBinding(Nothing) at the top.
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
            cn.Dispose()
            MessageBox.Show(ex.Message)
            Exit Sub
        Finally
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
            cn.Dispose()
        End Try

        '' 取得データをグリッドに表示
        Me.Grid_Search.SetDataBinding(dtSet, "検索")

    End Sub

    '********************************************************************
    '処理名    ：検索条件作成処理
    '機能      ：SearchKey(0) の言葉から WHERE 句を作る
    '返り値　　：WHERE 句(言葉がないときは "")
    '機能説明　：キーワードは本のどの項目、本のなまえは書名、かいたひとは著者名、本のないようは内容紹介を探す。
    '           空白で区切った言葉はすべて含むこと。＊はなんでもよい文字。かなの列は半角カタカナにして探す。
    '           言葉の値は prmWords に入れ、@W0, @W1 … の順で渡す。
    '********************************************************************
    Private Function SqlWhere(ByVal prmWords As List(Of String)) As String
        ' Joins the conditions from the four inputs of SearchKey(0) with AND, so a book must match
        ' every word in every filled input. SearchItemFrom is tested against all eleven columns in
        ' Koumoku, and the other three inputs against their own columns. All four calls share
        ' prmWords, so the @W numbers keep counting across inputs.
        Dim strWhere As String = ""
        Dim Koumoku As String() = {"書名", "書名かな", "副書名", "副書名かな", "叢書名等", "叢書名等かな", "著者名", "著者名かな", "出版社", "内容紹介", "件名"}

        strWhere &= Where_Words(Me.SearchKey(0).SearchItemFrom, Koumoku, prmWords)
        strWhere &= Where_Words(Me.SearchKey(0).Syomei, New String() {"書名", "書名かな", "副書名", "副書名かな"}, prmWords)
        strWhere &= Where_Words(Me.SearchKey(0).Tyosyamei, New String() {"著者名", "著者名かな"}, prmWords)
        strWhere &= Where_Words(Me.SearchKey(0).Naiyou, New String() {"内容紹介"}, prmWords)

        ' When every input is Nothing or holds only spaces, no WHERE clause is added and all books
        ' go on to the HAVING test.
        If strWhere = "" Then
            Return ""
        End If
        ' Each fragment from Where_Words starts with " AND ", so Mid from position 6 (its length 5
        ' plus 1) strips the first one: " AND (a) AND (b)" becomes "(a) AND (b)".
        Return "WHERE " & Mid(strWhere, Len(" AND ") + 1) & vbCrLf
    End Function

    Private Function Where_Words(ByVal strText As String, ByVal Koumoku As String(), ByVal prmWords As List(Of String)) As String
        Dim strWhere As String = ""
        Dim strOr As String
        Dim strWord As String

        If strText Is Nothing Then
            Return ""
        End If
        For Each strWord In strText.Split(New String() {" ", "　"}, StringSplitOptions.RemoveEmptyEntries)
            ' Wrapping in % matches the word anywhere in a column, and a full-width ＊ becomes the
            ' SQL wildcard %; a half-width * is left as typed.
            strWord = "%" & strWord.Replace("＊", "%") & "%"
            prmWords.Add(strWord)
            ' The second value is the same pattern changed to katakana and then to half-width, for
            ' the かな columns: "%ねこ%" becomes "%ﾈｺ%".
            prmWords.Add(StrConv(StrConv(strWord, VbStrConv.Katakana), VbStrConv.Narrow))
            strOr = ""
            For Each strCol As String In Koumoku
                If strOr <> "" Then
                    strOr &= " OR "
                End If
                ' The two values just added sit at Count-2 (as typed) and Count-1 (kana form). For
                ' the first word with an empty list, @W0 is "%ねこ%" and @W1 is "%ﾈｺ%", giving 書名
                ' LIKE @W0 OR 書名かな LIKE @W1 and so on; the next word uses @W2 and @W3.
                If strCol.EndsWith("かな") Then
                    strOr &= "Ｔ＿図書詳細." & strCol & " LIKE @W" & (prmWords.Count - 1)
                Else
                    strOr &= "Ｔ＿図書詳細." & strCol & " LIKE @W" & (prmWords.Count - 2)
                End If
            Next
            ' Columns are joined with OR inside the parentheses, and each word's group is joined
            ' to the others with AND.
            strWhere &= " AND (" & strOr & ")"
        Next
        Return strWhere
    End Function

    '*****ローカル用　日本語*****
    Private Sub Local_Msg_Set()
        ' Fills the screen texts. Indices 2 to 6 are read by CreateStyle for the grid headers, so
        ' this must run before it. Indices 8 to 11 hold bitmap file paths rather than captions.
        Me.grp_Search.Text = "じょうけんをにゅうりょくしてください。" 'グループボックスの文言【日本語】

        Me.LOCAL_MSG(0) = "を　ふくむ　本をさがしました。"
        Me.LOCAL_MSG(1) = "さつ"
        Me.LOCAL_MSG(2) = "本のなまえ"
        Me.LOCAL_MSG(3) = "かいたひと"
        Me.LOCAL_MSG(4) = "しゅっぱんしゃ"
        Me.LOCAL_MSG(5) = "よやく"
        Me.LOCAL_MSG(6) = "ないよう"
        Me.LOCAL_MSG(7) = "本のばんごう"
        Me.LOCAL_MSG(8) = "BITMAP\YES.BMP"
        Me.LOCAL_MSG(9) = "BITMAP\NO1.BMP"
        Me.LOCAL_MSG(10) = "BITMAP\NO2.BMP"
        Me.LOCAL_MSG(11) = "BITMAP\NO3.BMP"
        Me.LOCAL_MSG(12) = "本をしらべています"
        Me.LOCAL_MSG(13) = "しょりちゅう．．．．しばらくおまちください"
    End Sub

    ''' <summary>
    ''' Highlights in yellow the panel chosen by nMouseForcus (1 pl_name, 2 pl_Author, 3 pl_Content,
    ''' 4 pl_Keyword) and clears the other three. With pnFlg 0, as the GotFocus handlers pass, it
    ''' also empties the other three text boxes, so only the box being typed in keeps its text. With
    ''' 1, as the MouseEnter handlers pass, it only recolors. A value of nMouseForcus outside 1 to 4
    ''' changes nothing.
    ''' </summary>
    Private Sub Back_Set(ByVal pnFlg As Integer)

        With Me
            Select Case nMouseForcus
                Case 1
                    .pl_Keyword.BackColor = Nothing
                    .pl_name.BackColor = Color.Yellow
                    .pl_Author.BackColor = Nothing
                    .pl_Content.BackColor = Nothing

                    If pnFlg = 0 Then
                        '入力テキストボックスの初期化
                        .txt_KeyWord.Text = ""
                        .txt_Tyosyameir.Text = ""
                        .txt_Naiyou.Text = ""
                    End If

                Case 2
                    .pl_Keyword.BackColor = Nothing
                    .pl_name.BackColor = Nothing
                    .pl_Author.BackColor = Color.Yellow
                    .pl_Content.BackColor = Nothing

                    If pnFlg = 0 Then
                        '入力テキストボックスの初期化
                        .txt_KeyWord.Text = ""
                        .txt_Syomei.Text = ""
                        .txt_Naiyou.Text = ""
                    End If

                Case 3
                    .pl_Keyword.BackColor = Nothing
                    .pl_name.BackColor = Nothing
                    .pl_Author.BackColor = Nothing
                    .pl_Content.BackColor = Color.Yellow

                    If pnFlg = 0 Then
                        '入力テキストボックスの初期化
                        .txt_KeyWord.Text = ""
                        .txt_Syomei.Text = ""
                        .txt_Tyosyameir.Text = ""
                    End If

                Case 4

                    .pl_Keyword.BackColor = Color.Yellow
                    .pl_name.BackColor = Nothing
                    .pl_Author.BackColor = Nothing
                    .pl_Content.BackColor = Nothing

                    If pnFlg = 0 Then
                        '入力テキストボックスの初期化
                        .txt_Syomei.Text = ""
                        .txt_Tyosyameir.Text = ""
                        .txt_Naiyou.Text = ""
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Removes the highlight from pl_name, pl_Author and pl_Content and hides Label7 and Label9.
    ''' pl_Keyword is left alone, so its yellow survives a MouseLeave.
    ''' </summary>
    Private Sub Back_Clear()

        With Me
            .pl_name.BackColor = Nothing
            .pl_Author.BackColor = Nothing
            .pl_Content.BackColor = Nothing
        End With

        Me.Label7.Visible = False
        Me.Label9.Visible = False


    End Sub

    ''' <summary>
    ''' Focus on a box sets forcurs, so the on-screen keys type into this box, and nMouseForcus;
    ''' Back_Set(0) then highlights its panel and empties the other boxes. The author and content
    ''' boxes below follow the same pattern with 2 and 3.
    ''' </summary>
    Private Sub txt_Syomei_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Syomei.GotFocus
        Me.forcurs = 1
        Me.nMouseForcus = 1
        Call Back_Set(0)
    End Sub

    ''' <summary>
    ''' Hovering only sets nMouseForcus and recolors. forcurs is unchanged, so key taps still go to
    ''' the box that last had focus, and no text is cleared.
    ''' </summary>
    Private Sub pl_name_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_name.MouseEnter
        Me.nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    Private Sub txt_Syomei_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Syomei.MouseEnter
        Me.nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    Private Sub Label1_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Me.nMouseForcus = 1
        Call Back_Set(1)
    End Sub

    ''' <summary>
    ''' Leaving clears all three panel highlights, including the one for the box that has focus.
    ''' </summary>
    Private Sub pl_name_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_name.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub txt_Tyosyameir_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Tyosyameir.GotFocus
        Me.forcurs = 2
        Me.nMouseForcus = 2
        Call Back_Set(0)
    End Sub

    Private Sub pl_Author_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Author.MouseEnter
        Me.nMouseForcus = 2
        Call Back_Set(1)
    End Sub

    Private Sub txt_Tyosyameir_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Tyosyameir.MouseEnter
        Me.nMouseForcus = 2
        Call Back_Set(1)
    End Sub

    Private Sub Label2_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.MouseEnter
        Me.nMouseForcus = 2
        Call Back_Set(1)
    End Sub

    Private Sub pl_Author_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Author.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label2_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub txt_Naiyou_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Naiyou.GotFocus
        Me.forcurs = 3
        Me.nMouseForcus = 3
        Call Back_Set(0)
    End Sub

    Private Sub pl_Content_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Content.MouseEnter
        Me.nMouseForcus = 3
        Call Back_Set(1)
    End Sub

    Private Sub txt_Naiyou_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Naiyou.MouseEnter
        Me.nMouseForcus = 3
        Call Back_Set(1)
    End Sub

    Private Sub Label3_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.MouseEnter
        Me.nMouseForcus = 3
        Call Back_Set(1)
    End Sub

    Private Sub pl_Content_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pl_Content.MouseLeave
        Call Back_Clear()
    End Sub

    Private Sub Label3_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.MouseLeave
        Call Back_Clear()
    End Sub

    ''' <summary>
    ''' Appends the Text of the control that is active at the click, which the code expects to be
    ''' the key just pressed, to the box chosen by forcurs. It then focuses that box again with the
    ''' caret at the end. For example, forcurs 2, txt_Tyosyameir holding "なつ" and a key captioned
    ''' "め" give "なつめ". With forcurs 0 or any value outside 1 to 4, nothing is appended.
    ''' </summary>
    Private Sub M_Btm_Click()
        Select Case forcurs
            Case 1
                Me.txt_Syomei.Text = Me.txt_Syomei.Text & Me.ActiveControl.Text
                Me.ActiveControl = Me.txt_Syomei
                Me.txt_Syomei.SelectionStart = Me.txt_Syomei.TextLength

            Case 2
                Me.txt_Tyosyameir.Text = Me.txt_Tyosyameir.Text & Me.ActiveControl.Text
                Me.ActiveControl = Me.txt_Tyosyameir
                Me.txt_Tyosyameir.SelectionStart = Me.txt_Tyosyameir.TextLength

            Case 3
                Me.txt_Naiyou.Text = Me.txt_Naiyou.Text & Me.ActiveControl.Text
                Me.ActiveControl = Me.txt_Naiyou
                Me.txt_Naiyou.SelectionStart = Me.txt_Naiyou.TextLength
            Case 4
                Me.txt_KeyWord.Text = Me.txt_KeyWord.Text & Me.ActiveControl.Text
                Me.ActiveControl = Me.txt_KeyWord
                Me.txt_KeyWord.SelectionStart = Me.txt_KeyWord.TextLength
        End Select

    End Sub

    ''' <summary>
    ''' Each key handler below only forwards to M_Btm_Click, which reads the caption from
    ''' ActiveControl rather than from sender. A new key needs its own handler like these, or clicks
    ''' on it append nothing.
    ''' </summary>
    Private Sub M_B11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_B11.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_B12.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_B13.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B14_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles M_B14.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B15.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B21.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B22.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B23.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B24.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B25.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B31.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B32.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B33.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B34.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B35.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B41.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B42.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B43.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B44.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B45.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B51.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B52.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B53.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B54.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B55.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B61_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B61.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B62_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B62.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B63_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B63.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B64_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B64.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B65_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B65.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B71.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B72.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B73.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B74.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B75.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B81_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B81.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B83_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B83.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B85_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B85.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B91_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B91.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B92_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B92.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B93_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B93.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B94_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B94.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B95_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B95.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B01.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B03.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B05.Click
        M_Btm_Click()
    End Sub

    ''' <summary>
    ''' M_B001 to M_B010 are wired the same way. Their captions are appended exactly as typed; the
    ''' katakana and half-width forms are made only later, in Where_Words.
    ''' </summary>
    Private Sub M_B001_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B001.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B002_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B002.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B003_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B003.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B004_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B004.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B005_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B005.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B006_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B006.Click
        M_Btm_Click()
    End Sub
    Private Sub M_B007_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B007.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B008_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B008.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B009_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B009.Click
        M_Btm_Click()
    End Sub

    Private Sub M_B010_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles M_B010.Click
        M_Btm_Click()
    End Sub

End Class

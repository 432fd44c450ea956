' Sets up and drives a book search grid. On load it reads the school settings file for the mode,
' the data folder and the reservation flag, derives the connection and file paths, then builds a
' placeholder table and the grid's column styles. Set_SQL runs a grouped query whose image-path
' columns mark each title's lending state, orders it by entries in the sort file, and rebinds the
' grid to dtSet's filled 検索 table, which then replaces tblSearch. Clicking a row's reserve or
' detail cell opens a modal dialog for that row's ID, and the four navigation buttons move the 検索
' binding position. Flg_Yoyaku is shared state that decides whether the 予約 column is selected and
' styled and which row item holds the ID, so the query, the style and the click handler must agree
' on it.
Imports Microsoft.VisualBasic
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.IO

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives other code the form that stored itself here on load; nothing in this property checks
    ''' whether that form is still open.
    ''' </summary>
    Public Shared Property frm_14_Search_Instance() As frm_14_Search

        Get

            Return _frm_14_Search_Instance

        End Get

        Set(ByVal Value As frm_14_Search)

            _frm_14_Search_Instance = Value

        End Set

    End Property

    ''' <summary>
    ''' Setting this stores the value in id and then runs Narabikae at once, so assigning the same
    ''' value again still runs it; reading only returns id.
    ''' </summary>
    Public Property txt_Narabi() As String

        Get

            Return id

        End Get

        Set(ByVal Value As String)

            id = Value

            Call Narabikae()

        End Set

    End Property

    Private Sub frm_14_Search_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Registers this form in the shared property as the first step, before any settings or
        ' database work that could fail.
        frm_14_Search_Instance = Me

        If System.IO.File.Exists(School) = True Then
            Dim i As Integer = 1

            ' Reads the settings file node by node; ReadString returns the matched element's text,
            ' and CInt throws if the Mode text is not a number. An element that appears more than
            ' once leaves its last value.
            Using xmlRd5 As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(School)
            While xmlRd5.Read()

                Dim str As String = xmlRd5.LocalName
                If str = "Mode" Then
                    School_Mode = CInt(xmlRd5.ReadString())
                End If


                If xmlRd5.LocalName = "UseMstDir" Then
                    Strubg = xmlRd5.ReadString()
                End If

                If xmlRd5.LocalName = "Flg_Yoyaku" Then
                    Flg_Yoyaku = xmlRd5.ReadString()
                End If

            End While
            End Using

        End If

        Dim Array As Object
        ' Keeps only the third backslash-separated part of UseMstDir. "C:\App\Data\" gives "Data".
        ' With fewer than two backslashes, or with no settings file, the Database folder is used,
        ' as in Form1.
        Array = Split(Strubg, "\")
        If UBound(Array) >= 2 Then
            Strubg = Array(2)
        Else
            Strubg = "Database"
        End If

        ' The connection string is kept in Connection so Set_SQL can hand it to oConn.
        Cn.ConnectionString = main.MC.Str.GetServerConnection
        Connection = Cn.ConnectionString

        ' Built from the folder name derived above, so it must come after the split; with
        ' UseMstDir "C:\App\Data\" it is the startup path followed by \Data\NarabikaeKensaku.xml.
        ' Set_SQL reads its sort order from this file.
        KensakuFILENAME = Application.StartupPath & "\" & Strubg & "\NarabikaeKensaku.xml"

        ' ImagePath ends in a backslash, so Set_SQL can append file names such as Zoom.bmp
        ' directly.
        ImagePath = Application.StartupPath & "\Images\"
        ImagePath2 = Application.StartupPath & "\Images\"

        ' Must run before CreateStyle, which takes the column headers from LOCAL_MSG entries 2 to
        ' 6.
        Call Local_Msg_Set()

        ' CreateTable clears and redefines tblSearch, then CreateStyle binds the grid to it, so
        ' the grid has a data source before Set_SQL replaces it.
        Call CreateTable()

        Call CreateStyle()

        ' CurrentCell is only read when the table has rows; selecting the current row and
        ' recording it in lastRow gives the caption and the click handler a starting row.
        If tblSearch.Rows.Count <> 0 Then

            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)

            Dim num As Integer = Grid_Search.CurrentCell.RowNumber

            Grid_Search.Select(num)

            lastRow = num

        End If

        txt_start1.Visible = False
        txt_start2.Visible = False
        txt_start3.Visible = False
        cob_start1.Visible = False
        cob_start2.Visible = False
        cob_start3.Visible = False
        lbl_3.Visible = False
        lbl_4.Visible = False
        lbl_6.Visible = False
        lbl_start.Visible = False
        Panel1.Visible = False
        Panel2.Visible = False


        ' Lets the form see key presses before the focused control does.
        Me.KeyPreview = True

        WindowState = FormWindowState.Normal

    End Sub
    ''' <summary>
    ''' Runs on every move of the current cell, including the moves this handler makes itself; it
    ''' updates the caption and acts on clicks in the reserve and detail icon columns.
    ''' </summary>
    Private Sub Grid_Search_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid_Search.CurrentCellChanged

        Me.Cursor = Cursors.WaitCursor

        If tblSearch.Rows.Count = 0 Then
            ' With an empty table the caption shows no counts, since there are no row items to
            ' read.
            Grid_Search.CaptionText = "蔵書数　-　"
        Else
            Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Dim rowNumber As Integer = Grid_Search.CurrentCell.RowNumber
            Grid_Search.Select(rowNumber)

            lastRow = rowNumber

            ' Shows the 1-based row, the row count and the title from item 0; row 5 of 1234 reads
            ' [ 5 / 1,234 ]. The #,### pattern adds group separators, and both numbers are at
            ' least 1 here.
            Grid_Search.CaptionText = "蔵書数　-　[ " & Format(Grid_Search.CurrentCell.RowNumber + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(lastRow).Item(0))

            Select Case Grid_Search.CurrentCell.ColumnNumber
                ' The case values follow tblSearch's column count, not the grid's. With the reserve
                ' column shown the table has 7 selected columns, so Count - 4 is 3 and Count - 3 is
                ' 4, the grid's reserve and detail icon columns. Without it the table has 6 and
                ' Count - 3 is 3, the detail icon column. Adding or removing a selected column
                ' shifts both cases.
                Case tblSearch.Columns.Count - 4

                    ' This check matters without the reserve column: the table then has 6 columns,
                    ' so Count - 4 is 2, the publisher column, which must not open anything.
                    If Flg_Yoyaku = 1 Then

                        ' Item 3 is the 詳細 icon path chosen by the query. A path containing
                        ' Zoom_3, Zoom_2 or Zoom_1 refuses the reservation and moves the cell to
                        ' column 1. A path ending in Zoom.bmp matches none of these tests and
                        ' reaches the final Else, which opens the dialog.
                        If InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_3.bmp") > 0 Then

                            MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub

                        ElseIf InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_2.bmp") > 0 Then

                            MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub

                        ElseIf InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_1.bmp") > 0 Then

                            MessageBox.Show("予約できません。", "予約エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Grid_Search.CurrentCell = New DataGridCell(Grid_Search.CurrentCell.RowNumber, 1)
                            Exit Sub

                        ElseIf InStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3), "Zoom_4.bmp") > 0 Then

                            ' For a Zoom_4 path the dialog opens only when this comparison of
                            ' items 3 and 4 holds; otherwise Exit Select skips straight to
                            ' resetting the cell.
                            If tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(3) > tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4) Then

                                Dim Etc_Yoyaku1 As New frm_Etc_Yoyaku

                                Etc_Yoyaku1.OwnerFormName = Me.Name
                                ' Item 5 is the ID when the 予約 column is selected, which this case
                                ' requires through the Flg_Yoyaku check.
                                Etc_Yoyaku1.txt_BookID = CStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5))

                                Etc_Yoyaku1.lbl_BookCode.Text = "蔵書番号"
                                Etc_Yoyaku1.lbl_BookCode1.Text = CStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5))

                                ' ShowDialog is modal, so the cell returns to column 0 only after
                                ' the dialog closes.
                                Etc_Yoyaku1.ShowDialog()

                            Else
                                Exit Select
                            End If
                        Else
                            Dim Etc_Yoyaku As New frm_Etc_Yoyaku

                            Etc_Yoyaku.OwnerFormName = Me.Name
                            Etc_Yoyaku.txt_BookID = CStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5))
                            Etc_Yoyaku.lbl_BookCode.Text = "蔵書番号"
                            Etc_Yoyaku.lbl_BookCode1.Text = CStr(tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5))
                            Etc_Yoyaku.ShowDialog()

                        End If
                    End If

                Case tblSearch.Columns.Count - 3


                    Dim Etc_Yoyaku_Detail As New frm_Etc_BookID_Detail

                    Etc_Yoyaku_Detail.OwnerFormName = Me.Name


                    ' The ID sits at item 5 with the 予約 column and at item 4 without it, following
                    ' the SELECT order in Set_SQL.
                    If Flg_Yoyaku = 1 Then
                        Etc_Yoyaku_Detail.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(5)
                    Else
                        Etc_Yoyaku_Detail.txt_BookID = tblSearch.Rows(Grid_Search.CurrentRowIndex).Item(4)
                    End If
                    Etc_Yoyaku_Detail.ShowDialog()


                    Exit Select

                Case Else
                    Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            End Select

            ' Moving the current cell back to column 0 lets a second click on the same icon cell
            ' count as a change and fire this handler again; the nested call this triggers lands
            ' in Case Else.
            Grid_Search.CurrentCell = New DataGridCell(CInt(Grid_Search.CurrentCell.RowNumber), 0)

        End If

        Me.Cursor = Cursors.Arrow

    End Sub

    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Saves the old position so that row can be unselected after moving to row 0.
    ''' </summary>
    Private Sub but_first_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_first.Click

        Me.Cursor = Cursors.WaitCursor

        ' The empty-table check also keeps the caption from reading row items that do not exist.
        If tblSearch.Rows.Count = 0 Then

            Me.Cursor = Cursors.Arrow
            Exit Sub

        End If


        ' The navigation buttons move the binding position of dtSet's 検索 table, the same source
        ' Set_SQL binds the grid to, so the grid's current row follows.
        Dim Position As Integer = Me.BindingContext(dtSet, "検索").Position

        Me.BindingContext(dtSet, "検索").Position = 0

        Grid_Search.Select(BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(Position)

        Dim num5 As Integer = 0

        Grid_Search.CaptionText = "蔵書数　-　[ " & Format(num5 + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(num5).Item(0))
        Call DisPosition()
        Me.Cursor = Cursors.Arrow

    End Sub

    Private Sub but_proceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_proceed.Click

        If tblSearch.Rows.Count = 0 Then

            Exit Sub

        End If

        ' CurrencyManager keeps Position between 0 and the last row, so at row 0 this stays 0 and
        ' UnSelect then targets row 1.
        Me.BindingContext(dtSet, "検索").Position = Me.BindingContext(dtSet, "検索").Position - 1
        Me.Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        Me.Grid_Search.UnSelect(Me.BindingContext(dtSet, "検索").Position + 1)

        Dim num4 As Integer = Me.BindingContext(dtSet, "検索").Position

        Grid_Search.CaptionText = "蔵書数　-　[ " & Format(num4 + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(num4).Item(0))
        Call DisPosition()

    End Sub

    Private Sub but_Next_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Next.Click

        If tblSearch.Rows.Count = 0 Then

            Exit Sub

        End If

        ' At the last row the position stays put, and UnSelect targets the row above it.
        Me.BindingContext(dtSet, "検索").Position = Me.BindingContext(dtSet, "検索").Position + 1
        Me.Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        Me.Grid_Search.UnSelect(Me.BindingContext(dtSet, "検索").Position - 1)

        Dim num3 As Integer = Me.BindingContext(dtSet, "検索").Position

        Grid_Search.CaptionText = "蔵書数　-　[ " & Format(num3 + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(num3).Item(0))
        Call DisPosition()

    End Sub

    Private Sub but_last_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_last.Click

        If tblSearch.Rows.Count = 0 Then

            Exit Sub

        End If

        Dim Position As Integer = Me.BindingContext(dtSet, "検索").Position

        ' Rows.Count is one past the end, and CurrencyManager clamps it to the last row; with 50
        ' rows Position becomes 49 and the caption reads [ 50 / 50 ].
        Me.BindingContext(dtSet, "検索").Position = tblSearch.Rows.Count

        Grid_Search.Select(Me.BindingContext(dtSet, "検索").Position)
        Grid_Search.UnSelect(Position)

        Dim num2 As Integer = Me.BindingContext(dtSet, "検索").Position

        Grid_Search.CaptionText = "蔵書数　-　[ " & Format(num2 + 1, "#,###") & " / " & Format(tblSearch.Rows.Count, "#,###") & " ] " & CStr(tblSearch.Rows(num2).Item(0))
        Call DisPosition()

    End Sub


    Private Sub DisPosition()

        Dim Count As Integer = Grid_Search.CurrentCell.RowNumber + 1

        Dim Position As Integer = Grid_Search.CurrentCell.RowNumber


    End Sub

    ''' <summary>
    ''' Defines the placeholder layout the grid is first bound to; it holds no rows. Its 書名, 著者名,
    ''' 出版社, 予約 and 詳細 names match the column styles built in CreateStyle.
    ''' </summary>
    Private Sub CreateTable()

        tblSearch.Clear()
        tblSearch.Columns.Clear()

        tblSearch.Columns.Add(New DataColumn("書名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("著者名", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("出版社", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("貸出可能冊数", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("予約", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("詳細", GetType(String)))
        tblSearch.Columns.Add(New DataColumn("ID", GetType(Long)))
        tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(Long)))

    End Sub

    '=============================================
    '＊
    '＊Grid_Searchのセット
    '＊
    '=============================================
    Private Sub CreateStyle()

        ' The style's MappingName stays empty here; Set_SQL sets it to 検索 before binding the grid
        ' to that table.
        tblStyle = New DataGridTableStyle

        Grid_Search.TableStyles.Add(tblStyle)

        tblStyle.PreferredRowHeight = 30
        tblStyle.RowHeadersVisible = True
        ' Sorting stays off because the click handler and navigation read tblSearch rows by grid
        ' row number, which would no longer line up after a sort.
        tblStyle.AllowSorting = False

        Dim cm As CurrencyManager

        ' Title, author and publisher share one setup: fixed width, empty text for nulls, and a
        ' Hiragana input mode and grid font on the edit box.
        Dim TitleCol As New DataGridTextAlignColumn
        TitleCol.HeaderText = LOCAL_MSG(2)
        TitleCol.MappingName = "書名"
        TitleCol.Width = 280
        TitleCol.NullText = ""
        TitleCol.Alignment = HorizontalAlignment.Center
        TitleCol.TextAlign = HorizontalAlignment.Left
        TitleCol.TextBox.BackColor = Grid_Search.SelectionBackColor
        TitleCol.TextBox.ImeMode = ImeMode.Hiragana
        TitleCol.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(TitleCol)

        Dim AuthorCol As New DataGridTextAlignColumn
        AuthorCol.HeaderText = LOCAL_MSG(3)
        AuthorCol.MappingName = "著者名"
        AuthorCol.Width = 280
        AuthorCol.NullText = ""
        AuthorCol.Alignment = HorizontalAlignment.Center
        AuthorCol.TextAlign = HorizontalAlignment.Left
        AuthorCol.TextBox.BackColor = Grid_Search.SelectionBackColor
        AuthorCol.TextBox.ImeMode = ImeMode.Hiragana
        AuthorCol.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(AuthorCol)

        Dim PublisherCol As New DataGridTextAlignColumn
        PublisherCol.HeaderText = LOCAL_MSG(4)
        PublisherCol.MappingName = "出版社"
        PublisherCol.Width = 180
        PublisherCol.NullText = ""
        PublisherCol.Alignment = HorizontalAlignment.Center
        PublisherCol.TextAlign = HorizontalAlignment.Left
        PublisherCol.TextBox.BackColor = Grid_Search.SelectionBackColor
        PublisherCol.TextBox.ImeMode = ImeMode.Hiragana
        PublisherCol.TextBox.Font = Grid_Search.Font
        tblStyle.GridColumnStyles.Add(PublisherCol)

        Dim DetailCol As DataGridImageTextBoxColumn
        Dim dv As DataView

        ' The 予約 column style exists only with Flg_Yoyaku = 1, which shifts the detail column from
        ' grid index 3 to 4; Set_SQL selects 予約 under the same condition.
        If Flg_Yoyaku = 1 Then
            Dim ReserveCol As New DataGridImageTextBoxColumn
            ReserveCol.HeaderText = LOCAL_MSG(5)
            ReserveCol.MappingName = "予約"
            ReserveCol.Alignment = HorizontalAlignment.Center
            ReserveCol.Width = 90
            tblStyle.GridColumnStyles.Add(ReserveCol)
        End If

        DetailCol = New DataGridImageTextBoxColumn
        DetailCol.HeaderText = LOCAL_MSG(6)
        DetailCol.MappingName = "詳細"
        DetailCol.Alignment = HorizontalAlignment.Center
        DetailCol.Width = 110
        tblStyle.GridColumnStyles.Add(DetailCol)

        tblStyle.AlternatingBackColor = Color.Lavender
        tblStyle.GridLineColor = Color.SlateGray

        ' ID and 帯出禁止カウント get no column style, so they stay hidden but remain in the table for the
        ' click handler.
        Grid_Search.DataSource = tblSearch
        Grid_Search.CaptionVisible = True
        Grid_Search.GridLineColor = Color.SlateGray
        Grid_Search.TableStyles(0).RowHeaderWidth = 25
        Grid_Search.TableStyles(0).AllowSorting = False
        Grid_Search.AllowDrop = False
        Grid_Search.ReadOnly = True

        ' Turns off the append row on the DataView behind the grid's current source.
        cm = CType(Me.BindingContext(Grid_Search.DataSource), CurrencyManager)
        dv = CType(cm.List, DataView)
        dv.AllowNew = False

    End Sub

    ''' <summary>
    ''' Rebuilds the query from the current Flg_Yoyaku, ImagePath and sort file, fills dtSet's 検索
    ''' table and rebinds the grid; it needs Connection, ImagePath, KensakuFILENAME and tblStyle set
    ''' by Load first.
    ''' </summary>
    Private Sub Set_SQL()

        oConn.ConnectionString = Connection

        ' After the first run tblSearch is the 検索 table itself, and Fill appends, so clearing
        ' stops earlier results from piling up.
        If tblSearch.Rows.Count > 0 Then
            tblSearch.Rows.Clear()
        End If

        ' Doubles single quotes so the path can sit inside SQL string literals; C:\it's\Images\
        ' becomes C:\it''s\Images\.
        Dim SqlImagePath As String = Replace(ImagePath, "'", "''")

        strSQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        ' The first matching IIF decides the icon: 3 loanable copies give Zoom.bmp; 0 loanable
        ' with 1 restricted copy give Zoom_2.bmp; 0 loanable, 0 restricted, 3 held and 3 lent give
        ' Zoom_4.bmp. The click handler reads this path as item 3.
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & SqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & SqlImagePath & "Zoom.bmp','" & SqlImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbCrLf
        ' As in CreateGrid_editingList, the 予約 column is selected only when the grid shows it, so
        ' the click handler finds the detail icon and the ID at the same places.
        If Flg_Yoyaku = 1 Then
            strSQL = strSQL & "('" & SqlImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
        End If
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数.帯出禁止カウント "
        strSQL &= "FROM (Ｔ＿図書 " & vbCrLf
        strSQL &= "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        strSQL &= "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
        strSQL &= "GROUP BY "
        strSQL &= "Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL = strSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & SqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & SqlImagePath & "Zoom.bmp','" & SqlImagePath & "Zoom_4.bmp')))))))), " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        ' The kana columns are grouped but not selected, so the sort file can name them in ORDER
        ' BY. Every selected expression but the constant 予約 path (SQL Server refuses a constant in
        ' GROUP BY) must also be repeated here exactly.
        strSQL &= "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名かな " & vbCrLf

        ' Without a sort file the query has no ORDER BY, and rows come in whatever order the
        ' server returns.
        If System.IO.File.Exists(KensakuFILENAME) = True Then
            Dim i As Integer = 1
            Dim Narabi As String

            Dim xmlRd As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(KensakuFILENAME)
            While xmlRd.Read()

                Dim str As String = xmlRd.LocalName
                If str = "Personal1" Then
                    Narabi = xmlRd.ReadString()

                    ' Only one word, optionally followed by ASC or DESC, is accepted; \w covers
                    ' kana and kanji, so 書名かな passes, while values with commas, dots or extra
                    ' words are skipped. Entries 書名かな and 著者名かな DESC give ORDER BY
                    ' Ｔ＿図書詳細.書名かな,Ｔ＿図書詳細.著者名かな DESC.
                    If System.Text.RegularExpressions.Regex.IsMatch(Narabi, "\A\w+( (ASC|DESC))?\z", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        ' i tracks whether any entry has been accepted yet, so only the first
                        ' writes ORDER BY and later ones add a comma; rejected entries leave i
                        ' unchanged.
                        If i = 1 Then
                            strSQL = strSQL & "ORDER BY Ｔ＿図書詳細." & Narabi
                            i = i + 1
                        Else
                            strSQL = strSQL & ",Ｔ＿図書詳細." & Narabi
                            i = i + 1
                        End If
                    End If
                End If

            End While
            xmlRd.Close()

        End If

        ' Set before binding so the style applies to the 検索 table, whose column styles then find
        ' 書名, 予約, 詳細 and the rest by the query's aliases.
        tblStyle.MappingName = "検索"

        oDa = New SqlDataAdapter(strSQL, oConn)
        ' Fill creates the 検索 table on the first run and adds rows to it afterwards, taking its
        ' columns from the SELECT.
        oDa.Fill(dtSet, "検索")

        ' From here tblSearch is the adapter's table, so row items follow the SELECT order: 0
        ' title, 3 the 詳細 icon path, 4 the 予約 path (only when Flg_Yoyaku = 1), then ID and
        ' 帯出禁止カウント. The column list in CreateTable no longer applies.
        tblSearch = dtSet.Tables("検索")

        ' Binding to dtSet and 検索 gives the grid the same CurrencyManager that the navigation
        ' buttons move.
        Grid_Search.SetDataBinding(dtSet, "検索")

    End Sub
End Class

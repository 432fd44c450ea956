' Partial class of the rental form that handles the loan-history grid: it lays out the command
' buttons across the form width, defines the history tables and the grid's column style, and fills
' the grid for one student. CreateTable gives m_tblRental, m_tblRental_Kanendo and m_tblRental_WK1
' the same column set in the same order. CreateRentalHistory depends on that order because it
' copies rows by position into DataTable_WK, then sorts them and imports them into m_tblRental.
' The grid column MappingName values must match those table column names, and the Flg_Cancel value
' decides whether a 取消 column exists in both.
Imports VBReport7
Imports VBReport7.Xls
Imports VB5Report
Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports System.ComponentModel

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

    '   ﾘｿｰｽﾃﾞｰﾀ保持


    '  2007/08/6  Add 貸出歴表示の改良


    Private Sub ObjResize()
        ' Splits the form width into ten equal button widths and places the buttons left to right,
        ' with 2-pixel gaps and two wider 20-pixel gaps that separate the buttons into groups.
        Dim WidthNew As Double

        Dim Diff As Double
        Dim diff2 As Double

        Dim Gyousu As Long

        Gyousu = Me.Width

        '   Resize時の計算
        Diff = 0.00
        diff2 = 0.00
        ' The 78 covers the 5-pixel left margin, eight 2-pixel gaps, two 20-pixel gaps and 17
        ' pixels on the right. For example, a form width of 1078 gives 100 per button, and the
        ' last button ends at 1061.
        WidthNew = ((CType(Me.Width, Double) - 78) / 10)

        btu_Kasidasi.Left = 5

        btu_Kasidasi.Width = WidthNew
        btu_Henkyaku.Left = btu_Kasidasi.Left + WidthNew + 2
        btu_Henkyaku.Width = WidthNew
        btu_Yoyaku.Left = btu_Henkyaku.Left + WidthNew + 2
        btu_Yoyaku.Width = WidthNew
        btu_Torikesi.Left = btu_Yoyaku.Left + WidthNew + 2
        btu_Torikesi.Width = WidthNew
        ' A 20-pixel gap instead of 2 starts a new visual group at btu_Henkou.
        btu_Henkou.Left = btu_Torikesi.Left + WidthNew + 20
        btu_Henkou.Width = WidthNew
        btu_Class.Left = btu_Henkou.Left + WidthNew + 2
        btu_Class.Width = WidthNew
        btu_Clear.Left = btu_Class.Left + WidthNew + 2
        btu_Clear.Width = WidthNew
        btn_Rireki.Left = btu_Clear.Left + WidthNew + 2
        btn_Rireki.Width = WidthNew
        ' A second 20-pixel gap sets no2 and btu_Close apart from the other buttons.
        no2.Left = btn_Rireki.Left + WidthNew + 20
        no2.Width = WidthNew
        btu_Close.Left = no2.Left + WidthNew + 2
        btu_Close.Width = WidthNew

    End Sub

    ''' <summary>
    ''' Builds one DataGridTableStyle for dgHistory, adds it, and binds the grid to m_tblRental. The
    ''' order in which columns are added here sets the on-screen order, which differs from the
    ''' column order in CreateTable.
    ''' </summary>
    Private Function CreateDGStyle() As Long
        Dim Style As New DataGridTableStyle

        Style.PreferredRowHeight = 24
        Style.RowHeadersVisible = True
        Style.AllowSorting = False

        '登録番号
        Dim Column1 As New DataGridTextAlignColumn
        ' Header captions come from m_LOCAL_MSG by index. MappingName must equal the DataColumn
        ' name created in CreateTable exactly, because the grid binds each column style to its
        ' table column by that name.
        Column1.HeaderText = m_LOCAL_MSG(0)
        Column1.MappingName = "登録番号"
        Column1.Width = 100
        Column1.NullText = ""
        Column1.Alignment = HorizontalAlignment.Center
        Column1.TextAlign = HorizontalAlignment.Center
        Column1.Format = "0000000000"
        Column1.TextBox.BackColor = dgHistory.SelectionBackColor
        Column1.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column1.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column1)

        '   2007/08/8変更
        '書名
        Dim Column2 As New DataGridTextAlignColumn
        Column2.HeaderText = m_LOCAL_MSG(1)
        Column2.MappingName = "書名"
        Column2.Width = 280
        Column2.NullText = ""
        Column2.Alignment = HorizontalAlignment.Center
        Column2.TextAlign = HorizontalAlignment.Left
        Column2.TextBox.BackColor = dgHistory.SelectionBackColor
        Column2.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column2.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column2)

        '請求番号
        Dim Column9 As New DataGridTextAlignColumn
        Column9.HeaderText = m_LOCAL_MSG(2)
        Column9.MappingName = "請求番号"
        Column9.Width = 100
        Column9.NullText = ""
        Column9.Alignment = HorizontalAlignment.Center
        Column9.TextAlign = HorizontalAlignment.Left
        Column9.TextBox.BackColor = dgHistory.SelectionBackColor
        Column9.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column9.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column9)

        '貸出年月日
        Dim Column3 As New DataGridTextAlignColumn
        Column3.HeaderText = m_LOCAL_MSG(3)
        Column3.MappingName = "貸出年月日"
        Column3.Width = 100
        Column3.NullText = ""
        Column3.Format = ("yyyy/MM/dd")

        Column3.Alignment = HorizontalAlignment.Center
        Column3.TextAlign = HorizontalAlignment.Center
        Column3.TextBox.BackColor = dgHistory.SelectionBackColor
        Column3.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column3.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column3)


        '返却年月日
        Dim Column4 As New DataGridTextAlignColumn
        ' The returned-date header uses message index 5, so index 4 is not used by this style.
        Column4.HeaderText = m_LOCAL_MSG(5)
        Column4.MappingName = "返却年月日"
        Column4.Width = 100
        Column4.NullText = ""
        Column4.Format = ("yyyy/MM/dd")

        Column4.Alignment = HorizontalAlignment.Center
        Column4.TextAlign = HorizontalAlignment.Center
        Column4.TextBox.BackColor = dgHistory.SelectionBackColor
        Column4.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column4.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column4)

        '貸出中フラグ
        Dim Column_7 As New DataGridTextAlignColumn
        Column_7.HeaderText = m_LOCAL_MSG(6)
        Column_7.MappingName = "貸出中フラグ"
        Column_7.Width = 50
        Column_7.NullText = ""
        Column_7.Alignment = HorizontalAlignment.Center
        Column_7.TextAlign = HorizontalAlignment.Center
        Column_7.TextBox.BackColor = dgHistory.SelectionBackColor
        Column_7.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column_7.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column_7)


        '返却予定日
        Dim Column5 As New DataGridTextAlignColumn
        Column5.HeaderText = m_LOCAL_MSG(7)
        Column5.MappingName = "返却予定日"
        Column5.Width = 100
        Column5.NullText = ""
        Column5.Format = ("yyyy/MM/dd")

        Column5.Alignment = HorizontalAlignment.Center
        Column5.TextAlign = HorizontalAlignment.Center
        Column5.TextBox.BackColor = dgHistory.SelectionBackColor
        Column5.TextBox.ImeMode = Windows.Forms.ImeMode.Hiragana
        Column5.TextBox.Font = dgHistory.Font
        Style.GridColumnStyles.Add(Column5)


        ' The extension column appears only while Group_Code is visible. The cancel column also
        ' needs Flg_Cancel = 1, the same condition CreateTable uses to create the 取消 data column.
        If Group_Code.Visible = True Then

            '延長
            Dim Column6 As New DataGridImageTextBoxColumn
            Column6.HeaderText = m_LOCAL_MSG(8)
            Column6.MappingName = "延長"
            Column6.Alignment = HorizontalAlignment.Center
            Column6.Width = 60
            Style.GridColumnStyles.Add(Column6)
            If Flg_Cancel = 1 Then
                '取消
                Dim Column8 As New DataGridImageTextBoxColumn
                Column8.HeaderText = m_LOCAL_MSG(9)
                Column8.MappingName = "取消"
                Column8.Alignment = HorizontalAlignment.Center
                Column8.Width = 60
                Style.GridColumnStyles.Add(Column8)
            End If
        End If

        '交互行の背景色
        Style.AlternatingBackColor = Color.Lavender
        Style.GridLineColor = Color.SlateGray
        ' No style column maps 状況_LONG, so that table column stays hidden even though it is bound.
        dgHistory.TableStyles.Add(Style)

        dgHistory.CaptionVisible = True
        dgHistory.ParentRowsVisible = False
        dgHistory.GridLineColor = Color.SlateGray
        ' TableStyles(0) is the style added just above only when the collection was empty before
        ' this call.
        dgHistory.TableStyles(0).RowHeaderWidth = 25 + 4
        dgHistory.TableStyles(0).AllowSorting = False

        dgHistory.PreferredRowHeight = 15
        dgHistory.CaptionVisible = True
        dgHistory.ReadOnly = True

        ' Binding happens last, so the style is already registered when the grid first shows
        ' m_tblRental.
        dgHistory.DataSource = m_tblRental


    End Function

    '******************************************************************
    '   処理概要    :   テーブル作成(データグリッド用)
    '   引数        :   無し
    '   戻り値      :   無し
    '   処理説明    :   なし
    '******************************************************************
    Private Sub CreateTable()
        ' Removing the rows and the columns lets the schema be rebuilt from scratch, for example
        ' after Flg_Cancel has changed.
        m_tblRental.Clear()
        m_tblRental.Columns.Clear()


        m_tblRental.Columns.Add(New DataColumn("書名", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("登録番号", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("返却予定日", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("請求番号", GetType(String)))
        m_tblRental.Columns.Add(New DataColumn("延長", GetType(String)))

        ' The optional 取消 column sits between 延長 and 状況_LONG. Every table whose rows are copied by
        ' position must make the same choice.
        If Flg_Cancel = 1 Then
            m_tblRental.Columns.Add(New DataColumn("取消", GetType(String)))
        End If

        m_tblRental.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

        'M4EX 過年度用テーブル作成
        m_tblRental_Kanendo.Clear()
        m_tblRental_Kanendo.Columns.Clear()


        m_tblRental_Kanendo.Columns.Add(New DataColumn("書名", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("登録番号", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("返却予定日", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("請求番号", GetType(String)))
        m_tblRental_Kanendo.Columns.Add(New DataColumn("延長", GetType(String)))

        If Flg_Cancel = 1 Then
            m_tblRental_Kanendo.Columns.Add(New DataColumn("取消", GetType(String)))
        End If

        m_tblRental_Kanendo.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))


        ' The work table repeats the exact column order of the two tables above, because its rows
        ' are merged by ItemArray position in CreateRentalHistory.
        m_tblRental_WK1.Clear()
        m_tblRental_WK1.Columns.Clear()
        m_tblRental_WK1.Columns.Add(New DataColumn("書名", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("登録番号", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("返却予定日", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("請求番号", GetType(String)))
        m_tblRental_WK1.Columns.Add(New DataColumn("延長", GetType(String)))

        If Flg_Cancel = 1 Then
            m_tblRental_WK1.Columns.Add(New DataColumn("取消", GetType(String)))
        End If

        m_tblRental_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))

    End Sub

    '   M4EX Bug No.4
    '   返却・未返却・延長延滞の各データを作成する共通関数
    Public Function CreateRentalHistory(ByVal IN_STUDENT_NO As Double) As Boolean
        ' Rebuilds the history grid for one student: it merges past-year and current rows, sorts
        ' them, shows the per-student counts, and returns True when rows are shown or display is
        ' switched off. It returns False when there are no rows or an exception occurs.
        INSTUDENTNO = IN_STUDENT_NO
        Dim iSTime As Integer
        Dim iMoto_Kencnt As Integer
        Dim iCnt As Integer
        Dim iIndex As Integer

        Dim flg_open As Boolean

        iCnt = 0
        iIndex = 0
        iSTime = System.Environment.TickCount()
        flg_open = False

        '   M4EX　追加
        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()


            DataTable_WK.Columns.Add(New DataColumn("書名", GetType(String)))
            ' 登録番号 is String here as in the other tables, so leading zeros and non-numeric
            ' values are kept when the value is imported back into m_tblRental.
            DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("請求番号", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("延長", GetType(String)))

            If Flg_Cancel = 1 Then
                DataTable_WK.Columns.Add(New DataColumn("取消", GetType(String)))
            End If

            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        '   行削除
        m_tblRental.Rows.Clear()
        m_tblRental_WK1.Rows.Clear()
        '   M4EX 追加
        m_tblRental_Kanendo.Rows.Clear()

        '   M4EX 追加
        DataTable_WK.Rows.Clear()

        ' The grid is unbound while its source table is rebuilt and is rebound further down.
        dgHistory.DataSource = Nothing

        ' The counters start at zero, so the totals shown below reflect only this call's fill
        ' steps.
        m_iKojinKasidasi = 0
        m_iKojinMihenkyaku = 0
        m_iEntai = 0


        '   DB接続

        If Cn Is Nothing Then
            ' When no connection exists, this method creates and opens one. flg_open = False then
            ' means this method owns it and must close it in Finally.
            Cn = New SqlConnection()
            Cn.ConnectionString = m_Connection
            Cn.Open()
            flg_open = False
        Else
            ' An existing connection belongs to the caller and is left open.
            flg_open = True
        End If

        iMoto_Kencnt = System.Environment.TickCount()

        '   処理テンポラリ作成
        '   貸出中レコード抽出
        CreateRental_WK1()

        iMoto_Kencnt = System.Environment.TickCount()

        '   M4EX　追加
        CreateRental_WK1_Kanendo()

        iMoto_Kencnt = System.Environment.TickCount()

        Try

            '   M4EX Bug No.4　ここから

            For iIndex = 0 To m_tblRental_Kanendo.Rows.Count - 1
                ' Rows.Add with ItemArray matches values by position, not by name, so the column
                ' order of the source and DataTable_WK must agree.
                DataTable_WK.Rows.Add(m_tblRental_Kanendo.Rows.Item(iIndex).ItemArray)
                DataTable_WK.AcceptChanges()
            Next

            For iIndex = 0 To m_tblRental_WK1.Rows.Count - 1
                DataTable_WK.Rows.Add(m_tblRental_WK1.Rows.Item(iIndex).ItemArray)
                DataTable_WK.AcceptChanges()
            Next

            Dim tblTemp As DataTable = DataTable_WK.Clone()
            Dim dv As New DataView(DataTable_WK)
            ' Both sort keys are String columns, so they are compared as text: ascending by the
            ' in-loan flag, then newest return date first within each flag value.
            dv.Sort = "貸出中フラグ,返却年月日 DESC"

            Dim vr As DataRowView
            For Each vr In dv
                ' ImportRow copies each row into m_tblRental in the view's sorted order, which
                ' becomes the grid's display order.
                m_tblRental.ImportRow(vr.Row)
            Next


            iMoto_Kencnt = System.Environment.TickCount()

            '   M4EX Bug No.4　ここまで

            If Len(txt_GuestCode.Text) > 0 Then
                txt_KojinKasidasi.Text = m_iKojinKasidasi.ToString()
                ' The unreturned box shows unreturned plus overdue counts. For example, 3
                ' unreturned and 1 overdue display as 4. iCnt stays 0 in this method.
                txt_KojinMihenkyaku.Text = iCnt + CType(m_iKojinMihenkyaku.ToString(), Double) + CType(m_iEntai.ToString(), Double)
                txt_KojinEntai.Text = m_iEntai.ToString()
                ' The reservation count comes from a separate query made with the stored
                ' connection string, not through Cn.
                txt_KojinYoyaku.Text = m_clsResql.getYayakuDataCount(IN_STUDENT_NO, m_Connection)
            Else
                txt_KojinKasidasi.Text = ""
                txt_KojinMihenkyaku.Text = ""
                txt_KojinEntai.Text = ""
                txt_KojinYoyaku.Text = ""
            End If

            ' When this setting is 2, the counts above are still filled but the grid is bound with
            ' no rows, and the call still returns True.
            If m_gBaseInfo.RentalResultsIndication = 2 Then
                m_tblRental.Rows.Clear()
                dgHistory.DataSource = m_tblRental
                dgHistory.CaptionText = ""
                Return True
            End If

            dgHistory.DataSource = m_tblRental

            ' An empty history clears the caption and reports False so the caller can tell that
            ' nothing was found.
            If m_tblRental.Rows.Count = 0 Then
                dgHistory.CaptionText = ""
                Return False
            Else
                ' Highlights the grid's current row, usually the first after rebinding, so a row
                ' is visibly selected.
                dgHistory.Select(dgHistory.CurrentCell.RowNumber)
            End If

            dgHistory.CaptionText = "※返却処理済貸出データは40件のみ表示されます。"

            Return True

        Catch ex As Exception
            ' After the message, the function ends without a Return and so yields False. The State
            ' check lets this close and the one in Finally run together without error.
            MessageBox.Show(ex.ToString & ex.Message)
            If flg_open = False Then
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End If
        Finally
            ' Finally also runs after each Return in the Try block, so a connection this method
            ' opened is closed on every path.
            If flg_open = False Then
                If Cn.State = ConnectionState.Open Then
                    Cn.Close()
                End If
            End If
        End Try

    End Function



End Class

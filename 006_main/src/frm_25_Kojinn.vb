' Looks up one borrower's loan history and shows it in a read-only grid. Labels and messages are
' in hiragana or kanji depending on the Mode value read from the XML settings file. The
' constructor and Load read the settings and flags, then one of two grid builders defines the
' shared tblKojinRireki schema and its column styles. A number typed into txt_SeitoNo is
' normalized and validated, either on Enter or when focus leaves the box. Seito_NoK then resolves
' the student and sets Seito_No, and Jisseki refills the grid by merging three queries in priority
' order: overdue, on loan, returned. Seito_No is the shared state every later step checks, and
' zero means no student is loaded.
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Xml
Imports System.Text

'-------------------------------------------------------------------
'機能：個人お貸出情報検索
'備考：
'
'更新：2010/05/01 個人IDのエラーチェックに「Mid(.Text, 1, 10)」を追加
'-------------------------------------------------------------------
Public Class frm_25_Kojinn

    ''' <summary>
    ''' Path of the XML settings file beside the executable. ReadXml and Form1_Load both read Mode,
    ''' UseMstDir and Flg_BookName from it, and when the file is absent the fields keep their
    ''' defaults.
    ''' </summary>
    Dim TenkenFILENAME As String = Application.StartupPath & "\SpJrConfig.xml"  '★★★変更
    '----------------------------
    'Xmk用フィールド
    '----------------------------
    Dim Connection As String
    Private VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' Number of the student currently shown, or 0 when none. Seito_NoK sets it only on a database
    ''' match, and Jisseki, the count label and the period re-query in txt_Date2_Validated all skip
    ''' their work for 0, so it doubles as the "student found" flag.
    ''' </summary>
    Private Seito_No As Double
    ''' <summary>
    ''' Display mode from the settings file. 0 selects hiragana labels, hiragana messages and
    ''' furigana names; any other value, including the default -1 when the file or element is
    ''' missing, selects the kanji texts.
    ''' </summary>
    Private Mode As Integer = -1
    ''' <summary>
    ''' Text of the UseMstDir element; Jisseki copies it into a local variable of the same name.
    ''' </summary>
    Private Strubg As String
    ''' <summary>
    ''' When the settings file sets this to 1, the three loan queries show a fixed row of asterisks
    ''' instead of each stored book title.
    ''' </summary>
    Private Flg_BookName As Integer
    Private Nagasa As Integer
    ''' <summary>
    ''' Loaded from MC.Ctr.GetCD_FLG in Form1_Load. When True, the Enter path cuts the typed number
    ''' to its first ten characters before the lookup.
    ''' </summary>
    Private CD_FLG As Boolean
    ''' <summary>
    ''' Loaded from MC.Ctr.GetCute_CD_FLG in Form1_Load. When True, the Enter path drops the last
    ''' character of the typed number, and the text box accepts up to 20 characters.
    ''' </summary>
    Private CD_FLG2 As Boolean
    Private m_ClsSerchCute As ClsSerchCute = Nothing                     'キュート関数検索
    Private m_bOthersBookNo1 As Boolean = False                          '他社書誌番号1号フラグTrue:キュート False:Jr
    Private m_bOthersGuestNo1 As Boolean = False                         '他社利用者番号1号フラグTrue:キュート False:Jr
    ''' <summary>
    ''' Length of the entered text just before its last character is removed in the CD_FLG2 branch
    ''' of the Enter path.
    ''' </summary>
    Private Cute_Len As Integer
    ''' <summary>
    ''' Runs before the form is shown. Settings are read first so that Mode and Flg_BookName are
    ''' ready. ClsSerchCute is then connected with the server connection string and asked whether
    ''' external book and borrower numbers exist. MaxLength can only be changed after
    ''' InitializeComponent has created txt_SeitoNo, which is why that step comes last.
    ''' </summary>
    Public Sub New()
        'キュート関数検索
        m_ClsSerchCute = New ClsSerchCute()
        ReadXml()
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection)
        ' Any positive record count turns the matching flag on; a count of zero leaves it False.
        ' The borrower flag later decides whether typed numbers are mapped through ClsSerchCute.
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            m_bOthersBookNo1 = True
        End If
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            m_bOthersGuestNo1 = True
        End If
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        If m_bOthersBookNo1 Then
            txt_SeitoNo.MaxLength = 20
        End If
    End Sub
    ''' <summary>
    ''' Re-reads the same three XML settings as ReadXml, then stores the connection string used by
    ''' Seito_NoK and GetCD_FLG. It fills the default period, builds the grid for the current Mode,
    ''' applies the localized labels and reads both check-digit flags. The grid must be built here,
    ''' because every later search assumes tblKojinRireki already has its columns and the grid
    ''' already has its table style.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i2 As Integer

        If File.Exists(TenkenFILENAME) Then

            i2 = 1
            Using xtr As XmlTextReader = New XmlTextReader(TenkenFILENAME)
            While xtr.Read
                'エレメント名を表示
                If (xtr.LocalName = "Mode") Then
                    ' The element text is converted implicitly to Integer, so a non-numeric value
                    ' throws here and stops the form from loading.
                    Mode = xtr.ReadString
                End If
                If (xtr.LocalName = "UseMstDir") Then
                    Strubg = xtr.ReadString
                End If
                If (xtr.LocalName = "Flg_BookName") Then
                    Flg_BookName = xtr.ReadString
                End If
            End While
            End Using
        End If

        Connection = MC.Str.GetServerConnection

        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth

        ' The default start is April 1 of the current school year. From January to March that is
        ' April 1 of the previous calendar year, otherwise April 1 of this year. The same rule is
        ' repeated wherever an invalid start date is reset.
        Select Case Month(Now)
            Case 1, 2, 3
                txt_Date1.Text = Year(Now) - 1 & "/04/01"
            Case Else
                txt_Date1.Text = Year(Now) & "/04/01"
        End Select

        ' The default period ends today, formatted with slashes so that IsDate and the date
        ' condition builder accept it.
        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        ' Only Mode 0 gets the hiragana grid headers and labels. Any other value, including -1
        ' when no settings were found, uses the kanji version.
        If Mode = 0 Then
            CreateSeitoRireki()

            Button7.Text = "もどる"
            GroupBox1.Text = "りようカードのばんごうをにゅうりょくしてください。"
            Label1.Text = "ばんごう"
            Label7.Text = "きかん"
            Label3.Text = "ねん"
            Label5.Text = "くみ"
        Else
            CreateSeitoRireki_2()

            Button7.Text = "戻る"
            GroupBox1.Text = "利用カードの番号を入力して下さい。"
            Label1.Text = "生徒番号"
            Label7.Text = "期間"
            Label3.Text = "年"
            Label5.Text = "組"
        End If

        ' TopMost keeps this form above other windows while it is open.
        Me.WindowState = FormWindowState.Normal
        Me.TopMost = True

        CD_FLG = MC.Ctr.GetCD_FLG
        'キュート関数検索
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG   'CD有無

        ' With this check-digit variant active the number can carry one extra character, so the
        ' box allows 20 characters. The constructor sets the same limit when m_bOthersBookNo1 is
        ' on.
        If CD_FLG2 Then
            txt_SeitoNo.MaxLength = 20
        End If
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Close()
    End Sub
    ''' <summary>
    ''' When KeyPreview is on, Enter anywhere on the form is sent on as a Tab keystroke. txt_SeitoNo
    ''' turns KeyPreview off while it has focus, so that its own Enter handling runs the search
    ''' instead.
    ''' </summary>
    Private Sub Form32_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    ''' <summary>
    ''' Builds the hiragana history grid. It redefines the eight-column schema of tblKojinRireki,
    ''' which the loan queries and ImportRow depend on. It adds six column styles whose order fixes
    ''' the display order: lent date, returned date, status mark, due date, number, title. 貸出中フラグ
    ''' and 状況_LONG have no style, so they stay hidden. Each call adds another table style, so it
    ''' runs once, from Form1_Load, before any search.
    ''' </summary>
    Private Function CreateSeitoRireki() As Long
        Dim skn As DataGridTextAlignColumn
        Dim htgcol As DataGridTextAlignColumn
        Dim joukyoucol As DataGridTextAlignColumn
        Dim kaesubicol As DataGridTextAlignColumn
        Dim kaesibicol As DataGridTextAlignColumn
        Dim kazubicol As DataGridTextAlignColumn
        Dim ts2 As New DataGridTableStyle()
        ts2.PreferredRowHeight = 24
        ts2.RowHeadersVisible = True

        tblKojinRireki.Columns.Clear()
        ' Column order matters. The three CreateKasidasi_WK functions fill rows by index 0 to 7,
        ' and CreateKojinRireki copies ItemArray, so this order must match their schemas exactly.
        tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("登録番号", GetType(Double)))
        tblKojinRireki.Columns.Add(New DataColumn("書名", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
        tblKojinRireki.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("返却予定日", GetType(Date)))
        tblKojinRireki.Columns.Add(New DataColumn("状況", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))


        ' DataTableの各列に対するDataGridTableStyle内のDataGridColumnをカスタマイズする
        '借りた日
        htgcol = New DataGridTextAlignColumn
        htgcol.HeaderText = "かりたひ"
        ' MappingName ties each style to a DataTable column by name, so it must match the column
        ' name added above exactly.
        htgcol.MappingName = "貸出年月日"
        htgcol.Width = 120
        htgcol.NullText = ""

        '列ヘッダの文字列の配置
        htgcol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        htgcol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        htgcol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        htgcol.TextBox.ImeMode = ImeMode.Hiragana
        htgcol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(htgcol)

        '返した日
        kaesubicol = New DataGridTextAlignColumn
        kaesubicol.HeaderText = "かえしたひ"
        kaesubicol.MappingName = "返却年月日"
        kaesubicol.Width = 120
        kaesubicol.NullText = ""

        '列ヘッダの文字列の配置
        kaesubicol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        kaesubicol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        kaesubicol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        kaesubicol.TextBox.ImeMode = ImeMode.Hiragana
        kaesubicol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(kaesubicol)

        '情報列
        joukyoucol = New DataGridTextAlignColumn
        joukyoucol.HeaderText = ""
        ' The status mark column shows the symbol each query selects as 状況, which tells overdue,
        ' current and returned loans apart at a glance.
        joukyoucol.MappingName = "状況"
        joukyoucol.Width = 50
        joukyoucol.NullText = ""
        '列ヘッダの文字列の配置
        joukyoucol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        joukyoucol.TextAlign = HorizontalAlignment.Center
        '  列のスタイル設定
        joukyoucol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        joukyoucol.TextBox.ImeMode = ImeMode.Hiragana
        joukyoucol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(joukyoucol)

        'かえす日
        kaesibicol = New DataGridTextAlignColumn
        kaesibicol.HeaderText = "かえすひ"
        kaesibicol.MappingName = "返却予定日"
        kaesibicol.Width = 120
        kaesibicol.NullText = ""
        '列ヘッダの文字列の配置
        kaesibicol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        kaesibicol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        kaesibicol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        kaesibicol.TextBox.ImeMode = ImeMode.Hiragana
        kaesibicol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(kaesibicol)

        'バーコード
        kazubicol = New DataGridTextAlignColumn
        kazubicol.HeaderText = "ばんごう"
        kazubicol.MappingName = "登録番号"
        kazubicol.Width = 120
        ' Pads the number to ten digits, so 123 is shown as 0000000123.
        kazubicol.Format = "0000000000"
        kazubicol.NullText = ""
        '列ヘッダの文字列の配置
        kazubicol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        kazubicol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        kazubicol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        kazubicol.TextBox.ImeMode = ImeMode.Hiragana
        kazubicol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(kazubicol)

        ' 資料名
        skn = New DataGridTextAlignColumn
        skn.HeaderText = "本のなまえ"
        skn.MappingName = "書名"
        ' The title gets the widest column and is left-aligned, while the dates and the number are
        ' right-aligned.
        skn.Width = 410
        skn.NullText = ""
        '列ヘッダの文字列の配置
        skn.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        skn.TextAlign = HorizontalAlignment.Left
        '  列のスタイル設定
        skn.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        skn.TextBox.ImeMode = ImeMode.Hiragana
        skn.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(skn)


        ts2.AlternatingBackColor = Color.AliceBlue
        ts2.GridLineColor = Color.SlateGray
        ' The style is added before DataSource is assigned. TableStyles(0) below refers to this
        ' style only because it is the first one in the collection.
        DG_KojinnRireki.TableStyles.Add(ts2)

        DG_KojinnRireki.CaptionVisible = False
        DG_KojinnRireki.ReadOnly = True
        DG_KojinnRireki.ParentRowsVisible = False
        DG_KojinnRireki.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles(0).RowHeaderWidth = 25
        DG_KojinnRireki.TableStyles(0).AllowSorting = False
        DG_KojinnRireki.PreferredRowHeight = 15

        ' Binding the table makes its default DataView the list behind the grid's CurrencyManager.
        ' That view is then fetched so AllowNew can be switched off, which keeps the grid from
        ' offering a blank new row.
        DG_KojinnRireki.DataSource = tblKojinRireki

        DG_KojinnRireki.ReadOnly = True

        ' CurrencyManagerを取得する
        Dim cm As CurrencyManager = _
            CType(BindingContext(DG_KojinnRireki.DataSource), CurrencyManager)

        ' DataViewを取得する
        Dim dv As DataView = CType(cm.List, DataView)
        Dim tblrows As Long

        ' AllowNewを無効にする
        dv.AllowNew = False
    End Function

    ''' <summary>
    ''' Builds the same grid as CreateSeitoRireki, with the same schema, widths, alignment and
    ''' column order; only the header texts are in kanji. Form1_Load chooses it whenever Mode is not
    ''' 0, so any schema or style change has to be made in both functions.
    ''' </summary>
    Private Function CreateSeitoRireki_2() As Long
        Dim skn As DataGridTextAlignColumn
        Dim htgcol As DataGridTextAlignColumn
        Dim joukyoucol As DataGridTextAlignColumn
        Dim kaesubicol As DataGridTextAlignColumn
        Dim kaesibicol As DataGridTextAlignColumn
        Dim kazubicol As DataGridTextAlignColumn
        Dim ts2 As New DataGridTableStyle()
        ts2.PreferredRowHeight = 24
        ts2.RowHeadersVisible = True

        tblKojinRireki.Columns.Clear()
        tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("登録番号", GetType(Double)))
        tblKojinRireki.Columns.Add(New DataColumn("書名", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
        tblKojinRireki.Columns.Add(New DataColumn("返却年月日", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("返却予定日", GetType(Date)))
        tblKojinRireki.Columns.Add(New DataColumn("状況", GetType(String)))
        tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))


        ' DataTableの各列に対するDataGridTableStyle内のDataGridColumnをカスタマイズする
        '借りた日
        htgcol = New DataGridTextAlignColumn
        htgcol.HeaderText = "貸出日"
        htgcol.MappingName = "貸出年月日"
        htgcol.Width = 120
        htgcol.NullText = ""

        '列ヘッダの文字列の配置
        htgcol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        htgcol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        htgcol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        htgcol.TextBox.ImeMode = ImeMode.Hiragana
        htgcol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(htgcol)

        '返した日
        kaesubicol = New DataGridTextAlignColumn
        kaesubicol.HeaderText = "返却日"
        kaesubicol.MappingName = "返却年月日"
        kaesubicol.Width = 120
        kaesubicol.NullText = ""

        '列ヘッダの文字列の配置
        kaesubicol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        kaesubicol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        kaesubicol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        kaesubicol.TextBox.ImeMode = ImeMode.Hiragana
        kaesubicol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(kaesubicol)

        '情報列
        joukyoucol = New DataGridTextAlignColumn
        joukyoucol.HeaderText = ""
        joukyoucol.MappingName = "状況"
        joukyoucol.Width = 50
        joukyoucol.NullText = ""
        '列ヘッダの文字列の配置
        joukyoucol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        joukyoucol.TextAlign = HorizontalAlignment.Center
        '  列のスタイル設定
        joukyoucol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        joukyoucol.TextBox.ImeMode = ImeMode.Hiragana
        joukyoucol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(joukyoucol)

        'かえす日
        kaesibicol = New DataGridTextAlignColumn
        kaesibicol.HeaderText = "返却予定日"
        kaesibicol.MappingName = "返却予定日"
        kaesibicol.Width = 120
        kaesibicol.NullText = ""
        '列ヘッダの文字列の配置
        kaesibicol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        kaesibicol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        kaesibicol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        kaesibicol.TextBox.ImeMode = ImeMode.Hiragana
        kaesibicol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(kaesibicol)

        'バーコード
        kazubicol = New DataGridTextAlignColumn
        kazubicol.HeaderText = "登録番号"
        kazubicol.MappingName = "登録番号"
        kazubicol.Width = 120
        kazubicol.Format = "0000000000"
        kazubicol.NullText = ""
        '列ヘッダの文字列の配置
        kazubicol.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        kazubicol.TextAlign = HorizontalAlignment.Right
        '  列のスタイル設定
        kazubicol.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        kazubicol.TextBox.ImeMode = ImeMode.Hiragana
        kazubicol.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(kazubicol)

        ' 資料名
        skn = New DataGridTextAlignColumn
        skn.HeaderText = "資料名"
        skn.MappingName = "書名"
        skn.Width = 410
        skn.NullText = ""
        '列ヘッダの文字列の配置
        skn.Alignment = HorizontalAlignment.Center
        '  列の既定の文字列の配置
        skn.TextAlign = HorizontalAlignment.Left
        '  列のスタイル設定
        skn.TextBox.BackColor = DG_KojinnRireki.SelectionBackColor	'選択セルのBackColorに設定
        skn.TextBox.ImeMode = ImeMode.Hiragana
        skn.TextBox.Font = DG_KojinnRireki.Font
        ts2.GridColumnStyles.Add(skn)


        ts2.AlternatingBackColor = Color.AliceBlue
        ts2.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles.Add(ts2)

        DG_KojinnRireki.CaptionVisible = False
        DG_KojinnRireki.ReadOnly = True
        DG_KojinnRireki.ParentRowsVisible = False
        DG_KojinnRireki.GridLineColor = Color.SlateGray
        DG_KojinnRireki.TableStyles(0).RowHeaderWidth = 25
        DG_KojinnRireki.TableStyles(0).AllowSorting = False
        DG_KojinnRireki.PreferredRowHeight = 15

        DG_KojinnRireki.DataSource = tblKojinRireki

        DG_KojinnRireki.ReadOnly = True

        ' CurrencyManagerを取得する
        Dim cm As CurrencyManager = _
            CType(BindingContext(DG_KojinnRireki.DataSource), CurrencyManager)

        ' DataViewを取得する
        Dim dv As DataView = CType(cm.List, DataView)
        Dim tblrows As Long

        ' AllowNewを無効にする
        dv.AllowNew = False
    End Function

    ''' <summary>
    ''' Handles each keystroke in the number box. Characters other than digits, letters and
    ''' Backspace are suppressed; Enter is suppressed too, but the handler continues. Every key, not
    ''' only Enter, empties the grid tables, converts full-width text to half-width and repairs
    ''' invalid period dates. On Enter the number is trimmed by the check-digit flags, optionally
    ''' mapped through ClsSerchCute and checked to be numeric. It is then passed to Seito_NoK and
    ''' Jisseki.
    ''' </summary>
    Private Sub txt_SeitoNo_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_SeitoNo.KeyPress

        Dim strLen As Integer
        Dim TmpStr As String
        Dim BarCe As Double
        Dim SeitoNo As String
        Dim sen As String

        'キュート関数検索
        Dim strSeitoNo As String

        Dim bufLen As Integer

        ' Shift_JIS is used so that byte counts tell half-width characters (one byte) from
        ' full-width ones (two bytes). Both the 20-byte cut below and IsHalf rely on this.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        '数値,バックスペース・Ｄｅｌｅｔｅキー以外入力不可
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
                e.KeyChar <> vbBack And _
                (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            e.Handled = True
        End If


        ' Keeps the form-level Enter handlers from intercepting keys while this box is being typed
        ' in; GotFocus sets the same value.
        Me.KeyPreview = False


        '全角・半角判定
        If IsHalf(txt_SeitoNo.Text) = False Then
            'シートに張り付ける場合は、半角に変換してから
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, 8, 0)
        End If
        '利用者情報DataGridのクリア
        tblKojinRireki.Rows.Clear()
        ' Both the grid source and the merged work table are emptied on every keystroke, so a
        ' half-typed number never leaves an earlier student's history on screen.
        DataTable_WK.Rows.Clear()

        ' An invalid start date becomes April 1 of the current school year, and an invalid end
        ' date becomes today, so the query always has a usable period.
        If Not IsDate(txt_Date1.Text) Then
            Select Case Month(Now)
                Case 1, 2, 3
                    txt_Date1.Text = Year(Now) - 1 & "/04/01"
                Case Else
                    txt_Date1.Text = Year(Now) & "/04/01"
            End Select
        End If

        If Not IsDate(txt_Date2.Text) Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If

        ' Reset before the Enter check, so a failed or aborted search leaves no student selected;
        ' Seito_NoK sets it again only on a match.
        Seito_No = 0
        If e.KeyChar = ChrW(Keys.Enter) Then

            If Len(txt_SeitoNo.Text) > 0 Then
                If CD_FLG = True Then  '①

                    ' With CD_FLG on, only the first ten characters are kept, so the 11-character
                    ' scan 12345678905 becomes 1234567890.
                    txt_SeitoNo.Text = Mid(txt_SeitoNo.Text, 1, 10)
                End If

                'キュート関数検索
                If CD_FLG2 = True Then  '①
                    ' With CD_FLG2 on, the last character is dropped, so 12345678905 becomes
                    ' 1234567890. If both flags are on, the ten-character cut comes first, and
                    ' 12345678905 becomes 1234567890 and then 123456789.
                    Cute_Len = Len(txt_SeitoNo.Text)
                    txt_SeitoNo.Text = Mid(txt_SeitoNo.Text, 1, Cute_Len - 1)
                End If
                Dim strResult As String = ""
                ' When external borrower numbers exist, the typed number is looked up through
                ' ClsSerchCute. A non-empty result replaces the text, and an empty one leaves the
                ' text as typed.
                If m_bOthersGuestNo1 Then
                    strResult = m_ClsSerchCute.SerchGuestNo(txt_SeitoNo.Text)
                    If strResult <> "" Then
                        txt_SeitoNo.Text = strResult
                    End If
                    enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                    'バイト数を取得.
                    Dim count As Integer = enc.GetByteCount(txt_SeitoNo.Text)
                    ' キュートは長さが半角９９からJrは半角からと切り捨て
                    If count > 19 Then
                        txt_SeitoNo.Text = New String(enc.GetChars(enc.GetBytes(txt_SeitoNo.Text), 0, 20))
                        txt_SeitoNo.SelectionStart = Len(txt_SeitoNo.Text)

                    End If
                Else
                    enc = System.Text.Encoding.GetEncoding("Shift_Jis")
                End If


                'キュート関数検索
                If Len(txt_SeitoNo.Text) > 0 Then
                    ' The lookup converts the text with CDbl, so letters that the key filter let
                    ' through are rejected here with a message, and focus stays in the box.
                    If Not IsNumeric(txt_SeitoNo.Text) Then
                        MsgBox("入力方式が違います", _
                               MsgBoxStyle.OkOnly, _
                               "入力エラー")
                        txt_SeitoNo.Focus()
                        Exit Sub
                    End If
                End If
                ' Seito_NoK sets Seito_No and the name labels on a match and clears the text box.
                ' Jisseki then loads the history only when Seito_No is nonzero.
                Call Seito_NoK(CDbl(txt_SeitoNo.Text))

                Call Jisseki()            '実績

                ' The count is the number of rows in tblKojinRireki after Jisseki, formatted with
                ' thousands separators, so 1234 rows read as 1,234. The count and the image appear
                ' only when a student was found.
                LBL.Visible = True
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                    ' File.OpenRead throws when the file is missing, so the images folder must
                    ' sit beside the executable.
                    PB_BarcodeLogo1.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\ムツツノブルーマイマイ.bmp"))
                End If
            End If

        End If

    End Sub


    ''' <summary>
    ''' Refreshes the grid for the student in Seito_No. For a nonzero number it clears both tables
    ''' and lets CreateKojinRireki fill DataTable_WK in priority order. It then copies the rows into
    ''' tblKojinRireki through a view sorted on 状況_LONG, so overdue loans (1) come before current
    ''' loans (2) and returns (5). An empty result clears the number box and restores default dates;
    ''' otherwise the first row is selected. Focus always returns to the number box.
    ''' </summary>
    Private Sub Jisseki()

        Dim ssnk() As String       '貸出中
        Dim skss() As String       '返された生徒
        Dim i As Double
        Dim m As Double

        Dim sknk() As String
        Dim sksk() As String
        Dim WK() As String
        Dim sWK1() As String

        Dim skt() As String


        Dim kensu_k As Double
        Dim kensu_s As Double
        Dim koukaiA As Double
        Dim kensuA As Double


        Dim Title_k As String
        Dim Seito_k As String
        Dim Account_k As String
        Dim Comment_k As String
        Dim Teni_k As String
        Dim Idx_k As Long

        Dim BookName As ArrayList = New ArrayList()
        Dim seitoSimei As ArrayList = New ArrayList()
        Dim BookName1 As String
        Dim Strubg As String
        Strubg = Me.Strubg

        If Seito_No <> 0 Then
            tblKojinRireki.Rows.Clear()
            DataTable_WK.Rows.Clear()
            CreateKojinRireki(MC.Str.GetServerConnection)

            If DataTable_WK.Rows.Count = 0 Then
            End If

            '利用者情報DataGridに詰める
            Dim tbl As DataTable = DataTable_WK
            Dim tableClone As DataTable = tbl.Clone()
            Dim targetView As DataView = New DataView(DataTable_WK)
            ' 状況_LONG holds the fixed values 1, 2 and 5 set by the three queries, so sorting on it
            ' groups rows by loan status.
            targetView.Sort = "状況_LONG"
            Dim row As DataRowView
            For Each row In targetView
                ' ImportRow copies each row's values into tblKojinRireki, which has the same
                ' column names, so the grid is always bound to tblKojinRireki and never to the
                ' work table.
                tblKojinRireki.ImportRow(row.Row)
            Next row

            DG_KojinnRireki.DataSource = Nothing    '付け直してグリッドの行数を表に合わせる（Mono の DataGrid は 0 件から増えた 1 件目で行を作り直さない）
            DG_KojinnRireki.DataSource = tblKojinRireki
        Else
            txt_SeitoNo.Focus()
        End If

        ' With no rows, the number box is cleared for the next entry.
        If tblKojinRireki.Rows.Count = 0 Then
            txt_SeitoNo.Text = ""
            If Not IsDate(txt_Date1.Text) Then
                ' Invalid period dates get the same defaults Form1_Load uses. The ####/##/## mask
                ' is set again before each default date is written.
                txt_Date1.Mask = ""
                txt_Date1.Mask = "####/##/##"

                Select Case Month(Now)
                    Case 1, 2, 3
                        txt_Date1.Text = Year(Now) - 1 & "/04/01"
                    Case Else
                        txt_Date1.Text = Year(Now) & "/04/01"
                End Select
            End If

            If Not IsDate(txt_Date2.Text) Then
                txt_Date2.Mask = ""
                txt_Date2.Mask = "####/##/##"
                txt_Date2.Text = Format(Now, "yyyy/MM/dd")
            End If
            txt_SeitoNo.Focus()
        Else
            ' Makes the first row current and highlights it, so the top, highest-priority loan is
            ' selected after each search.
            DG_KojinnRireki.CurrentCell = New System.Windows.Forms.DataGridCell(0, 0)
            DG_KojinnRireki.Select(DG_KojinnRireki.CurrentCell.RowNumber)
            txt_SeitoNo.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Collects into files every path matching searchPattern in folder and, recursively, in all of
    ''' its subfolders. Each folder's own files are added before those of its subfolders. The list
    ''' is only appended to, so the caller decides whether it starts empty. Directory exceptions for
    ''' missing or inaccessible folders propagate to the caller.
    ''' </summary>
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, ByRef files As ArrayList)
        Dim subFolder As String
        Dim subFolders As String()
        Dim fs As String() = Directory.GetFiles(folder, searchPattern)
        files.AddRange(fs)
        subFolders = Directory.GetDirectories(folder)
        For Each subFolder In subFolders
            GetAllFiles(subFolder, searchPattern, files)
        Next
    End Sub

    '生徒氏名
    Private Sub Seito_NoK(ByVal Seito As Double)
        ' On a match, sets Seito_No, the year, class and name labels, and clears the number box.
        ' With no match it resets Seito_No to 0, shows an error in the current Mode's wording and
        ' returns focus to the box. Only the first matching row is read.
        Dim cmGetSeitoInfo As New SqlCommand()
        Dim cnGetSeitoInfo As New SqlConnection()
        Dim drGetSeitoInfo As SqlDataReader

        Dim SQL As String
        Dim Furigana As String
        SQL = "SELECT 学科, 学年, クラス, 出席番号, 生徒氏名, ふりがな "
        SQL = SQL & "FROM Ｔ＿生徒 "
        SQL = SQL & "WHERE 生徒番号= "
        SQL = SQL & "@Seito"

        cnGetSeitoInfo.ConnectionString = Connection
        cmGetSeitoInfo.Connection = cnGetSeitoInfo
        cmGetSeitoInfo.CommandText = SQL
        ' The number is sent as a parameter, so its Double value is compared with 生徒番号 without
        ' being written into the SQL text.
        cmGetSeitoInfo.Parameters.AddWithValue("@Seito", Seito)
        cnGetSeitoInfo.Open()
        drGetSeitoInfo = cmGetSeitoInfo.ExecuteReader()
        If drGetSeitoInfo.HasRows Then
            Call drGetSeitoInfo.Read()
            ' The number goes through CStr and back to Double, so Seito_No ends up with the value
            ' that was looked up.
            Seito_No = CStr(Seito)
            ' A NULL year or class shows as an empty label instead of reaching the string
            ' conversion.
            If drGetSeitoInfo("学年") Is System.DBNull.Value Then
                lb_Nen.Text = ""
            Else
                lb_Nen.Text = CStr(drGetSeitoInfo("学年")).ToString
            End If
            If drGetSeitoInfo("クラス") Is System.DBNull.Value Then
                lb_Kumi.Text = ""
            Else
                lb_Kumi.Text = CStr(drGetSeitoInfo("クラス")).ToString
            End If
            Furigana = ""
            ' Mode 0 prefers the reading. It is widened and then converted to hiragana, so
            ' half-width katakana ｱｵｷ becomes あおき. A NULL or empty reading falls back to the full
            ' name, and every other Mode always shows the full name.
            Select Case Mode
                Case 0
                    If drGetSeitoInfo("ふりがな") Is System.DBNull.Value Then
                        Furigana = CStr(drGetSeitoInfo("生徒氏名")).ToString
                    ElseIf drGetSeitoInfo("ふりがな") = "" Then
                        Furigana = CStr(drGetSeitoInfo("生徒氏名")).ToString
                    Else
                        Furigana = CStr(drGetSeitoInfo("ふりがな"))
                        Furigana = StrConv(Furigana, VbStrConv.Wide)
                        Furigana = StrConv(Furigana, VbStrConv.Hiragana)
                    End If
                Case Else
                    Furigana = CStr(drGetSeitoInfo("生徒氏名")).ToString
            End Select
            lbl_Furigana.Text = Furigana
            ' Clearing the box after a match means the Validated event that follows when focus
            ' leaves finds it empty, so the search is not repeated.
            txt_SeitoNo.Clear()
        Else
            Seito_No = 0
            Select Case Mode
                Case 0
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                Case Else
                    MessageBox.Show("入力された利用者番号が、間違っています。", "エラー", _
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select

            txt_SeitoNo.Focus()
        End If

        If drGetSeitoInfo IsNot Nothing Then
            drGetSeitoInfo.Close()
        End If
        If cnGetSeitoInfo IsNot Nothing Then
            cnGetSeitoInfo.Close()
        End If

    End Sub

    '------------------------------------------------------------------------
    '　生徒番号から利用履歴を取得する(貸出中)
    '　戻り値：なし
    '-------------------------------------------------------------------------
    Private Function CreateKojinRireki(ByVal IN_Connection As String) As Boolean
        ' Fills DataTable_WK for Seito_No in display priority: overdue loans, then current loans,
        ' then returned loans. Missing schemas are created first, and the period filter from
        ' GetWhereTannin is passed to all three queries. Each result table is then appended in
        ' turn. A query that fails keeps only the rows it had read, and the merge continues with
        ' the others.
        Dim i As Long     '返された生徒
        Dim WK As String = ""
        Dim cn As New SqlConnection()
        Dim cm As New SqlCommand()

        ' The schema is built only when the table has no columns, so a table already prepared by
        ' CreateSeitoRireki keeps its definition.
        If tblKojinRireki.Columns.Count = 0 Then
            tblKojinRireki.Clear()
            tblKojinRireki.Columns.Clear()
            tblKojinRireki.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKojinRireki.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKojinRireki.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKojinRireki.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKojinRireki.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            DataTable_WK.Columns.Add(New DataColumn("書名", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            DataTable_WK.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            DataTable_WK.Columns.Add(New DataColumn("状況", GetType(String)))
            DataTable_WK.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        '期間指定されてる場合
        WK = GetWhereTannin()

        '優先順（一番上が優先）
        '返却予定日を過ぎている貸出中
        CreateKasidasi_WK1(Seito_No, IN_Connection, WK)

        '貸出中かつ返却予定日が当日以降
        CreateKasidasi_WK2(Seito_No, IN_Connection, WK)

        '返却済み
        CreateKasidasi_WK3(Seito_No, IN_Connection, WK)


        '優先順に並べる
        For i = 0 To tblKasidasi_WK1.Rows.Count - 1 Step 1
            ' Rows are copied through ItemArray, which relies on DataTable_WK having the same
            ' column order as the work tables. AcceptChanges marks each added row as unchanged.
            DataTable_WK.Rows.Add(tblKasidasi_WK1.Rows(CInt(i)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

        For i = 0 To tblKasidasi_WK2.Rows.Count - 1 Step 1
            DataTable_WK.Rows.Add(tblKasidasi_WK2.Rows(CInt(i)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next

        For i = 0 To tblKasidasi_WK3.Rows.Count - 1 Step 1
            DataTable_WK.Rows.Add(tblKasidasi_WK3.Rows(CInt(i)).ItemArray)
            DataTable_WK.AcceptChanges()
        Next


    End Function

    '------------------------------------------------------------------------
    '　機能：条件設定（範囲指定）
    '　戻り値：なし
    '　備考：
    '-------------------------------------------------------------------------
    Private Function GetWhereTannin() As String
        ' Builds the SQL condition on Ｔ＿貸出.貸出年月日 from the two period boxes. When either box has
        ' text, a valid start date produces a condition with both ends passed to
        ' MC.Str.ConvWhereCondition using ">". Otherwise a valid end date produces one using "<".
        ' When both boxes are empty, the current school year from April 1 to March 31 is used
        ' instead. The conditions are joined with MC.Str.ConvWhereAddOfAnd.
        Dim WhereTannin As String = ""
        Dim ShodanName As String
        Dim NendoTo As String
        Dim NendoFr As String
        Dim Nendo As String = ""

        Dim strWhere As String = ""
        Dim al_WhereCondition As ArrayList = New ArrayList()
        
        ' MC.Str.IsNull decides emptiness here. A box that has text but no valid date contributes
        ' nothing, so a bad start date with a good end date takes the "<" case.
        If Not MC.Str.IsNull(txt_Date1.Text) Or Not MC.Str.IsNull(txt_Date2.Text) Then
            If IsDate(txt_Date1.Text) Then
                If Not MC.Str.IsNull(txt_Date1.Text) Then
                    NendoFr = txt_Date1.Text
                End If
            End If

            If IsDate(txt_Date2.Text) Then
                If Not MC.Str.IsNull(txt_Date2.Text) Then
                    NendoTo = txt_Date2.Text
                End If
            End If


            If IsDate(NendoFr) Then
                Nendo = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(NendoFr, NendoTo, ">")
            ElseIf IsDate(NendoTo) Then
                Nendo = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(NendoFr, NendoTo, "<")
            ElseIf IsDate(NendoFr) And IsDate(NendoTo) Then
                Nendo = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(NendoFr, NendoTo, Nothing)
            End If

            If Not Nendo = "" Then
                ' Collapses doubled single quotes in the returned fragment back to single ones
                ' before the condition is stored.
                Nendo = Replace(Nendo, "''", "'")
                al_WhereCondition.Add(Nendo)
            End If
        Else
            If IsDate(txt_Date1.Text) = False And IsDate(txt_Date2.Text) = False Then
                Select Case Month(Now)
                    Case 1, 2, 3
                        ' For an empty period the full school year is used. From January to March
                        ' it runs from April 1 of last year to March 31 of this year. From April
                        ' on, it runs from April 1 of this year to March 31 of next year.
                        NendoFr = Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01"
                        NendoTo = Year(Now) & "/03/31"
                    Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                        NendoFr = Year(Now) & "/04/01"
                        NendoTo = Year(Now) + 1 & "/03/31"
                End Select

                If IsDate(NendoFr) Then
                    Nendo = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(NendoFr, NendoTo, ">")
                ElseIf IsDate(NendoTo) Then
                    Nendo = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(NendoFr, NendoTo, "<")
                ElseIf IsDate(NendoFr) And IsDate(txt_Date2.Text) Then
                    Nendo = "Ｔ＿貸出.貸出年月日" & MC.Str.ConvWhereCondition(NendoFr, NendoTo, Nothing)
                End If

                If Not Nendo = "" Then
                    Nendo = Replace(Nendo, "''", "'")
                    al_WhereCondition.Add(Nendo)
                End If
            End If
        End If

        ' 条件が１つでも設定されていたら、条件指定
        If Not IsNothing(al_WhereCondition) Then

            ' al_WhereCondition is created at the top, so this branch runs every time; with no
            ' usable date the list is still empty when it is passed.
            strWhere = MC.Str.ConvWhereAddOfAnd(al_WhereCondition)

            '条件が入っていたclear
            al_WhereCondition.Clear()
        End If
        Return strWhere



    End Function

    ''' <summary>
    ''' Loads overdue loans: the student's rows with 貸出中フラグ 1 and a due date before today, marked ×
    ''' with status 1 and ordered oldest due date first. IN_WHERE is added in parentheses when it is
    ''' not blank. Each call replaces the previous result. Returns True after reading all rows and
    ''' False on any exception, keeping the rows already added. The reader and connection are closed
    ''' in Finally either way.
    ''' </summary>
    Function CreateKasidasi_WK1(ByVal IN_USER_NO As Double, _
                               ByVal IN_CONNECTION As String, _
                               ByVal IN_WHERE As String) As Boolean
        Dim cn As New SqlConnection()
        Dim cm As New SqlCommand()
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim BookName As String

        ' Rows are cleared before the schema check, so an existing schema is reused and only the
        ' data is replaced.
        tblKasidasi_WK1.Rows.Clear()

        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKasidasi_WK1.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        strSQL = "SELECT " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.貸出年月日, " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.登録番号, " & vbCrLf
        strSQL = strSQL & "Ｔ＿図書詳細.書名, " & vbCrLf   '書名かな廃止
        strSQL = strSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.貸出中フラグ, " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.返却年月日, " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.返却予定日, " & vbCrLf
        strSQL = strSQL & "'×' AS 状況, " & vbCrLf
        strSQL = strSQL & "1 AS 状況_LONG " & vbCrLf
        strSQL = strSQL & "FROM ((Ｔ＿貸出 " & vbCrLf
        strSQL = strSQL & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) " & vbCrLf
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & vbCrLf
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=@USER_NO " & vbCrLf
        strSQL = strSQL & "AND Ｔ＿貸出.貸出中フラグ=1 " & vbCrLf
        ' Today's date is written into the SQL as a yyyy/MM/dd literal, so "overdue" means a due
        ' date strictly before today. Loans due today go to CreateKasidasi_WK2.
        strSQL = strSQL & "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' " & vbCrLf
        If IN_WHERE.Trim.Length > 0 Then
            strSQL = strSQL & "AND (" & IN_WHERE & ") " & vbCrLf
        End If
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "

        Try
            cn.ConnectionString = IN_CONNECTION
            cm.Connection = cn
            cm.CommandText = strSQL
            cm.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            cn.Open()


            dr = cm.ExecuteReader()

            'ユーザーが存在する場合
            While dr.Read()
                BookName = ""

                ' With Flg_BookName 1 the title is replaced by a fixed row of asterisks; otherwise
                ' the stored title is used.
                If Flg_BookName = 1 Then
                    BookName = "**************************"
                Else
                    BookName = CStr(dr("書名")).ToString
                End If

                ' Each row is started with only the lent date and then filled by column index 1 to
                ' 7, so these indexes must stay in step with the eight-column schema above.
                tblKasidasi_WK1.Rows.Add(New Object() {dr("貸出年月日")})
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(1) = dr("登録番号")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(2) = BookName
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(3) = dr("貸出中フラグ")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(4) = dr("返却年月日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(5) = dr("返却予定日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(6) = dr("状況")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(7) = dr("状況_LONG")
                tblKasidasi_WK1.AcceptChanges()
            End While

            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If

            If Not cn Is Nothing Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads current loans: 貸出中フラグ 1 with a due date of today or later, marked △ with status 2,
    ''' newest lending first. Apart from the date test, the mark, the status and the order, it
    ''' matches CreateKasidasi_WK1. That includes the period filter, title masking, row filling and
    ''' error handling.
    ''' </summary>
    Function CreateKasidasi_WK2(ByVal IN_USER_NO As Double, _
                                ByVal IN_CONNECTION As String, _
                                ByVal IN_WHERE As String) As Boolean
        Dim cn As New SqlConnection()
        Dim cm As New SqlCommand()
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim BookName As String

        tblKasidasi_WK2.Rows.Clear()

        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKasidasi_WK2.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        strSQL = "SELECT "
        strSQL = strSQL & "Ｔ＿貸出.貸出年月日, "
        strSQL = strSQL & "Ｔ＿貸出.登録番号, "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, " & vbCrLf   '書名かな廃止
        strSQL = strSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.貸出中フラグ, "
        strSQL = strSQL & "Ｔ＿貸出.返却年月日, "
        strSQL = strSQL & "Ｔ＿貸出.返却予定日, "
        strSQL = strSQL & "'△' AS 状況, "
        strSQL = strSQL & "2 AS 状況_LONG "
        strSQL = strSQL & "FROM ((Ｔ＿貸出 "
        strSQL = strSQL & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=@USER_NO "
        strSQL = strSQL & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' Uses >= against today's yyyy/MM/dd literal, the complement of the < test in
        ' CreateKasidasi_WK1, so an open loan with a due date falls into one of the two tables.
        strSQL = strSQL & "AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "
        If IN_WHERE.Trim.Length > 0 Then
            strSQL = strSQL & "AND (" & IN_WHERE & ") "
        End If
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.貸出年月日 DESC, Ｔ＿貸出.登録番号 ASC "

        Try
            cn.ConnectionString = IN_CONNECTION
            cm.Connection = cn
            cm.CommandText = strSQL
            cm.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            cn.Open()


            dr = cm.ExecuteReader()

            'ユーザーが存在する場合
            While dr.Read()
                BookName = ""
                If Flg_BookName = 1 Then
                    BookName = "**************************"
                Else
                    BookName = CStr(dr("書名")).ToString
                End If
                tblKasidasi_WK2.Rows.Add(New Object() {dr("貸出年月日")})
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(1) = dr("登録番号")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(2) = BookName
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(3) = dr("貸出中フラグ")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(4) = dr("返却年月日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(5) = dr("返却予定日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(6) = dr("状況")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(7) = dr("状況_LONG")
                tblKasidasi_WK2.AcceptChanges()
            End While


            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If

            If Not cn Is Nothing Then
                cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads returned loans: 貸出中フラグ 0 with no due-date test, marked ○ with status 5, newest lending
    ''' first, then earliest due date. Status 5 places them after both open-loan groups when Jisseki
    ''' sorts on 状況_LONG. Row filling, title masking and error handling follow CreateKasidasi_WK1.
    ''' </summary>
    Function CreateKasidasi_WK3(ByVal IN_USER_NO As Double, _
                                ByVal IN_CONNECTION As String, _
                                ByVal IN_WHERE As String) As Boolean
        Dim cn As New SqlConnection()
        Dim cm As New SqlCommand()
        Dim dr As SqlDataReader = Nothing
        Dim strSQL As String
        Dim BookName As String
        Dim i As Integer = 0

        tblKasidasi_WK3.Rows.Clear()

        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出年月日", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("登録番号", GetType(Double)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("書名", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("貸出中フラグ", GetType(Boolean)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却年月日", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("返却予定日", GetType(DateTime)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況", GetType(String)))
            tblKasidasi_WK3.Columns.Add(New DataColumn("状況_LONG", GetType(Long)))
        End If

        strSQL = "SELECT "
        strSQL = strSQL & "Ｔ＿貸出.貸出年月日, "
        strSQL = strSQL & "Ｔ＿貸出.登録番号, "
        strSQL = strSQL & "Ｔ＿図書詳細.書名, " & vbCrLf   '書名かな廃止
        strSQL = strSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL = strSQL & "Ｔ＿貸出.貸出中フラグ, "
        strSQL = strSQL & "Ｔ＿貸出.返却年月日, "
        strSQL = strSQL & "Ｔ＿貸出.返却予定日, "
        strSQL = strSQL & "'○' AS 状況, "
        strSQL = strSQL & "5 AS 状況_LONG "
        strSQL = strSQL & "FROM ((Ｔ＿貸出 "
        strSQL = strSQL & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        strSQL = strSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        strSQL = strSQL & "WHERE Ｔ＿貸出.生徒番号=@USER_NO "
        strSQL = strSQL & "AND Ｔ＿貸出.貸出中フラグ=0 "
        If IN_WHERE.Trim.Length > 0 Then
            strSQL = strSQL & "AND (" & IN_WHERE & ") "
        End If
        strSQL = strSQL & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "

        Try
            cn.ConnectionString = IN_CONNECTION
            cm.Connection = cn
            cm.CommandText = strSQL
            cm.Parameters.AddWithValue("@USER_NO", IN_USER_NO)
            cn.Open()


            dr = cm.ExecuteReader()

            'ユーザーが存在する場合
            While dr.Read()
                BookName = ""
                If Flg_BookName = 1 Then
                    BookName = "**************************"
                Else
                    BookName = CStr(dr("書名")).ToString
                End If
                tblKasidasi_WK3.Rows.Add(New Object() {dr("貸出年月日")})
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(1) = dr("登録番号")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(2) = BookName
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(3) = dr("貸出中フラグ")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(4) = dr("返却年月日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(5) = dr("返却予定日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(6) = dr("状況")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(7) = dr("状況_LONG")
                tblKasidasi_WK3.AcceptChanges()
                i = i + 1
            End While
            Return True
        Catch ex As Exception
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If

            If Not cn Is Nothing Then
                cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Despite its name, prints nothing; it resets the form to its starting state. It clears the
    ''' number, the labels and Seito_No, and empties every work and result table, including
    ''' tblKasidasi_WK4, which no other method here touches. It hides the count label and image and
    ''' restores the default period before returning focus to the number box.
    ''' </summary>
    Private Sub btu_Printing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btu_Printing.Click

        txt_SeitoNo.Text = ""
        lb_Nen.Text = ""
        lb_Kumi.Text = ""
        lbl_Furigana.Text = ""
        Seito_No = 0

        tblKojinRireki.Rows.Clear()
        tblKasidasi_WK1.Rows.Clear()
        tblKasidasi_WK2.Rows.Clear()
        tblKasidasi_WK3.Rows.Clear()
        tblKasidasi_WK4.Rows.Clear()
        DataTable_WK.Rows.Clear()
        LBL.Visible = False
        PB_BarcodeLogo1.Image = Nothing

        Select Case Month(Now)
            Case 1, 2, 3
                txt_Date1.Text = Year(Now) - 1 & "/04/01"
            Case Else
                txt_Date1.Text = Year(Now) & "/04/01"
        End Select

        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        txt_SeitoNo.Focus()
    End Sub

    '--------------------------------------------------------------------
    '機能：半角文字判定
    '引数：Value：判定する文字列
    '戻値：Boolean
    '備考：
    '--------------------------------------------------------------------
    Private Function IsHalf(ByVal Value As String) As Boolean

        ' Returns False as soon as one character takes two Shift_JIS bytes, and True when every
        ' character takes one, so ABC gives True and ＡBC gives False. For an empty string neither
        ' Return is reached, so the function yields the Boolean default False. Callers then
        ' convert the empty text, which leaves it empty.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")
        Dim count As Long
        Dim i As Long

        '文字列の長さ分ループ
        If Not Len(Value) = 0 Then
            For i = 1 To Len(Value)
                If enc.GetByteCount(Mid(Value, i, 1)) = 2 Then
                    Return False
                End If
            Next
            Return True
        End If

    End Function

    Private Sub frm_25_Kojinn_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Fires only while KeyPreview is on, because the form sees child-control keys only then;
        ' txt_SeitoNo turns KeyPreview off while it has focus.
        If e.KeyChar = Chr(Keys.Enter) Then
            '-----------------------------------------------------------
            'Enterキーが押されたときにTabキーの動作をさせると毎回コントロールが作られ、
            'パフォーマンス悪影響およびIMEモードが直接入力に戻り日本語入力の妨げになる事があるため
            'Enterキーが押された時、フォーカス移動のみ行う
            SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True
            '-----------------------------------------------------------
        End If

    End Sub

    ''' <summary>
    ''' Re-runs the history for the current student once the end date has been validated, so
    ''' changing the period refreshes the grid without re-entering the number. If either date is
    ''' invalid, an error in the Mode's wording is shown. Focus then goes back to the first bad box,
    ''' the start date being checked first.
    ''' </summary>
    Private Sub txt_Date2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Date2.Validated

        If IsDate(txt_Date1.Text) And _
                        IsDate(txt_Date2.Text) Then
            Call Jisseki()

            ' Seito_No stays zero until a lookup succeeds, so changing the dates before entering a
            ' number shows no count.
            If Seito_No <> 0 Then
                LBL.Visible = True
                If Seito_No <> 0 Then
                    Select Case Mode
                        Case 0
                            LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                        Case Else
                            LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                    End Select
                    PB_BarcodeLogo1.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\ムツツノブルーマイマイ.bmp"))
                End If
            End If
        Else
            If IsDate(txt_Date1.Text) = False Then
                Select Case Mode
                    Case 0
                MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        MessageBox.Show("期間の設定が、間違っています。", "エラー", _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                txt_Date1.Focus()
                Exit Sub
            ElseIf IsDate(txt_Date2.Text) = False Then
                Select Case Mode
                    Case 0
                        MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", _
               MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        MessageBox.Show("期間の設定が、間違っています。", "エラー", _
               MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                txt_Date2.Focus()
                Exit Sub
            End If

        End If

    End Sub

    Private Sub txt_SeitoNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_SeitoNo.LostFocus
        ' KeyPreview is on only while the number box lacks focus. Enter therefore moves between
        ' the other fields, but runs the search inside the number box.
        Me.KeyPreview = True
    End Sub

    Private Sub txt_SeitoNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_SeitoNo.GotFocus
        Me.KeyPreview = False
    End Sub
    Private Sub txt_SeitoNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_SeitoNo.Validating
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_Jis")

    End Sub
    ''' <summary>
    ''' Runs the same search when focus leaves the number box, so a number typed without pressing
    ''' Enter is still looked up. Unlike the Enter path, it applies neither check-digit cut. A
    ''' non-numeric entry shows an error and also clears the box and all name labels.
    ''' </summary>
    Private Sub txt_SeitoNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_SeitoNo.Validated

        Dim strLen As Integer
        Dim TmpStr As String
        Dim BarCe As Double
        Dim SeitoNo As String
        Dim sen As String

        'キュート関数検索
        Dim strSeitoNo As String

        Dim bufLen As Integer

        Dim enc As System.Text.Encoding

        '全角・半角判定
        If IsHalf(txt_SeitoNo.Text) = False Then
            'シートに張り付ける場合は、半角に変換してから
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, 8, 0)
        End If

        Dim strResult As String = ""
        ' Applies the same ClsSerchCute mapping and 20-byte cut as the Enter path; the half-width
        ' conversion is then applied again to the result.
        If m_bOthersGuestNo1 Then
            strResult = m_ClsSerchCute.SerchGuestNo(txt_SeitoNo.Text)
            If strResult <> "" Then
                txt_SeitoNo.Text = strResult
            End If
            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
            'バイト数を取得.
            Dim count As Integer = enc.GetByteCount(txt_SeitoNo.Text)
            ' キュートは長さが半角９９からJrは半角からと切り捨て
            If count > 19 Then
                txt_SeitoNo.Text = New String(enc.GetChars(enc.GetBytes(txt_SeitoNo.Text), 0, 20))
                txt_SeitoNo.SelectionStart = Len(txt_SeitoNo.Text)
            End If
        Else
            enc = System.Text.Encoding.GetEncoding("Shift_Jis")
        End If

        Me.KeyPreview = False

        '全角・半角判定
        If IsHalf(txt_SeitoNo.Text) = False Then
            'シートに張り付ける場合は、半角に変換してから
            txt_SeitoNo.Text = StrConv(txt_SeitoNo.Text, 8, 0)
        End If

        If Not IsDate(txt_Date1.Text) Then
            Select Case Month(Now)
                Case 1, 2, 3
                    txt_Date1.Text = Year(Now) - 1 & "/04/01"
                Case Else
                    txt_Date1.Text = Year(Now) & "/04/01"
            End Select
        End If

        If Not IsDate(txt_Date2.Text) Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If



        If Len(txt_SeitoNo.Text) > 0 Then
            ' Seito_No is reset only when there is text, so leaving an empty box keeps the student
            ' shown by an earlier search.
            Seito_No = 0
            'キュート関数検索
            If Not IsNumeric(txt_SeitoNo.Text) Then
                Select Case Mode
                    Case 0
                        MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", _
                               MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Case Else
                        MessageBox.Show("入力した番号が、間違っています。", "エラー", _
                           MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
                txt_SeitoNo.Focus()
                txt_SeitoNo.Text = ""
                lb_Nen.Text = ""
                lb_Kumi.Text = ""
                lbl_Furigana.Text = ""
                LBL.Text = ""
                Exit Sub
            Else

            End If

            Call Seito_NoK(CDbl(txt_SeitoNo.Text))

            Call Jisseki()            '実績

            LBL.Visible = True
            If Seito_No <> 0 Then
                Select Case Mode
                    Case 0
                        LBL.Text = "あなたがかりた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "さつです。"
                    Case Else
                        LBL.Text = "あなたが借りた本は、" & Format(tblKojinRireki.Rows.Count, "#,##0") & "冊です。"
                End Select
                PB_BarcodeLogo1.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\ムツツノブルーマイマイ.bmp"))

            End If
        End If

    End Sub

    '-----------------------------------------------------------------------------
    '機能：CDの有無
    '引数：なし
    '戻値：Boolean
    '-----------------------------------------------------------------------------
    Public Function GetCD_FLG() As Boolean
        ' Reads CD有無 from the first row of Ｔ＿基本情報 using the form's Connection, which Form1_Load
        ' sets, and returns True only when the value equals 1. An empty table, a NULL value or any
        ' database error ends in the Catch and returns False. Form1_Load takes its flags from
        ' MC.Ctr rather than from this function.
        Dim cn As New SqlConnection()
        Dim cm As New SqlCommand()
        Dim dr As SqlDataReader = Nothing

        Dim strSQL As String = "SELECT CD有無 "
        strSQL = strSQL & "FROM Ｔ＿基本情報"

        Try
            cn.ConnectionString = Connection
            cm.Connection = cn
            cm.CommandText = strSQL

            cn.Open()

            dr = cm.ExecuteReader()
            dr.Read()

            If dr("CD有無") = 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        Finally
            If Not dr Is Nothing Then
                dr.Close()
            End If

            If Not cn Is Nothing Then
                cn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Scans every node of the settings file and copies the text of the Mode, UseMstDir and
    ''' Flg_BookName elements into the fields. A later element with the same name overwrites an
    ''' earlier one. The constructor calls it before querying the flags. When the file is missing,
    ''' Mode stays -1, Flg_BookName 0 and Strubg Nothing.
    ''' </summary>
    Private Sub ReadXml()
        Dim trt As Boolean = False
        Dim i2 As Integer
        If File.Exists(TenkenFILENAME) Then

            i2 = 1
            Using xtr As XmlTextReader = New XmlTextReader(TenkenFILENAME)
            While xtr.Read
                'エレメント名を表示
                If (xtr.LocalName = "Mode") Then
                    ' ReadString returns the element's text, and the assignment converts it
                    ' implicitly, so Mode and Flg_BookName need integer text.
                    Mode = xtr.ReadString
                End If
                If (xtr.LocalName = "UseMstDir") Then
                    Strubg = xtr.ReadString
                End If
                If (xtr.LocalName = "Flg_BookName") Then
                    Flg_BookName = xtr.ReadString
                End If
            End While
            End Using
        End If
    End Sub
End Class

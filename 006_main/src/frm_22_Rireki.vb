' Shows the lending history of one library book. The user enters a registration number, and the
' form looks up the title and call number. It then runs three loan queries for a date period:
' loans still out and overdue, loans still out and not yet due, and returned loans. It merges
' their rows, sorts them by a status rank and binds them to a read-only DataGrid. Book_No links
' lookup and history: GetBookInfo sets it on a hit, Book_Name resets it to 0 on a miss, and
' Jisseki only queries when it is non-zero. All six DataTables share one 12-column schema whose
' order must not change, because rows are copied between tables by position.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Xml
Imports VB = Microsoft.VisualBasic

Public Class frm_22_Rireki

    ''' <summary>
    ''' Path of the settings file read in the Load handler for Mode, UseMstDir and Flg_SeitoName.
    ''' School below points to the same file.
    ''' </summary>
    Dim TenkenFILENAME As String = Application.StartupPath & "\SpJrConfig.xml"  'ﾌｧｲﾙ設定


    ''' <summary>
    ''' Server connection string fetched in Load and used by GetBookInfo. The history queries get
    ''' their own connection string through Jisseki.
    ''' </summary>
    Private Connection As String
    Private VerticalScrollBarWidth As Integer
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand
    Private oDataReader As SqlDataReader
    ''' <summary>
    ''' Registration number of the book whose history is shown. Because it is a Double, Nothing
    ''' means 0, so each "Book_No &lt;&gt; Nothing" test means a book has been found. GetBookInfo
    ''' sets it from the text box on a hit.
    ''' </summary>
    Private Book_No As Double
    ''' <summary>
    ''' Display mode from the settings file. 0 selects hiragana captions, furigana names and
    ''' hiragana messages. The initial -1 keeps the kanji path when the file or the Mode element is
    ''' missing.
    ''' </summary>
    Private Mode As Integer = -1
    ''' <summary>
    ''' UseMstDir text from the settings file, read in Load. Jisseki copies it into a local before
    ''' querying.
    ''' </summary>
    Private Strubg As String
    ''' <summary>
    ''' When 1, each borrower name written by the three CreateKasidasi_WK functions is replaced by a
    ''' row of asterisks.
    ''' </summary>
    Private Flg_SeitoName As Integer
    Private m_clsResql As clsReSql = Nothing
    Private m_oleConn As SqlConnection = Nothing
    Private m_Connection As String
    Public Cls As Integer
    Private TC As Integer
    Private m_School_Mode As Integer
    Private m_Strubg As String

    ''' <summary>
    ''' Same file as TenkenFILENAME. ReadXml reads only UseMstDir from it, during construction.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' カット枝番から学校用書誌IDを取得するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Private m_ClsSerchCute As ClsSerchCute = Nothing

    ''' <summary>
    ''' Set in the constructor when ClsSerchCute reports at least one record. It enables the
    ''' 20-character limit on txt_TourokuNo and the bibliographic ID lookup in Book_Name.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False            'その他の登録番号１桁ＯＮ＝１
    Private m_bOthersGuestNo1 As Boolean = False           'その他の生徒番号１桁ＯＮ＝１
    ''' <summary>
    ''' When True, the entered number is cut to its first 10 characters before lookup, both on Enter
    ''' and in Validating.
    ''' </summary>
    Private CD_FLG As Boolean
    ''' <summary>
    ''' When True, the last character of the entered number is dropped before lookup. This happens
    ''' after the 10-character cut if both flags are on.
    ''' </summary>
    Private CD_FLG2 As Boolean
    ''' <summary>
    ''' Scratch value that holds the text length just before the last character is dropped.
    ''' </summary>
    Private Cute_Len As Integer                 'カット数値

    ''' <summary>
    ''' The order of steps matters. The database helpers and settings are prepared first, and the
    ''' two ClsSerchCute counts decide the flags. MaxLength can only be changed after
    ''' InitializeComponent has created txt_TourokuNo.
    ''' </summary>
    Public Sub New(ByVal gBaseInfo As BaseInfo)
        MyBase.New()

        Call clsInitialization()

        'カット器の状態確認
        m_ClsSerchCute = New ClsSerchCute
        ' Reads UseMstDir into m_Strubg and zeroes Cls and TC before the lookup object is
        ' connected.
        ReadXml()
        ' The lookup object receives the server connection string before either count query runs.
        m_ClsSerchCute.Conn(main.MC.Str.GetServerConnection())
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            m_bOthersBookNo1 = True
        End If
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            m_bOthersGuestNo1 = True
        End If

        InitializeComponent()

        'その他の登録番号が１桁だったら
        If m_bOthersBookNo1 = True Then
            ' Widens the number box to 20 characters. Book_Name later trims longer values to 20
            ' Shift_JIS bytes.
            Me.txt_TourokuNo.MaxLength = 20
        End If
    End Sub

    'プロジェクトの初期化処理
    Private Sub clsInitialization()
        ' データベースオブジェクトの初期化
        m_clsResql = New clsReSql
        ' Fresh helper and unopened connection objects kept in fields for the life of the form.
        m_oleConn = New SqlClient.SqlConnection
    End Sub
    'フォーム起動時
    Private Sub frm_32_Rireki_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txt_TourokuNo.Focus()
        Dim Ans As Integer
        Dim XML型TextREAD As XmlTextReader
        ' The settings are optional. Without the file, Mode stays -1, Flg_SeitoName stays 0 and
        ' Strubg stays Nothing.
        If File.Exists(TenkenFILENAME) Then
            Ans = 1
            XML型TextREAD = New XmlTextReader(TenkenFILENAME)
            Try
            ' Clearing the resolver stops the reader from fetching external DTDs or entities that
            ' the file refers to.
            XML型TextREAD.XmlResolver = Nothing
            ' Each matching element's text is read with ReadString. If the file holds the same
            ' element twice, the later one overwrites the earlier one.
            While XML型TextREAD.Read()
                If XML型TextREAD.LocalName = "Mode" Then
                    ' Option Strict Off lets the element text convert to Integer implicitly. A
                    ' non-numeric value throws here, and the Finally block still closes the
                    ' reader.
                    Mode = XML型TextREAD.ReadString()
                End If
                If XML型TextREAD.LocalName = "UseMstDir" Then
                    Strubg = XML型TextREAD.ReadString()
                End If
                If XML型TextREAD.LocalName = "Flg_SeitoName" Then
                    Flg_SeitoName = XML型TextREAD.ReadString()
                End If
            End While
            Finally
                XML型TextREAD.Close()
            End Try
        End If

        ' Fetched once here and kept for GetBookInfo.
        Connection = main.MC.Str.GetServerConnection()
        'データグリッドの幅を計算
        VerticalScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        ' Start of the current school year. In January to March it is April 1 of the previous
        ' calendar year, otherwise April 1 of this year. For example, in month 2 of year Y the box
        ' gets "(Y-1)/04/01", and in month 7 it gets "Y/04/01".
        Select Case VB.Month(Now)
            Case 1, 2, 3
                txt_Date1.Text = VB.Year(Now) - 1 & "/04/01"
            Case Else
                txt_Date1.Text = VB.Year(Now) & "/04/01"
        End Select
        ' The end date defaults to today, so the first period runs from the school-year start
        ' through today.
        txt_Date2.Text = Format(Now, "yyyy/MM/dd")

        ' The schemas must exist before the grid styles bind DG_Rireki to tblRireki and map
        ' columns by name.
        Call TableStyele()
        ' Mode 0 gets hiragana captions and every other value gets kanji captions. Both styles map
        ' the same columns in the same order.
        Select Case Mode
            Case 0
                Call CreateStyle()
                GroupBox2.Text = "本のばんごうをにゅうりょくしてください。"
                Label10.Text = "ばんごう"
                Label13.Text = "きかん"
                Button7.Text = "もどる"
            Case Else

                Call CreateStyle_2()
                GroupBox2.Text = "調べる本の番号を入力して下さい。"
                Label10.Text = "登録番号"
                Label13.Text = "期間"
                Button7.Text = "戻る"
        End Select
        ' Read after the layout is set. These flags control how the entered number is shortened in
        ' the key and validation handlers.
        Me.CD_FLG = main.MC.Ctr.GetCD_FLG()
        Me.CD_FLG2 = main.MC.Ctr.GetCute_CD_FLG()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter is turned into Tab so the cursor moves to the next control. The form only sees the key
    ''' while KeyPreview is on or the form itself has focus, and the txt_TourokuNo focus handlers
    ''' switch KeyPreview off while the number box has focus.
    ''' </summary>
    Private Sub Form32_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    'テーブル生成
    Private Sub TableStyele()
        ' Builds the same 12-column schema in tblRireki, the four loan work tables and
        ' DataTable_WK. Column order is part of the contract. CreateRireki copies rows through
        ' ItemArray, and the CreateKasidasi_WK functions fill cells by index 1 to 11. Adding,
        ' removing or reordering a column here must be repeated in every copy of this list,
        ' including the ones inside CreateRireki and the three query functions.
        tblRireki.Clear()
        tblRireki.Columns.Clear()
        ' Index 0. The query functions create each row holding only this value and then fill the
        ' rest by index.
        tblRireki.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblRireki.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
        tblRireki.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblRireki.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblRireki.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblRireki.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblRireki.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblRireki.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
        ' 状況_LONG holds the rank 1, 2 or 5 set in the SQL, and Jisseki sorts on it. The grid
        ' styles do not display it.
        tblRireki.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        tblKasidasi_WK1.Clear()
        tblKasidasi_WK1.Columns.Clear()
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK1.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        tblKasidasi_WK2.Clear()
        tblKasidasi_WK2.Columns.Clear()
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK2.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        tblKasidasi_WK3.Clear()
        tblKasidasi_WK3.Columns.Clear()
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK3.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        tblKasidasi_WK4.Clear()
        tblKasidasi_WK4.Columns.Clear()
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
        tblKasidasi_WK4.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        DataTable_WK.Clear()
        DataTable_WK.Columns.Clear()
        DataTable_WK.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
        DataTable_WK.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
        DataTable_WK.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
        DataTable_WK.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
        DataTable_WK.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
        DataTable_WK.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
        DataTable_WK.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
        DataTable_WK.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
    End Sub

    'データグリッドビューのスタイル設定
    Private Sub CreateStyle()
        ' Hiragana-caption style used when Mode is 0. Only 8 of the 12 columns get a column style,
        ' in this order: lending date, return date, status mark, due date, user number, grade,
        ' class and name. 学科, 出席番号, 性別 and 状況_LONG stay hidden. Each MappingName must equal a
        ' tblRireki column name, or that column does not display.
        Dim dgts As New DataGridTableStyle
        Dim dgtc1 As DataGridTextAlignColumn
        Dim dgtc2 As DataGridTextAlignColumn
        Dim dgtc3 As DataGridTextAlignColumn
        Dim dgtc4 As DataGridTextAlignColumn
        Dim dgtc5 As DataGridTextAlignColumn
        Dim dgtc6 As DataGridTextAlignColumn
        Dim dgtc7 As DataGridTextAlignColumn
        Dim dgtc8 As DataGridTextAlignColumn
        Dim CurM As CurrencyManager
        Dim DataView As DataView
        ' The style is added to the grid first, and its column styles are appended to the same
        ' object afterwards.
        DG_Rireki.TableStyles.Add(dgts)
        dgts.PreferredRowHeight = 24
        dgts.RowHeadersVisible = True
        dgtc7 = New DataGridTextAlignColumn
        dgtc7.HeaderText = "かりたひ"
        dgtc7.MappingName = "貸出年月日"
        dgtc7.Width = 120
        ' An empty NullText makes DBNull cells show blank, for example the return date of a loan
        ' that is still out.
        dgtc7.NullText = ""
        dgtc7.Alignment = HorizontalAlignment.Center
        dgtc7.TextAlign = HorizontalAlignment.Right
        dgtc7.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc7.TextBox.ImeMode = ImeMode.Hiragana
        dgtc7.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc7)
        dgtc8 = New DataGridTextAlignColumn
        dgtc8.HeaderText = "かえしたひ"
        dgtc8.MappingName = "返却年月日"
        dgtc8.Width = 120
        dgtc8.NullText = ""
        dgtc8.Alignment = HorizontalAlignment.Center
        dgtc8.TextAlign = HorizontalAlignment.Right
        dgtc8.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc8.TextBox.ImeMode = ImeMode.Hiragana
        dgtc8.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc8)
        dgtc2 = New DataGridTextAlignColumn
        ' The status column has no caption. It shows the ×, △ or ○ mark produced by the SQL.
        dgtc2.HeaderText = ""
        dgtc2.MappingName = "状況"
        dgtc2.Width = 50
        dgtc2.NullText = ""
        dgtc2.Alignment = HorizontalAlignment.Center
        dgtc2.TextAlign = HorizontalAlignment.Center
        dgtc2.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc2.TextBox.ImeMode = ImeMode.Hiragana
        dgtc2.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc2)
        dgtc3 = New DataGridTextAlignColumn
        dgtc3.HeaderText = "かえすひ"
        dgtc3.MappingName = "返却予定日"
        dgtc3.Width = 120
        dgtc3.NullText = ""
        dgtc3.Alignment = HorizontalAlignment.Center
        dgtc3.TextAlign = HorizontalAlignment.Right
        dgtc3.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc3.TextBox.ImeMode = ImeMode.Hiragana
        dgtc3.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc3)
        dgtc1 = New DataGridTextAlignColumn
        dgtc1.HeaderText = "ばんごう"
        dgtc1.MappingName = "生徒番号"
        dgtc1.Width = 120
        ' Zero-pads the Double user number to ten digits, so 123 shows as 0000000123.
        dgtc1.Format = "0000000000"
        dgtc1.NullText = ""
        dgtc1.Alignment = HorizontalAlignment.Center
        dgtc1.TextAlign = HorizontalAlignment.Right
        dgtc1.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc1.TextBox.ImeMode = ImeMode.Hiragana
        dgtc1.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc1)
        dgtc4 = New DataGridTextAlignColumn
        dgtc4.HeaderText = "ねん"
        dgtc4.MappingName = "学年"
        dgtc4.Width = 60
        dgtc4.NullText = ""
        dgtc4.Alignment = HorizontalAlignment.Center
        dgtc4.TextAlign = HorizontalAlignment.Right
        dgtc4.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc4.TextBox.ImeMode = ImeMode.Hiragana
        dgtc4.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc4)
        dgtc5 = New DataGridTextAlignColumn
        dgtc5.HeaderText = "くみ"
        dgtc5.MappingName = "クラス"
        dgtc5.Width = 50
        dgtc5.NullText = ""
        dgtc5.Alignment = HorizontalAlignment.Center
        dgtc5.TextAlign = HorizontalAlignment.Right
        dgtc5.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc5.TextBox.ImeMode = ImeMode.Hiragana
        dgtc5.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc5)
        dgtc6 = New DataGridTextAlignColumn
        dgtc6.HeaderText = "なまえ"
        dgtc6.MappingName = "生徒氏名"
        dgtc6.Width = 320
        dgtc6.NullText = ""
        dgtc6.Alignment = HorizontalAlignment.Center
        dgtc6.TextAlign = HorizontalAlignment.Left
        dgtc6.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc6.TextBox.ImeMode = ImeMode.Hiragana
        dgtc6.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc6)
        dgts.AlternatingBackColor = Color.AliceBlue
        dgts.GridLineColor = Color.SlateGray
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.CaptionVisible = False
        DG_Rireki.ParentRowsVisible = False
        DG_Rireki.GridLineColor = Color.SlateGray
        ' TableStyles(0) is taken to be the style just added, which holds only while no other
        ' style was added to DG_Rireki earlier.
        DG_Rireki.TableStyles(0).RowHeaderWidth = 25
        ' Sorting is off so the rank order built in Jisseki is the order the user sees.
        DG_Rireki.TableStyles(0).AllowSorting = False
        DG_Rireki.PreferredRowHeight = 15
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.ReadOnly = True
        ' DataGridを現在の状態のDataに固定
        CurM = CType(BindingContext(DG_Rireki.DataSource), CurrencyManager)
        DataView = CType(CurM.List, DataView)
        DataView.AllowNew = False
    End Sub


    'データグリッドビューのスタイル設定(外部用2)
    Private Sub CreateStyle_2()
        ' Kanji-caption version of CreateStyle, used for every Mode other than 0. It maps the same
        ' 8 columns in the same order and also sets the header colours.
        Dim dgts As New DataGridTableStyle
        Dim dgtc1 As DataGridTextAlignColumn
        Dim dgtc2 As DataGridTextAlignColumn
        Dim dgtc3 As DataGridTextAlignColumn
        Dim dgtc4 As DataGridTextAlignColumn
        Dim dgtc5 As DataGridTextAlignColumn
        Dim dgtc6 As DataGridTextAlignColumn
        Dim dgtc7 As DataGridTextAlignColumn
        Dim dgtc8 As DataGridTextAlignColumn
        Dim CurM As CurrencyManager
        Dim DataView As DataView
        DG_Rireki.TableStyles.Add(dgts)
        dgts.PreferredRowHeight = 24
        dgts.RowHeadersVisible = True

        dgtc7 = New DataGridTextAlignColumn
        dgtc7.HeaderText = "貸出日"
        dgtc7.MappingName = "貸出年月日"
        dgtc7.Width = 120
        dgtc7.NullText = ""
        dgtc7.Alignment = HorizontalAlignment.Center
        dgtc7.TextAlign = HorizontalAlignment.Right
        dgtc7.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc7.TextBox.ImeMode = ImeMode.Hiragana
        dgtc7.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc7)
        dgtc8 = New DataGridTextAlignColumn
        dgtc8.HeaderText = "返却日"
        dgtc8.MappingName = "返却年月日"
        dgtc8.Width = 120
        dgtc8.NullText = ""
        dgtc8.Alignment = HorizontalAlignment.Center
        dgtc8.TextAlign = HorizontalAlignment.Right
        dgtc8.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc8.TextBox.ImeMode = ImeMode.Hiragana
        dgtc8.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc8)
        dgtc2 = New DataGridTextAlignColumn
        dgtc2.HeaderText = ""
        dgtc2.MappingName = "状況"
        dgtc2.Width = 50
        dgtc2.NullText = ""
        dgtc2.Alignment = HorizontalAlignment.Center
        dgtc2.TextAlign = HorizontalAlignment.Center
        dgtc2.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc2.TextBox.ImeMode = ImeMode.Hiragana
        dgtc2.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc2)
        dgtc3 = New DataGridTextAlignColumn
        dgtc3.HeaderText = "返却予定日"
        dgtc3.MappingName = "返却予定日"
        dgtc3.Width = 120
        dgtc3.NullText = ""
        dgtc3.Alignment = HorizontalAlignment.Center
        dgtc3.TextAlign = HorizontalAlignment.Right
        dgtc3.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc3.TextBox.ImeMode = ImeMode.Hiragana
        dgtc3.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc3)
        dgtc1 = New DataGridTextAlignColumn
        dgtc1.HeaderText = "利用者番号"
        dgtc1.MappingName = "生徒番号"
        dgtc1.Width = 120
        dgtc1.Format = "0000000000"
        dgtc1.NullText = ""
        dgtc1.Alignment = HorizontalAlignment.Center
        dgtc1.TextAlign = HorizontalAlignment.Right
        dgtc1.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc1.TextBox.ImeMode = ImeMode.Hiragana
        dgtc1.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc1)
        dgtc4 = New DataGridTextAlignColumn
        dgtc4.HeaderText = "年"
        dgtc4.MappingName = "学年"
        dgtc4.Width = 60
        dgtc4.NullText = ""
        dgtc4.Alignment = HorizontalAlignment.Center
        dgtc4.TextAlign = HorizontalAlignment.Right
        dgtc4.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc4.TextBox.ImeMode = ImeMode.Hiragana
        dgtc4.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc4)
        dgtc5 = New DataGridTextAlignColumn
        dgtc5.HeaderText = "組"
        dgtc5.MappingName = "クラス"
        dgtc5.Width = 50
        dgtc5.NullText = ""
        dgtc5.Alignment = HorizontalAlignment.Center
        dgtc5.TextAlign = HorizontalAlignment.Right
        dgtc5.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc5.TextBox.ImeMode = ImeMode.Hiragana
        dgtc5.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc5)
        dgtc6 = New DataGridTextAlignColumn
        dgtc6.HeaderText = "利用者氏名"
        dgtc6.MappingName = "生徒氏名"
        dgtc6.Width = 320
        dgtc6.NullText = ""
        dgtc6.Alignment = HorizontalAlignment.Center
        dgtc6.TextAlign = HorizontalAlignment.Left
        dgtc6.TextBox.BackColor = DG_Rireki.SelectionBackColor
        dgtc6.TextBox.ImeMode = ImeMode.Hiragana
        dgtc6.TextBox.Font = DG_Rireki.Font
        dgts.GridColumnStyles.Add(dgtc6)
        dgts.AlternatingBackColor = Color.AliceBlue
        dgts.GridLineColor = Color.SlateGray
        DG_Rireki.DataSource = tblRireki
        DG_Rireki.CaptionVisible = False
        DG_Rireki.ParentRowsVisible = False
        DG_Rireki.TableStyles(0).RowHeaderWidth = 25
        DG_Rireki.TableStyles(0).AllowSorting = False
        DG_Rireki.PreferredRowHeight = 15
        ' The header back colour and fore colour are both Blue here.
        DG_Rireki.HeaderBackColor = Color.Blue
        DG_Rireki.HeaderForeColor = Color.Blue
        DG_Rireki.DataSource = tblRireki
        ' DataGridを編集不可にする
        DG_Rireki.ReadOnly = True
        ' DataGridを現在の状態のDataに固定
        CurM = CType(BindingContext(DG_Rireki.DataSource), CurrencyManager)
        DataView = CType(CurM.List, DataView)
        DataView.AllowNew = False
    End Sub

    '履歴の作成 
    Private Function CreateRireki(IN_Connection As String) As Boolean

        ' Builds the combined, unsorted history for Book_No in DataTable_WK. It makes the period
        ' filter once and passes it to the three queries. It then appends their rows in the order
        ' overdue, current, returned, followed by whatever tblKasidasi_WK4 holds. DataTable_WK is
        ' not emptied here; Jisseki clears its rows before calling.
        Dim I As Long
        Dim strWHERE As String = ""
        ' These guards let the method run even if TableStyele has not built the schemas. When
        ' columns already exist nothing is touched, so existing rows survive.
        If tblRireki.Columns.Count = 0 Then
            tblRireki.Clear()
            tblRireki.Columns.Clear()
            tblRireki.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblRireki.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblRireki.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblRireki.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblRireki.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblRireki.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblRireki.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblRireki.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If
        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If
        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If
        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If
        If tblKasidasi_WK4.Columns.Count = 0 Then
            tblKasidasi_WK4.Clear()
            tblKasidasi_WK4.Columns.Clear()
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK4.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If
        If DataTable_WK.Columns.Count = 0 Then
            DataTable_WK.Clear()
            DataTable_WK.Columns.Clear()
            DataTable_WK.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            DataTable_WK.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            DataTable_WK.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            DataTable_WK.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            DataTable_WK.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            DataTable_WK.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If
        '期間の絞込み条件の取得
        strWHERE = GetWhereKojin()
        '該当本を今貸し出していて返却予定日を過ぎているもの
        CreateKasidasi_WK1(Book_No, IN_Connection, strWHERE)
        '該当本を今貸し出していてかえす予定が将来日付の日付 
        CreateKasidasi_WK2(Book_No, IN_Connection, strWHERE)
        '該当本のこれまで借りた人の履歴 
        CreateKasidasi_WK3(Book_No, IN_Connection, strWHERE)
        'データをワークテーブルにまとめる 
        For I = 0& To tblKasidasi_WK1.Rows.Count - 1&
            ' ItemArray copies values by position, which is why every table must share
            ' TableStyele's column order. AcceptChanges marks each added row as unchanged.
            DataTable_WK.Rows.Add(tblKasidasi_WK1.Rows(I).ItemArray)
            DataTable_WK.AcceptChanges()
        Next I
        For I = 0& To tblKasidasi_WK2.Rows.Count - 1&
            DataTable_WK.Rows.Add(tblKasidasi_WK2.Rows(I).ItemArray)
            DataTable_WK.AcceptChanges()
        Next I
        For I = 0& To tblKasidasi_WK3.Rows.Count - 1&
            DataTable_WK.Rows.Add(tblKasidasi_WK3.Rows(I).ItemArray)
            DataTable_WK.AcceptChanges()
        Next I
        For I = 0& To tblKasidasi_WK4.Rows.Count - 1&
            DataTable_WK.Rows.Add(tblKasidasi_WK4.Rows(I).ItemArray)
            DataTable_WK.AcceptChanges()
        Next I
    End Function
    '期間の絞込み条件取得 
    Private Function GetWhereKojin() As String
        ' Returns the SQL condition on Ｔ＿貸出.貸出年月日 that all three loan queries add with AND. If
        ' either date box has text, a valid start date is passed with ">". Only when the start
        ' date is invalid is a valid end date passed with "<". If both boxes are empty and
        ' invalid, the method falls back to the current school year. ConvWhereCondition produces
        ' the comparison text, and ConvWhereAddOfAnd joins the list into the returned string.
        Dim LIST_helper As ArrayList
        Dim strDateFrom As String
        Dim strDateTo As String
        Dim strWHEREKojin As String
        GetWhereKojin = ""
        strWHEREKojin = ""
        '変数の初期化 
        LIST_helper = New ArrayList
        ' Either box having text takes this branch, even if the other box is invalid. An invalid
        ' box leaves its variable Nothing, and IsDate(Nothing) is False.
        If (main.MC.Str.IsNull(txt_Date1.Text) = False) Or (main.MC.Str.IsNull(txt_Date2.Text) = False) Then
            ' 期間入力有りの場合 
            ' 期間の開始個所入力時 
            If IsDate(txt_Date1.Text) = True Then
                strDateFrom = txt_Date1.Text
            End If
            ' 期間の終了個所入力時 
            If IsDate(txt_Date2.Text) = True Then
                strDateTo = txt_Date2.Text
            End If
            ' DBへは“以上”、“以下”として問合せを行うため、 
            ' 当日も期間内として検索できるよう 変換する。 
            If IsDate(strDateFrom) = True Then
                ' Both dates are handed over, so ConvWhereCondition also receives the end date
                ' even though the start date chose the ">" form.
                strWHEREKojin = "Ｔ＿貸出.貸出年月日" & main.MC.Str.ConvWhereCondition(strDateFrom, strDateTo, ">")
            ElseIf IsDate(strDateTo) = True Then
                strWHEREKojin = "Ｔ＿貸出.貸出年月日" & main.MC.Str.ConvWhereCondition(strDateFrom, strDateTo, "<")
            ElseIf IsDate(strDateFrom) = True And IsDate(strDateTo) = True Then
                strWHEREKojin = "Ｔ＿貸出.貸出年月日" & main.MC.Str.ConvWhereCondition(strDateFrom, strDateTo, Nothing)
            End If
            If strWHEREKojin <> "" Then
                ' SQLsave時のために置換 
                strWHEREKojin = Replace(strWHEREKojin, "''", "'")
                ' 条件式を１つのリストに入力 
                LIST_helper.Add(strWHEREKojin)
            End If
        ElseIf IsDate(txt_Date1.Text) = False And IsDate(txt_Date2.Text) = False Then
            ' The fallback range is the whole school year. Months 1 to 3 of year Y give Y-1/04/01
            ' to Y/03/31, and months 4 to 12 give Y/04/01 to Y+1/03/31. strDateFrom is always a
            ' valid date here, so the ">" form is taken.
            Select Case VB.Month(Now)
                Case 1, 2, 3
                    strDateFrom = VB.Year(DateAdd(DateInterval.Year, -1, Now)) & "/04/01"
                    strDateTo = VB.Year(Now) & "/03/31"
                Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                    strDateFrom = VB.Year(Now) & "/04/01"
                    strDateTo = VB.Year(Now) + 1 & "/03/31"
            End Select
            If IsDate(strDateFrom) = True Then
                strWHEREKojin = "Ｔ＿貸出.貸出年月日" & main.MC.Str.ConvWhereCondition(strDateFrom, strDateTo, ">")
            ElseIf IsDate(strDateTo) = True Then
                strWHEREKojin = "Ｔ＿貸出.貸出年月日" & main.MC.Str.ConvWhereCondition(strDateFrom, strDateTo, "<")
            ElseIf IsDate(strDateFrom) = True And IsDate(txt_Date2.Text) = True Then
                strWHEREKojin = "Ｔ＿貸出.貸出年月日" & main.MC.Str.ConvWhereCondition(strDateFrom, strDateTo, Nothing)
            End If
            If strWHEREKojin <> "" Then
                ' SQLsave時のために置換 
                strWHEREKojin = Replace(strWHEREKojin, "''", "'")
                ' 条件式を１つのリストに入力 
                LIST_helper.Add(strWHEREKojin)
            End If
        End If
        '論理演算子を合成した文字列を作成 
        If Not IsNothing(LIST_helper) Then
            ' LIST_helper is never Nothing at this point, so the joined string is always returned.
            ' The query functions add the AND clause only when the result is not blank after
            ' trimming.
            GetWhereKojin = main.MC.Str.ConvWhereAddOfAnd(LIST_helper)
            LIST_helper.Clear()
        End If

    End Function

    Public Function CreateKasidasi_WK1(IN_BOOK_NO As Double, IN_CONNECTION As String, IN_WHERE As String) As Boolean
        Dim Conn As SqlConnection
        Dim Command As SqlCommand
        Dim DataReader As SqlDataReader
        Conn = New SqlConnection
        Command = New SqlCommand
        Dim SQLStr As String
        ' Old rows are removed first so that repeated lookups do not accumulate. The schema is
        ' rebuilt only when it is missing.
        tblKasidasi_WK1.Rows.Clear()
        If tblKasidasi_WK1.Columns.Count = 0 Then
            tblKasidasi_WK1.Clear()
            tblKasidasi_WK1.Columns.Clear()
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK1.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If

        SQLStr = "SELECT "
        SQLStr = SQLStr & "Ｔ＿貸出.貸出年月日, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.学年,0) AS 利用者_学年, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.クラス,'') AS 利用者_クラス, "
        ' The student join is a LEFT join, so loans with no matching student still appear, with
        ' 出席番号 0 and a null name. This includes class loans with number 0.
        SQLStr = SQLStr & "ISNULL(Ｔ＿生徒.出席番号,0) AS 利用者_出席番号, "
        ' Gender code '1' becomes 男 and '2' becomes 女. Anything else, including a loan with no
        ' student row, becomes 未登録.
        SQLStr = SQLStr & "(CASE Ｔ＿生徒.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "
        SQLStr = SQLStr & "Ｔ＿生徒.生徒氏名, "
        SQLStr = SQLStr & "Ｔ＿生徒.ふりがな, "
        SQLStr = SQLStr & "Ｔ＿貸出.生徒番号, "
        SQLStr = SQLStr & "Ｔ＿貸出.返却年月日, "
        SQLStr = SQLStr & "Ｔ＿貸出.返却予定日, "
        ' The constant mark and rank identify the group after the tables are merged: 1 for
        ' overdue, 2 for out and not yet due, and 5 for returned. Jisseki sorts on the rank.
        SQLStr = SQLStr & "'×' AS 状況, "
        SQLStr = SQLStr & "1 AS 状況_LONG "
        SQLStr = SQLStr & "FROM ((Ｔ＿貸出 "
        SQLStr = SQLStr & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        ' The inner joins drop loans whose registration number has no Ｔ＿図書 row, or whose book has
        ' no Ｔ＿図書詳細 row.
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        SQLStr = SQLStr & "WHERE Ｔ＿貸出.登録番号=@BOOK_NO "
        SQLStr = SQLStr & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' Today's date is embedded as a 'yyyy/MM/dd' literal, so "before today" means a due date
        ' earlier than midnight today. A loan due today is not overdue here and falls to
        ' CreateKasidasi_WK2.
        SQLStr = SQLStr & "AND Ｔ＿貸出.返却予定日 < '" & Format(Now, "yyyy/MM/dd") & "' "

        If IN_WHERE.Trim.Length > 0 Then
            ' The condition is parenthesised so an OR inside the period condition cannot break out
            ' of the AND chain.
            SQLStr = SQLStr & "AND (" & IN_WHERE & ") "
        End If
        ' Sorted by earliest due date first, then by earliest lending date.
        SQLStr = SQLStr & "ORDER BY Ｔ＿貸出.返却予定日 ASC ,Ｔ＿貸出.貸出年月日 ASC, Ｔ＿貸出.登録番号 ASC "
        Try
            Conn.ConnectionString = IN_CONNECTION  ' ConnectionStringを設定
            Command.Connection = Conn
            Command.CommandText = SQLStr
            ' AddWithValue with a Double sends the book number as a float parameter.
            Command.Parameters.AddWithValue("@BOOK_NO", IN_BOOK_NO)
            Conn.Open() ' DBをオープン
            DataReader = Command.ExecuteReader()
            Dim WK_SEITO_NAME As String
            While DataReader.Read()
                WK_SEITO_NAME = ""
                ' Chooses the name to display. Mode 0 prefers the reading (ふりがな), converted to
                ' full width and then to hiragana, so half-width ｱｲｳ becomes あいう. A null or empty
                ' reading falls back to 生徒氏名. Other modes use 生徒氏名, and ToString turns a null name
                ' into "".
                Select Case Mode
                    Case 0
                        If DataReader("ふりがな") Is DBNull.Value Then
                            WK_SEITO_NAME = DataReader("生徒氏名").ToString
                        Else
                            ' Under Option Strict Off the field object is compared with "" at run
                            ' time. This line is only reached when the reading is not DBNull.
                            If DataReader("ふりがな") = "" Then
                                WK_SEITO_NAME = CStr(DataReader("生徒氏名")).ToString
                            Else
                                WK_SEITO_NAME = DataReader("ふりがな")
                                WK_SEITO_NAME = StrConv(WK_SEITO_NAME, VbStrConv.Wide)
                                WK_SEITO_NAME = StrConv(WK_SEITO_NAME, VbStrConv.Hiragana)
                            End If
                        End If
                    Case Else
                        WK_SEITO_NAME = DataReader("生徒氏名").ToString
                End Select
                ' Masking comes after the mode choice, so with Flg_SeitoName set to 1 no real name
                ' reaches the grid in either mode.
                If Flg_SeitoName = 1 Then WK_SEITO_NAME = "**************************" 'SPJR-1852

                ' The row is created holding only the lending date. The other cells are then
                ' filled by position 1 to 11 on the last row, matching TableStyele's column order.
                tblKasidasi_WK1.Rows.Add(New Object() {DataReader("貸出年月日")})
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(1) = DataReader("利用者_学科")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(2) = DataReader("利用者_学年")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(3) = DataReader("利用者_クラス")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(4) = DataReader("利用者_出席番号")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(5) = DataReader("利用者_性別")
                ' A student number of 0 is shown as the class-loan label instead of a name. IIf
                ' evaluates both arguments, and both are plain values here.
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(6) = IIf(DataReader("生徒番号") = 0, "*クラス貸出*", WK_SEITO_NAME)
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(7) = DataReader("生徒番号")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(8) = DataReader("返却年月日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(9) = DataReader("返却予定日")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(10) = DataReader("状況")
                tblKasidasi_WK1.Rows(tblKasidasi_WK1.Rows.Count - 1).Item(11) = DataReader("状況_LONG")
                tblKasidasi_WK1.AcceptChanges()
            End While
            Return True
        Catch ex As Exception
            Return False
        Finally ' 処理の成功に関わらず例外処理後にまず一度行われる処理
            ' DataReader is still Nothing if the failure came before ExecuteReader, hence the
            ' check. The connection is closed on every path.
            If DataReader IsNot Nothing Then DataReader.Close()
            If Conn IsNot Nothing Then Conn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same as CreateKasidasi_WK1, but for loans still out whose due date is today or later. These
    ''' are marked △ with rank 2 and ordered with the newest lending date first.
    ''' </summary>
    Public Function CreateKasidasi_WK2(IN_BOOK_NO As Double, IN_CONNECTION As String, IN_WHERE As String) As Boolean
        Dim Conn As SqlConnection
        Dim Command As SqlCommand
        Dim DataReader As SqlDataReader
        Conn = New SqlConnection
        Command = New SqlCommand
        Dim SQLStr As String
        tblKasidasi_WK2.Rows.Clear()
        If tblKasidasi_WK2.Columns.Count = 0 Then
            tblKasidasi_WK2.Clear()
            tblKasidasi_WK2.Columns.Clear()
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK2.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If

        SQLStr = "SELECT "
        SQLStr = SQLStr & "Ｔ＿貸出.貸出年月日, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.学年,0) AS 利用者_学年, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.クラス,'') AS 利用者_クラス, "
        SQLStr = SQLStr & "ISNULL(Ｔ＿生徒.出席番号,0) AS 利用者_出席番号, "
        SQLStr = SQLStr & "(CASE Ｔ＿生徒.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "
        SQLStr = SQLStr & "Ｔ＿生徒.生徒氏名, "
        SQLStr = SQLStr & "Ｔ＿生徒.ふりがな, "
        SQLStr = SQLStr & "Ｔ＿貸出.生徒番号, "
        SQLStr = SQLStr & "Ｔ＿貸出.返却年月日, "
        SQLStr = SQLStr & "Ｔ＿貸出.返却予定日, "
        SQLStr = SQLStr & "'△' AS 状況, "
        SQLStr = SQLStr & "2 AS 状況_LONG "
        SQLStr = SQLStr & "FROM ((Ｔ＿貸出 "
        SQLStr = SQLStr & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) "
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) "
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        SQLStr = SQLStr & "WHERE Ｔ＿貸出.登録番号=@BOOK_NO "
        SQLStr = SQLStr & "AND Ｔ＿貸出.貸出中フラグ=1 "
        ' ">=" with the same literal as CreateKasidasi_WK1 splits the current loans exactly
        ' between the two tables, so no loan appears in both and none is lost.
        SQLStr = SQLStr & "AND Ｔ＿貸出.返却予定日 >= '" & Format(Now, "yyyy/MM/dd") & "' "

        If IN_WHERE.Trim.Length > 0 Then
            SQLStr = SQLStr & "AND (" & IN_WHERE & ") "
        End If
        SQLStr = SQLStr & "ORDER BY Ｔ＿貸出.貸出年月日 DESC "

        Try
            Conn.ConnectionString = IN_CONNECTION  ' ConnectionStringを設定
            Command.Connection = Conn
            Command.CommandText = SQLStr
            Command.Parameters.AddWithValue("@BOOK_NO", IN_BOOK_NO)
            Conn.Open() ' DBをオープン
            DataReader = Command.ExecuteReader()
            Dim WK_SEITO_NAME As String
            While DataReader.Read()
                WK_SEITO_NAME = ""
                Select Case Mode
                    Case 0
                        If DataReader("ふりがな") Is DBNull.Value Then
                            WK_SEITO_NAME = DataReader("生徒氏名").ToString
                        Else
                            If DataReader("ふりがな") = "" Then
                                WK_SEITO_NAME = CStr(DataReader("生徒氏名")).ToString
                            Else
                                WK_SEITO_NAME = DataReader("ふりがな")
                                WK_SEITO_NAME = StrConv(WK_SEITO_NAME, VbStrConv.Wide)
                                WK_SEITO_NAME = StrConv(WK_SEITO_NAME, VbStrConv.Hiragana)
                            End If
                        End If
                    Case Else
                        WK_SEITO_NAME = DataReader("生徒氏名").ToString
                End Select
                If Flg_SeitoName = 1 Then WK_SEITO_NAME = "**************************" 'SPJR-1852

                tblKasidasi_WK2.Rows.Add(New Object() {DataReader("貸出年月日")})
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(1) = DataReader("利用者_学科")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(2) = DataReader("利用者_学年")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(3) = DataReader("利用者_クラス")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(4) = DataReader("利用者_出席番号")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(5) = DataReader("利用者_性別")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(6) = IIf(DataReader("生徒番号") = 0, "*クラス貸出*", WK_SEITO_NAME)
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(7) = DataReader("生徒番号")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(8) = DataReader("返却年月日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(9) = DataReader("返却予定日")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(10) = DataReader("状況")
                tblKasidasi_WK2.Rows(tblKasidasi_WK2.Rows.Count - 1).Item(11) = DataReader("状況_LONG")
                tblKasidasi_WK2.AcceptChanges()
            End While
            Return True
        Catch ex As Exception
            Return False
        Finally ' 処理の成功に関わらず例外処理後にまず一度行われる処理
            If DataReader IsNot Nothing Then DataReader.Close()
            If Conn IsNot Nothing Then Conn.Close()
        End Try
    End Function

    Public Function CreateKasidasi_WK3(IN_BOOK_NO As Double, IN_CONNECTION As String, IN_WHERE As String) As Boolean
        Dim Conn As SqlConnection
        Dim Command As SqlCommand
        Dim DataReader As SqlDataReader
        Conn = New SqlConnection
        Command = New SqlCommand
        Dim SQLStr As String
        Dim I As Integer
        I = 0
        tblKasidasi_WK3.Rows.Clear()
        If tblKasidasi_WK3.Columns.Count = 0 Then
            tblKasidasi_WK3.Clear()
            tblKasidasi_WK3.Columns.Clear()
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("貸出年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("学科", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("学年", System.Type.GetType("System.Int64")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("クラス", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("出席番号", System.Type.GetType("System.Int32")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("性別", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("生徒氏名", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("生徒番号", System.Type.GetType("System.Double")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("返却年月日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("返却予定日", System.Type.GetType("System.DateTime")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("状況", System.Type.GetType("System.String")))
            tblKasidasi_WK3.Columns.Add(New Data.DataColumn("状況_LONG", System.Type.GetType("System.Int64")))
        End If

        ' The vbCrLf breaks only lay out the SQL text; the server treats them as white space.
        SQLStr = "SELECT " & vbCrLf
        SQLStr = SQLStr & "Ｔ＿貸出.貸出年月日, " & vbCrLf
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.学科,'') AS 利用者_学科, " & vbCrLf
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.学年,0) AS 利用者_学年, " & vbCrLf
        SQLStr = SQLStr & "ISNULL(Ｔ＿貸出.クラス,'') AS 利用者_クラス, " & vbCrLf
        SQLStr = SQLStr & "ISNULL(Ｔ＿生徒.出席番号,0) AS 利用者_出席番号, " & vbCrLf
        SQLStr = SQLStr & "(CASE Ｔ＿生徒.性別 WHEN '1' THEN '男' WHEN '2' THEN '女' ELSE '未登録' END) AS 利用者_性別, "
        SQLStr = SQLStr & "Ｔ＿生徒.生徒氏名, "
        SQLStr = SQLStr & "Ｔ＿生徒.ふりがな, "
        SQLStr = SQLStr & "Ｔ＿貸出.生徒番号, " & vbCrLf
        SQLStr = SQLStr & "Ｔ＿貸出.返却年月日, " & vbCrLf
        SQLStr = SQLStr & "Ｔ＿貸出.返却予定日, " & vbCrLf
        SQLStr = SQLStr & "'○' AS 状況, " & vbCrLf
        SQLStr = SQLStr & "5 AS 状況_LONG " & vbCrLf
        SQLStr = SQLStr & "FROM ((Ｔ＿貸出 " & vbCrLf
        SQLStr = SQLStr & "LEFT JOIN Ｔ＿生徒 ON Ｔ＿貸出.生徒番号 = Ｔ＿生徒.生徒番号) " & vbCrLf
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号) " & vbCrLf
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID " & vbCrLf
        SQLStr = SQLStr & "WHERE Ｔ＿貸出.登録番号=@BOOK_NO " & vbCrLf
        ' There is no due-date test here. Every returned loan of the book in the period is
        ' included, however late it came back.
        SQLStr = SQLStr & "AND Ｔ＿貸出.貸出中フラグ=0 " & vbCrLf

        If IN_WHERE.Trim.Length > 0 Then
            SQLStr = SQLStr & "AND (" & IN_WHERE & ") " & vbCrLf
        End If
        SQLStr = SQLStr & "ORDER BY Ｔ＿貸出.貸出年月日 DESC ,Ｔ＿貸出.返却予定日 ASC,  Ｔ＿貸出.登録番号 ASC "

        Try
            Conn.ConnectionString = IN_CONNECTION  ' ConnectionStringを設定
            Command.Connection = Conn
            Command.CommandText = SQLStr
            Command.Parameters.AddWithValue("@BOOK_NO", IN_BOOK_NO)
            Conn.Open() ' DBをオープン
            DataReader = Command.ExecuteReader()
            Dim WK_SEITO_NAME As String
            While DataReader.Read()
                WK_SEITO_NAME = ""
                Select Case Mode
                    Case 0
                        If DataReader("ふりがな") Is DBNull.Value Then
                            ' CStr on DBNull would throw, so a missing name is turned into ""
                            ' before any conversion.
                            If DataReader("生徒氏名") Is DBNull.Value Then
                                WK_SEITO_NAME = ""
                            Else
                                WK_SEITO_NAME = CStr(DataReader("生徒氏名")).ToString
                            End If
                        Else
                            If DataReader("ふりがな") = "" Then
                                WK_SEITO_NAME = CStr(DataReader("生徒氏名")).ToString
                            Else
                                WK_SEITO_NAME = DataReader("ふりがな")
                                WK_SEITO_NAME = StrConv(WK_SEITO_NAME, VbStrConv.Wide)
                                WK_SEITO_NAME = StrConv(WK_SEITO_NAME, VbStrConv.Hiragana)
                            End If
                        End If
                    Case Else
                        If DataReader("生徒氏名") Is DBNull.Value Then
                            WK_SEITO_NAME = ""
                        Else
                            WK_SEITO_NAME = CStr(DataReader("生徒氏名")).ToString
                        End If
                End Select
                If Flg_SeitoName = 1 Then WK_SEITO_NAME = "**************************" 'SPJR-1852

                tblKasidasi_WK3.Rows.Add(New Object() {DataReader("貸出年月日")})
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(1) = DataReader("利用者_学科")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(2) = DataReader("利用者_学年")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(3) = DataReader("利用者_クラス")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(4) = DataReader("利用者_出席番号")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(5) = DataReader("利用者_性別")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(6) = IIf(DataReader("生徒番号") = 0, "*クラス貸出*", WK_SEITO_NAME)
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(7) = DataReader("生徒番号")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(8) = DataReader("返却年月日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(9) = DataReader("返却予定日")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(10) = DataReader("状況")
                tblKasidasi_WK3.Rows(tblKasidasi_WK3.Rows.Count - 1).Item(11) = DataReader("状況_LONG")
                tblKasidasi_WK3.AcceptChanges()
                I = I + 1
            End While
            Return True
        Catch ex As Exception
            Return False
        Finally ' 処理の成功に関わらず例外処理後にまず一度行われる処理
            If DataReader IsNot Nothing Then DataReader.Close()
            If Conn IsNot Nothing Then Conn.Close()
        End Try
    End Function




    '実績の取得 
    Private Sub Jisseki()
        ' Refreshes the grid for Book_No. When a book is set, it rebuilds DataTable_WK through
        ' CreateRireki and views it sorted by 状況_LONG. Overdue (1), current (2) and returned (5)
        ' loans then come in that order, and the rows are copied into tblRireki. Afterwards an
        ' empty result restores default dates and focus, while a non-empty one selects the first
        ' row.
        Dim LIST_helper As New ArrayList
        Dim LIST_Joken As New ArrayList
        Dim strKensaku_Table As String
        '検索条件の設定 
        strKensaku_Table = Strubg
        '貸出関連２
        If Book_No <> Nothing Then
            ' Both tables are emptied before rebuilding so rows from an earlier book or period do
            ' not remain.
            tblRireki.Rows.Clear()
            DataTable_WK.Rows.Clear()
            Call CreateRireki(main.MC.Str.GetServerConnection())
            Dim dv As DataView
            dv = New DataView(DataTable_WK)
            ' The view sorts without changing DataTable_WK. ImportRow copies each row's values and
            ' state into tblRireki in view order.
            dv.Sort = "状況_LONG ASC"
            For Each drv As DataRowView In dv
                tblRireki.ImportRow(drv.Row)
            Next
            DG_Rireki.DataSource = Nothing    '付け直してグリッドの行数を表に合わせる（Mono の DataGrid は 0 件から増えた 1 件目で行を作り直さない）
            DG_Rireki.DataSource = tblRireki
        Else
            Me.txt_TourokuNo.Focus()
        End If
        ' Zero rows also covers the case where no book was set, since nothing was loaded then.
        If tblRireki.Rows.Count = 0 Then
            '日付を今年度にセット 
            If IsDate(txt_Date1.Text) = False Then
                txt_TourokuNo.Text = ""
                txt_Date1.Mask = ""
                With txt_Date1
                    .Mask = "####/##/##"
                End With
                Select Case VB.Month(Now)
                    Case 1, 2, 3
                        txt_Date1.Text = VB.Year(Now) - 1 & "/04/01"
                    Case Else
                        txt_Date1.Text = VB.Year(Now) & "/04/01"
                End Select
            End If
            ' The end date is reset only when it does not parse, so a valid end date chosen by the
            ' user survives an empty result.
            If IsDate(txt_Date2.Text) = False Then
                With txt_Date2
                    .Mask = ""
                    .Mask = "####/##/##"
                    .Text = Format(Now, "yyyy/MM/dd")
                End With
            End If
            Me.txt_TourokuNo.Focus()
        Else
            ' Selects row 0 so the first, highest-priority loan is highlighted. Focus then returns
            ' to the number box for the next entry.
            DG_Rireki.CurrentCell = New DataGridCell(0, 0)
            DG_Rireki.Select(DG_Rireki.CurrentCell.RowNumber)
            Me.txt_TourokuNo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Runs for every key typed in txt_TourokuNo. Digits, letters and Backspace pass through. Every
    ''' other key, Enter included, is marked handled, but the handler keeps running. Each keystroke
    ''' also empties the result tables and repairs invalid dates. Enter with text in the box
    ''' triggers the shortening rules, Book_Name, Jisseki and the count label.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_TourokuNo.KeyPress
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And _
                     e.KeyChar <> vbBack And _
                     (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then
            e.Handled = True
        End If
        Dim utf As Encoding = Encoding.GetEncoding("Shift_Jis")
        ' Because the rows are cleared on every keystroke, the bound grid empties as soon as the
        ' user starts typing a new number.
        tblRireki.Rows.Clear()
        DataTable_WK.Rows.Clear()
        ' Invalid dates are repaired on each keystroke, so the period always parses when Enter
        ' starts the lookup.
        If IsDate(txt_Date1.Text) = False Then
            Select Case VB.Month(Now)
                Case 1, 2, 3
                    txt_Date1.Text = VB.Year(Now) - 1 & "/04/01"
                Case Else
                    txt_Date1.Text = VB.Year(Now) & "/04/01"
            End Select
        End If
        If IsDate(txt_Date2.Text) = False Then
            txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        End If
        ' Keys.Return is 13, so this matches the carriage-return character that Enter produces.
        If e.KeyChar = ChrW(Keys.Return) AndAlso Len(txt_TourokuNo.Text) > 0 Then
            ' For example, with both flags on, a 12-character entry is cut to 10 characters and
            ' then to 9. With only CD_FLG2 on, "12345" becomes "1234".
            If CD_FLG = True Then
                '先頭から何文字
                txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, 10)
            End If
            '上にあるプロパティじゃ無理
            If CD_FLG2 = True Then
                '-1する
                Cute_Len = Len(txt_TourokuNo.Text)
                ' The outer length test, together with the 10-character cut never emptying
                ' non-empty text, keeps Cute_Len at 1 or more. Mid therefore gets a length of 0 or
                ' more.
                txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, Cute_Len - 1)
            End If
            '本名
            Call Book_Name()
            '履歴
            Call Jisseki()
            'ラベル
            LBL.Visible = True
            ' Book_Name runs before Jisseki because it sets or clears Book_No. The label and image
            ' appear only when a book was found. The count is the number of history rows with
            ' thousands separators, so 1234 rows read "1,234".
            If Book_No <> Nothing Then
                If Mode = 0 Then
                    LBL.Text = "このほんをかりた人は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                Else
                    LBL.Text = "この資料を借りた人数は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                End If
                ' Loads a bitmap from the Images folder under the application's startup path each
                ' time a history is shown.
                PB_BarcodeLogo1.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\イエローヘアブチペガサス.bmp"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves txt_TourokuNo. It applies the same shortening as the Enter path and
    ''' then checks the number with GetBookInfo. GetBookInfo clears the box on a hit, so after an
    ''' Enter lookup the box is normally empty here and no second query runs.
    ''' </summary>
    Private Sub txt_TourokuNo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_TourokuNo.Validating
        Dim Command As SqlCommand
        Dim Conn As SqlConnection
        Command = New SqlCommand
        Conn = New SqlConnection
        Dim utf As Encoding = Encoding.GetEncoding("Shift_Jis")
        If CD_FLG = True Then
            '先頭から何文字
            txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, 10)
        End If
        ' CD_FLG2 is applied only to non-empty text, because dropping a character from an empty
        ' string would give Mid a length of -1 and throw.
        If Len(txt_TourokuNo.Text) > 0 Then
            If CD_FLG2 = True Then
                '-1する
                Cute_Len = Len(txt_TourokuNo.Text)
                txt_TourokuNo.Text = Mid(txt_TourokuNo.Text, 1, Cute_Len - 1)
            End If
        End If

        If Len(txt_TourokuNo.Text) > 0 Then
            ' A miss puts 資料が存在しません in the title box, clears the number and call-number boxes, and
            ' resets both masks and both dates unconditionally. Book_Name differs: it keeps valid
            ' dates.
            If GetBookInfo(txt_TourokuNo.Text) = False Then
                txt_Syomei.Text = "資料が存在しません"
                txt_TourokuNo.Text = ""
                txt_Seikyu.Text = ""
                txt_Date1.Mask = ""
                With txt_Date1
                    .Mask = "####/##/##"
                End With
                txt_Date2.Mask = ""
                With txt_Date2
                    .Mask = "####/##/##"
                End With

                Select Case VB.Month(Now)
                    Case 1, 2, 3
                        txt_Date1.Text = VB.Year(Now) - 1 & "/04/01"
                    Case Else
                        txt_Date1.Text = VB.Year(Now) & "/04/01"
                End Select
                txt_Date2.Text = Format(Now, "yyyy/MM/dd")
                txt_TourokuNo.Focus()
                ' e.Cancel is never set, so this handler does not block the focus change.
                Return
            End If
        End If
    End Sub

    '図書名等の設定
    Private Sub txt_TourokuNo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.Validated
        '半角に変換
        If IsHalf(txt_TourokuNo.Text) = False Then
            ' Full-width input such as ０１２ is narrowed to 012. IsHalf returns False for empty
            ' text, and narrowing an empty string leaves it empty.
            txt_TourokuNo.Text = StrConv(txt_TourokuNo.Text, VbStrConv.Narrow)
        End If
    End Sub

    'Book_Name
    Private Sub Book_Name()
        ' Resolves the entered number and fills the title and call number. With m_bOthersBookNo1
        ' on, ClsSerchCute may replace the text with a school bibliographic ID, and the value is
        ' limited to 20 Shift_JIS bytes. GetBookInfo then validates the value and sets Book_No.
        Dim Command As SqlCommand
        Dim Conn As SqlConnection
        Command = New SqlCommand
        Conn = New SqlConnection

        Dim strSchoolBookId As String = ""
        Dim utf2 As Encoding
        '今は学校用書誌IDの書き込みを優先する
        '先に学校用書誌IDの存在チェック
        '存在しているなら 書誌IDが取れる
        If Len(txt_TourokuNo.Text) > 0 Then
            If m_bOthersBookNo1 = True Then
                strSchoolBookId = m_ClsSerchCute.SerchBookNo(txt_TourokuNo.Text)  '登録番号から書誌ID取得
                ' An empty reply keeps the number as typed.
                If strSchoolBookId <> "" Then
                    txt_TourokuNo.Text = strSchoolBookId  '書誌なら 書誌IDが返る
                End If
                '登録番号 半角20
                utf2 = Encoding.GetEncoding("Shift_Jis")
                ' Above 19 bytes, the first 20 bytes are decoded back into text. A 25-digit entry
                ' therefore keeps its first 20 digits, and a value of exactly 20 bytes comes out
                ' unchanged.
                If utf2.GetByteCount(txt_TourokuNo.Text) > 19 Then
                    ''半角20文字(全角10文字)に超えている場合、半角20文字にする
                    txt_TourokuNo.Text = New String(utf2.GetChars(utf2.GetBytes(txt_TourokuNo.Text), 0, 20))
                    '文字列末尾にカーソルを移動
                    txt_TourokuNo.SelectionStart = Len(txt_TourokuNo.Text)
                End If
            Else
                utf2 = Encoding.GetEncoding("Shift_Jis")
            End If

        End If

        If Len(txt_TourokuNo.Text) > 0 Then
            ' On failure every field is reset and Book_No becomes 0, so Jisseki shows nothing.
            If GetBookInfo(txt_TourokuNo.Text) = False Then
                txt_Syomei.Text = ""
                txt_TourokuNo.Text = ""
                txt_Seikyu.Text = ""
                txt_Date1.Mask = ""
                With txt_Date1
                    .Mask = "####/##/##"
                End With
                txt_Date2.Mask = ""
                With txt_Date2
                    .Mask = "####/##/##"
                End With
                ' Unlike the Validating path, valid dates the user set are kept here; only invalid
                ' ones get the defaults.
                If IsDate(txt_Date1.Text) = False Then
                    Select Case VB.Month(Now)
                        Case 1, 2, 3
                            txt_Date1.Text = VB.Year(Now) - 1 & "/04/01"
                        Case Else
                            txt_Date1.Text = VB.Year(Now) & "/04/01"
                    End Select
                End If
                If IsDate(txt_Date2.Text) = False Then
                    txt_Date2.Text = Format(Now, "yyyy/MM/dd")
                End If

                txt_TourokuNo.Focus()
                Book_No = Nothing
                Return
            End If
        Else
            ' With an empty box, only the title and call number are cleared.
            txt_Syomei.Text = ""
            txt_Seikyu.Text = ""
        End If
    End Sub


    '図書名等の取得
    Private Function GetBookInfo(ByVal IN_BOOK_NO As String) As Boolean
        ' Looks up the title and call number for a registration number using the form's
        ' Connection. A non-numeric string, or a number with no Ｔ＿図書 row joined to Ｔ＿図書詳細, sets
        ' Book_No to 0, shows an error worded for Mode and returns False. A hit sets Book_No from
        ' txt_TourokuNo, fills the title and call number boxes and clears the number box.
        ' Exceptions return False without a message.
        Dim Conn As SqlConnection
        Dim Command As SqlCommand
        Dim DataReader As SqlDataReader
        Conn = New SqlConnection
        Command = New SqlCommand
        Dim SQLStr As String
        SQLStr = "SELECT Ｔ＿図書詳細.書名, Ｔ＿図書詳細.書名かな, Ｔ＿図書.請求番号 "
        SQLStr = SQLStr & "FROM Ｔ＿図書 "
        SQLStr = SQLStr & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID "
        SQLStr = SQLStr & "WHERE Ｔ＿図書.登録番号 = @BOOK_NO"
        Try
            '接続(DB)
            Conn.ConnectionString = Connection  ' ConnectionStringを設定
            Command.Connection = Conn
            Command.CommandText = SQLStr
            ' Val reads the leading numeric part, so "00123" is sent as 123 and "12AB" as 12. The
            ' IsNumeric test below still rejects "12AB", after the query has already run.
            Command.Parameters.AddWithValue("@BOOK_NO", Val(IN_BOOK_NO))
            Conn.Open() ' DBをオープン
            DataReader = Command.ExecuteReader()
            If Not IsNumeric(IN_BOOK_NO) OrElse DataReader.HasRows = False Then

                Book_No = Nothing
                If Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("入力した登録番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Return False
            Else
                DataReader.Read()
                ' Taken from the text box, not from IN_BOOK_NO. Both callers pass that same text,
                ' and Option Strict Off converts it to Double.
                Book_No = txt_TourokuNo.Text
                ' 書名 is assigned without a DBNull check. A null title raises an exception here,
                ' and the function returns False from Catch.
                txt_Syomei.Text = DataReader("書名")
                If IsDBNull(DataReader("請求番号")) Then
                    txt_Seikyu.Text = ""
                Else
                    txt_Seikyu.Text = CStr(DataReader("請求番号")).ToString
                End If
                ' Clearing the box is what lets a later Validating pass skip a second lookup.
                txt_TourokuNo.Clear()
            End If
            Return True
        Catch ex As Exception
            Return False
        Finally ' 処理の成功に関わらず例外処理後にまず一度行われる処理
            If DataReader IsNot Nothing Then DataReader.Close()
            If Conn IsNot Nothing Then Conn.Close()
        End Try
    End Function


    ''' <summary>
    ''' Resets the form to its starting state. It clears the book fields, sets Book_No to 0 and
    ''' empties the history and loan tables; DataTable_WK keeps its rows until the next Jisseki. It
    ''' also restores the school-year period and hides the count label and the image.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        txt_Seikyu.Text = ""
        txt_Syomei.Text = ""
        txt_TourokuNo.Text = ""
        Book_No = Nothing
        tblRireki.Rows.Clear()
        tblKasidasi_WK1.Rows.Clear()
        tblKasidasi_WK2.Rows.Clear()
        tblKasidasi_WK3.Rows.Clear()
        tblKasidasi_WK4.Rows.Clear()


        Select Case VB.Month(Now)
            Case 1, 2, 3
                txt_Date1.Text = VB.Year(Now) - 1 & "/04/01"
            Case Else
                txt_Date1.Text = VB.Year(Now) & "/04/01"
        End Select
        txt_Date2.Text = Format(Now, "yyyy/MM/dd")
        txt_TourokuNo.Focus()
        '画像のクリア
        PB_BarcodeLogo1.Image = Nothing
        LBL.Visible = False
    End Sub

    '半角チェック
    Private Function IsHalf(ByVal Value As String) As Boolean
        ' True only if every character takes one byte in Shift_JIS. "A1" gives True, while "Ａ1"
        ' gives False because Ａ takes two bytes. Empty text returns False.
        Dim MyUniEncode As Encoding = Encoding.GetEncoding("Shift_Jis")
        Dim I As Long
        If Len(Value) = 0 Then Return False
        For I = 1 To Len(Value)
            If MyUniEncode.GetByteCount(Mid(Value, I, 1)) = 2 Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub frm_22_Rireki_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter moves focus to the next tab-stop control, wrapping at the end, and the key is
        ' consumed. Like KeyDown, this handler only sees keys while KeyPreview is on or the form
        ' itself has focus.
        If (e.KeyChar = ChrW(Keys.Enter)) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, False, True)
            e.Handled = True
        End If
    End Sub

    Private Sub txt_TourokuNo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.LostFocus
        ' Preview is switched back on when the number box loses focus, so Enter again moves
        ' between the other controls.
        Me.KeyPreview = True
    End Sub

    Private Sub txt_TourokuNo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_TourokuNo.GotFocus
        ' Preview is off while the number box has focus. Enter then reaches TextBox4_KeyPress and
        ' starts the lookup, instead of being turned into a focus move by the form's handlers.
        Me.KeyPreview = False
    End Sub

    ''' <summary>
    ''' Leaving the end-date box reruns the history when both dates parse. Otherwise the start date
    ''' is checked first, and the first invalid box gets an error message worded for Mode and takes
    ''' the focus.
    ''' </summary>
    Private Sub txt_Date2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Date2.Validated
        If IsDate(txt_Date1.Text) = True And IsDate(txt_Date2.Text) = True Then
            '履歴
            Call Jisseki()
            ' Same label and image as the Enter path, shown only when a book is set.
            If Book_No <> Nothing Then
                LBL.Visible = True
                If Mode = 0 Then
                    LBL.Text = "このほんをかりた人は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                Else
                    LBL.Text = "この資料を借りた人数は、" & Format(tblRireki.Rows.Count, "#,##0") & "人です。"
                End If
                PB_BarcodeLogo1.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\イエローヘアブチペガサス.bmp"))
            End If

        Else
            If IsDate(txt_Date1.Text) = False Then
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                txt_Date1.Focus()
                Return
            End If
            If IsDate(txt_Date2.Text) = False Then
                If Mode = 0 Then
                    MessageBox.Show("きかんのせっていが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    MessageBox.Show("期間の設定が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If

                txt_Date2.Focus()
                Return
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends to files every path under folder that matches searchPattern, depth first. The
    ''' folder's own matches come before those of each subfolder, and subfolders are visited in the
    ''' order GetDirectories returns them. files must already exist, and an unreadable folder throws
    ''' from GetFiles or GetDirectories.
    ''' </summary>
    Private Sub GetAllFiles(ByVal folder As String, ByVal searchPattern As String, _
     ByRef files As ArrayList)
        '指定されたフォルダにあるファイルをすべて取得する
        Dim fs As String() = System.IO.Directory.GetFiles(folder, searchPattern)
        files.AddRange(fs)
        'サブフォルダを取得する
        Dim ds As String() = System.IO.Directory.GetDirectories(folder)
        'サブフォルダにあるファイルを取得する
        '(再帰的に行う)
        Dim f As String
        For Each f In ds
            ' Recursion passes the same list on, so every level adds to one collection.
            GetAllFiles(f, searchPattern, files)
        Next
    End Sub

    ''' <summary>
    ''' Called from the constructor before InitializeComponent. It resets Cls and TC to 0. When the
    ''' settings file exists, it stores the UseMstDir text in m_Strubg, and the last such element
    ''' wins.
    ''' </summary>
    Private Sub ReadXml()
        Dim XmlFindFile As Boolean = False
        Dim I As Integer
        Dim XML型TextREAD As XmlTextReader
        Cls = 0
        TC = 0
        If File.Exists(School) Then
            I = 1
            XML型TextREAD = New XmlTextReader(School)
            XML型TextREAD.XmlResolver = Nothing
            While XML型TextREAD.Read()
                If XML型TextREAD.LocalName = "UseMstDir" Then
                    m_Strubg = XML型TextREAD.ReadString()
                End If
            End While
            XML型TextREAD.Close()
        End If
    End Sub
End Class

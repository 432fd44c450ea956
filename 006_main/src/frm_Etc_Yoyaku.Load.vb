' Drives a reservation window. Load reads options from the XML file at School, sets the database
' connection string, lays out two DataGrids (Grid_Yoyaku bound to tblYoyaku, DG_Ranking bound to
' tblRank), runs YoyakuSearch, and shows a deadline date computed from the retention days that
' Label reads from T＿基本情報. The public setters let another form push a user code or book into this
' one, and assigning a value starts the matching search rather than only storing it. Connection
' must hold the server string before Label or any search runs, so both Load and the txt_BookID
' setter assign it first. CreateStyle keeps existing columns and replaces old table styles, so it
' may run repeatedly, while CreateStyle1 rebuilds its tables on every call.
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports VBReport7.Document
Imports VBReport7.Report
Imports VBReport7.Viewer
Imports System.Windows.Forms
Imports System.IO

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

#Region " プロパティ"
    ''' <summary>
    ''' Shared, so there is one slot per process rather than per form. Load stores the current form
    ''' here and in frm_Etc_Yoyaku_Instance2, but only when it does not take its early exit.
    ''' </summary>
    Public Shared Property frm_Etc_Yoyaku_Instance() As frm_Etc_Yoyaku
        Get
            Return _frm_Etc_Yoyaku_Instance
        End Get
        Set(ByVal Value As frm_Etc_Yoyaku)
            _frm_Etc_Yoyaku_Instance = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this property is not passive: the text box is filled first and then SearchUserInfo
    ''' runs with the same value.
    ''' </summary>
    Public Property txt_UserCodeText() As String
        Get
            Return Me.txt_Code.Text
        End Get
        Set(ByVal Value As String)
            Me.txt_Code.Text = Value
            SearchUserInfo(Value)
        End Set
    End Property

    Public Property txt_BookCodeText() As String
        Get
            Return Me.lbl_BookCode1.Text
        End Get
        Set(ByVal Value As String)
            ' The setter does not store Value. Only SearchBookInfo receives it, as the first
            ' argument with 0 as the second, the opposite order to the calls in txt_BookID. The
            ' getter reads lbl_BookCode1 instead.
            SearchBookInfo(Value, 0)
        End Set
    End Property

    Public Property txt_BookID() As String
        Get
            Return Me.Id
        End Get
        Set(ByVal Value As String)
            Me.Id = Value
            Me.lbl_BookCode1.Text = Value

            ' Re-reads the same settings as Load (except Flg_Yayakumei) so that this setter does
            ' not depend on Load having run. CInt throws if Mode or Flg_SeitoName holds
            ' non-numeric text, and a missing file leaves the previous values in place.
            If System.IO.File.Exists(School) Then
                Using xmlr As New System.Xml.XmlTextReader(School)
                While xmlr.Read()
                    If xmlr.LocalName = "Mode" Then
                        '動作モード = [1:個別処理／2:一括処理]
                        School_Mode = CInt(xmlr.ReadString)
                    End If
                    If xmlr.LocalName = "UseMstDir" Then
                        Strubg = xmlr.ReadString
                    End If
                    If xmlr.LocalName = "Flg_SeitoName" Then
                        '生徒名表示 = [0:生徒番号のみ／1:生徒氏名表示]
                        Flg_SeitoName = CInt(xmlr.ReadString)
                    End If
                End While
                End Using
            End If

            '-------------------------------------------------
            Me.Cn.ConnectionString = MC.Str.GetServerConnection

            ' Connection is refreshed from the newly set string before any of the searches below
            ' run.
            Connection = Me.Cn.ConnectionString
            '-------------------------------------------------
            Select Case OwnerFormName
                ' For these two owner forms the search runs first, and Id and the label are
                ' written again afterwards. Both therefore end equal to Value even if the search
                ' changes them.
                Case "frm_14_Search"
                    SearchBookInfo(0, Value)
                    Me.Id = Value
                    Me.lbl_BookCode1.Text = Value
                Case "frm_13_Search"
                    SearchBookInfo(0, Value)
                    Me.Id = Value
                    Me.lbl_BookCode1.Text = Value
                ' For any other owner, the label is set first. CreateStyle then makes sure
                ' tblYoyaku has its columns and the grid has its style before the search runs.
                Case Else
                    Me.lbl_BookCode1.Text = Value
                    CreateStyle()
                    SearchBookInfo(0, Value)
            End Select

        End Set
    End Property

    ''' <summary>
    ''' A value of 1 makes Load take its short path when tblYoyaku already has rows or Id is
    ''' non-zero.
    ''' </summary>
    Public Property SetUkeire_Syousai_FLG() As Integer
        Get
            Return Me.Ukeire_Syousai
        End Get
        Set(ByVal Value As Integer)
            Me.Ukeire_Syousai = Value
        End Set
    End Property

    Public Shared Property frm_Etc_Yoyaku_Instance2() As frm_Etc_Yoyaku
        Get
            Return _frm_Etc_Yoyaku_Instance2
        End Get
        Set(ByVal Value As frm_Etc_Yoyaku)
            _frm_Etc_Yoyaku_Instance2 = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Reads settings, opens the connection, builds both grid layouts and fills them, then computes
    ''' the deadline. The order matters because later steps read values that earlier steps set.
    ''' </summary>
    Private Sub Yoyaku_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lets the form receive key events before the focused control does.
        Me.KeyPreview = True

        If System.IO.File.Exists(School) Then
            Using xmlr As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(School)
            While xmlr.Read()
                If xmlr.LocalName = "Mode" Then
                    '動作モード = [1:個別処理／2:一括処理]
                    School_Mode = CInt(xmlr.ReadString)
                End If
                If xmlr.LocalName = "UseMstDir" Then
                    Strubg = xmlr.ReadString
                End If
                If xmlr.LocalName = "Flg_SeitoName" Then
                    '生徒名表示 = [0:生徒番号のみ／1:生徒氏名表示]
                    Flg_SeitoName = CInt(xmlr.ReadString)
                End If
                ' Flg_Yayakumei is stored as the raw string, with no conversion, unlike the two
                ' numeric settings.
                If xmlr.LocalName = "Flg_Yayakumei" Then
                    '書名を省略するか? = [True:する／False:しない]
                    Flg_Yayakumei = xmlr.ReadString
                End If

            End While
            End Using
        End If

        Me.Cn.ConnectionString = MC.Str.GetServerConnection

        Connection = Cn.ConnectionString

        ' 利用者番号 (txt_Code) のチェックデジットの扱い
        Me.CD_FLG = MC.Ctr.GetCD_FLG()
        Me.CD_FLG2 = MC.Ctr.GetCute_CD_FLG()

        ' Short path: when Ukeire_Syousai is 1 and data is already present, only the reservation
        ' layout is rebuilt and shown. Messages, instance registration, the ranking layout, the
        ' search, the user list and the deadline are all skipped. Or evaluates both sides.
        If (Me.tblYoyaku.Rows.Count > 0 Or Id <> 0) And Ukeire_Syousai = 1 Then

            CreateStyle()
            Me.Grid_Yoyaku.Visible = True
            Me.DG_Ranking.Visible = False

            Exit Sub

        End If

        ImagePath = Application.StartupPath & "\Images\"

        ' Runs before CreateStyle, whose column headers are taken from LOCAL_MSG.
        Local_Msg_Set()

        frm_Etc_Yoyaku_Instance = Me
        frm_Etc_Yoyaku_Instance2 = Me

        '予約帳レイアウト作成
        CreateStyle()
        ' Both layouts are built, and both grids bound to their tables, before YoyakuSearch runs.
        CreateStyle1()

        '初期表示
        YoyakuSearch()

        '利用者一覧初期表示
        Panel_User.Left = (Me.Width - LV_User.Width) / 2
        ' Panel_User is centred using LV_User's size, not its own. For a form 800 high and a list
        ' 400 high, Top = (800 − 400) / 2 = 200; Left above uses the same rule with widths.
        Panel_User.Top = (Me.Height - LV_User.Height) / 2

        Create_LV_User()

        Me.Grid_Yoyaku.Visible = True
        Me.DG_Ranking.Visible = False

        Dim dtSysTime As Date = Now   '現在時刻取得

        ' Label must run before the deadline line because it sets YoyakuK from the retention days.
        ' With the default of 7, YoyakuK is 6, so txt_Kigen shows today plus 6 days as yyyy/MM/dd.
        Call Label()
        '貸出返却の時-----------
        Me.txt_Kigen.Text = Format(DateAdd(DateInterval.Day, YoyakuK, dtSysTime), "yyyy/MM/dd")

        Select Case OwnerFormName
            ' Coming from the rental screen: if the book name reads 返却 (in either spelling), each
            ' reservation row whose ID matches the book code gets its 選択 column ticked. Both
            ' fields are then cleared whatever the name was.
            Case "frm_21_Rental"

                If Me.txt_BookName.Text = "返却" Or Me.txt_BookName.Text = "へんきゃく" Then

                    For i As Integer = 0 To Me.tblYoyaku.Rows.Count - 1

                        ' Indexes 2 (ID) and 0 (選択) follow the column order defined in
                        ' CreateStyle, so that order must not change.
                        If Me.tblYoyaku.Rows(i)(2) = Me.lbl_BookCode1.Text Then
                            Me.tblYoyaku.Rows(i)(0) = True
                        End If
                    Next i
                End If

                Me.txt_BookName.Text = ""
                Me.lbl_BookCode1.Text = ""

        End Select

    End Sub

    ''' <summary>
    ''' Builds the tblYoyaku schema and the Grid_Yoyaku layout. It is called from Load, from the
    ''' early exit path and from the txt_BookID setter.
    ''' </summary>
    Private Sub CreateStyle()
        Dim cm As CurrencyManager
        Dim dv As DataView

        Dim TS As New DataGridTableStyle

        TS.PreferredRowHeight = 24
        TS.RowHeadersVisible = True
        TS.AllowSorting = False

        ' Columns are added only when the table has none, so rows already in tblYoyaku survive a
        ' repeat call. A new TS is still built each time.
        If Me.tblYoyaku.Columns.Count = 0 Then

            Me.tblYoyaku.Clear()
            Me.tblYoyaku.Columns.Clear()
            Me.tblYoyaku.Columns.Add(New DataColumn("選択", GetType(Boolean)))
            Me.tblYoyaku.Columns.Add(New DataColumn("予約日", GetType(Date)))
            Me.tblYoyaku.Columns.Add(New DataColumn("ID", GetType(Long)))
            Me.tblYoyaku.Columns.Add(New DataColumn("書名", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("請求番号", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("生徒番号", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("生徒氏名", GetType(String)))
            '1通信制対応 2006/11/22 add S -------------------------------------------------------------
            Me.tblYoyaku.Columns.Add(New DataColumn("学科", GetType(String)))
            '1通信制対応 2006/11/22 add E -------------------------------------------------------------
            Me.tblYoyaku.Columns.Add(New DataColumn("学年", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("クラス", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("出席番号", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("取消", GetType(String)))
            Me.tblYoyaku.Columns.Add(New DataColumn("印刷済フラグ", GetType(Boolean)))
            Me.tblYoyaku.Columns.Add(New DataColumn("ふりがな", GetType(String))) '' 追加 2014/06/20
            Me.tblYoyaku.Columns.Add(New DataColumn("性別", GetType(String))) '' 追加 2014/07/02
        End If

        ' Styles are created for 予約日, 書名, 学年, クラス, 出席番号, 生徒氏名 and 学科, in that order. All are
        ' read-only, and their headers come from LOCAL_MSG(1) to LOCAL_MSG(6), except 学科, which
        ' uses fixed text.
        Dim NaYoyaku_1 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        NaYoyaku_1.HeaderText = LOCAL_MSG(1)
        NaYoyaku_1.MappingName = "予約日"
        NaYoyaku_1.Width = 120
        NaYoyaku_1.NullText = ""
        ' The date column is formatted as yyyy/MM/dd, the same format used for txt_Kigen in Load.
        NaYoyaku_1.Format = "yyyy/MM/dd"
        NaYoyaku_1.Alignment = HorizontalAlignment.Center
        NaYoyaku_1.TextAlign = HorizontalAlignment.Right
        NaYoyaku_1.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        NaYoyaku_1.TextBox.ImeMode = ImeMode.Hiragana
        NaYoyaku_1.TextBox.Font = Grid_Yoyaku.Font
        NaYoyaku_1.ReadOnly = True
        TS.GridColumnStyles.Add(NaYoyaku_1)

        Dim NaYoyaku_2 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        NaYoyaku_2.HeaderText = LOCAL_MSG(2)
        NaYoyaku_2.MappingName = "書名"
        NaYoyaku_2.Width = 300
        NaYoyaku_2.NullText = ""
        NaYoyaku_2.Alignment = HorizontalAlignment.Center
        NaYoyaku_2.TextAlign = HorizontalAlignment.Left
        NaYoyaku_2.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        NaYoyaku_2.TextBox.ImeMode = ImeMode.Hiragana
        NaYoyaku_2.TextBox.Font = Grid_Yoyaku.Font
        NaYoyaku_2.ReadOnly = True
        TS.GridColumnStyles.Add(NaYoyaku_2)

        Dim Gakunen As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        Gakunen.HeaderText = LOCAL_MSG(3)
        Gakunen.MappingName = "学年"
        Gakunen.Width = 50
        Gakunen.NullText = ""
        Gakunen.Alignment = HorizontalAlignment.Center
        Gakunen.TextAlign = HorizontalAlignment.Right
        Gakunen.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        Gakunen.TextBox.ImeMode = ImeMode.Hiragana
        Gakunen.TextBox.Font = Grid_Yoyaku.Font
        Gakunen.ReadOnly = True
        TS.GridColumnStyles.Add(Gakunen)

        Dim Class_ As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        Class_.HeaderText = LOCAL_MSG(4)
        Class_.MappingName = "クラス"
        Class_.Width = 50
        Class_.NullText = ""
        Class_.Alignment = HorizontalAlignment.Center
        Class_.TextAlign = HorizontalAlignment.Right
        Class_.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        Class_.TextBox.ImeMode = ImeMode.Hiragana
        Class_.TextBox.Font = Grid_Yoyaku.Font
        Class_.ReadOnly = True
        TS.GridColumnStyles.Add(Class_)

        '1通信制対応 2006/11/22 add S -------------------------------------------------------------
        Dim Sekiban_R As DataGridTextAlignColumn
        Sekiban_R = New DataGridTextAlignColumn
        Sekiban_R.HeaderText = LOCAL_MSG(5)
        Sekiban_R.MappingName = "出席番号"
        Sekiban_R.Width = 50
        Sekiban_R.NullText = ""
        Sekiban_R.Alignment = HorizontalAlignment.Center
        Sekiban_R.TextAlign = HorizontalAlignment.Right
        Sekiban_R.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        Sekiban_R.TextBox.ImeMode = ImeMode.Hiragana
        Sekiban_R.TextBox.Font = Grid_Yoyaku.Font
        Sekiban_R.ReadOnly = True
        TS.GridColumnStyles.Add(Sekiban_R)

        Dim SeitoName1 As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        SeitoName1.HeaderText = LOCAL_MSG(6)
        SeitoName1.MappingName = "生徒氏名"
        SeitoName1.Width = 150
        SeitoName1.NullText = ""
        SeitoName1.Alignment = HorizontalAlignment.Center
        SeitoName1.TextAlign = HorizontalAlignment.Left
        SeitoName1.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        SeitoName1.TextBox.ImeMode = ImeMode.Hiragana
        SeitoName1.TextBox.Font = Grid_Yoyaku.Font
        SeitoName1.ReadOnly = True
        TS.GridColumnStyles.Add(SeitoName1)

        Dim Gakka_ As DataGridTextAlignColumn
        Gakka_ = New DataGridTextAlignColumn
        Gakka_.HeaderText = "学科"
        Gakka_.MappingName = "学科"
        Gakka_.Width = 140
        Gakka_.NullText = ""
        Gakka_.Alignment = HorizontalAlignment.Center
        Gakka_.TextAlign = HorizontalAlignment.Left
        Gakka_.TextBox.BackColor = Grid_Yoyaku.SelectionBackColor
        Gakka_.TextBox.ImeMode = ImeMode.Hiragana
        Gakka_.TextBox.Font = Grid_Yoyaku.Font
        Gakka_.ReadOnly = True
        TS.GridColumnStyles.Add(Gakka_)
        '1通信制対応 2006/11/22 add E -------------------------------------------------------------
        '1通信制対応 2006/11/22 add S -------------------------------------------------------------
        TS.AlternatingBackColor = Color.Lavender
        TS.GridLineColor = Color.SlateGray
        ' CreateStyle は何度も呼ばれる。Mono は MappingName の空の表スタイルを 2 つ持てないので、前の分を外してから加える
        Grid_Yoyaku.TableStyles.Clear()
        ' Because the collection was cleared just before, TableStyles(0) below always refers to
        ' this TS.
        Grid_Yoyaku.TableStyles.Add(TS)
        '1通信制対応 2006/11/22 add E -------------------------------------------------------------
        Me.Grid_Yoyaku.DataSource = Me.tblYoyaku

        Me.Grid_Yoyaku.CaptionVisible = True
        Me.Grid_Yoyaku.ParentRowsVisible = False              ''親テーブル行の表示　いいえ
        Me.Grid_Yoyaku.GridLineColor = Color.SlateGray

        ' TableStyles(0) is the style just added.
        Me.Grid_Yoyaku.TableStyles(0).RowHeaderWidth = 50

        ' ソートの禁止
        Grid_Yoyaku.TableStyles(0).AllowSorting = False

        Me.Grid_Yoyaku.PreferredRowHeight = 15

        Me.Grid_Yoyaku.CaptionVisible = True
        ' Get the currency manager and the DataView object.
        cm = Me.BindingContext(Grid_Yoyaku.DataSource)
        ' Binding a DataTable makes the currency manager's list its DataView, so the cast
        ' succeeds. Turning off AllowNew and AllowDelete stops users adding or deleting rows
        ' through the grid.
        dv = CType(cm.List, DataView)
        ' Set AllowNew to false.
        dv.AllowNew = False   '' 追加許可 Button
        dv.AllowDelete = False   '' 削除許可 Button

    End Sub
    ''' <summary>
    ''' Unlike CreateStyle, this clears and redefines tblRank and tblRank_Print on every call, which
    ''' drops their rows. It also adds TS without clearing DG_Ranking.TableStyles first, so
    ''' TableStyles(0) is only this TS on the first call. tblRank_Print gets the same five columns
    ''' but is not bound here.
    ''' </summary>
    Private Sub CreateStyle1()
        Dim cm As CurrencyManager
        Dim dv As DataView

        Dim TS As New DataGridTableStyle

        TS.PreferredRowHeight = 24
        TS.RowHeadersVisible = True
        TS.AllowSorting = False

        Me.tblRank.Clear()
        Me.tblRank.Columns.Clear()
        ' Column order is rank, count, ID, title, call number. The grid styles below map these by
        ' name, not by position.
        Me.tblRank.Columns.Add(New DataColumn("順位_A", GetType(Long)))
        Me.tblRank.Columns.Add(New DataColumn("冊数_A", GetType(Long)))
        Me.tblRank.Columns.Add(New DataColumn("ID", GetType(Long)))
        Me.tblRank.Columns.Add(New DataColumn("書名", GetType(String)))
        Me.tblRank.Columns.Add(New DataColumn("請求番号", GetType(String)))
        '' 追加 2014/06/20
        Me.tblRank_Print.Clear()
        Me.tblRank_Print.Columns.Clear()
        Me.tblRank_Print.Columns.Add(New DataColumn("順位_A", GetType(Long)))
        Me.tblRank_Print.Columns.Add(New DataColumn("冊数_A", GetType(Long)))
        Me.tblRank_Print.Columns.Add(New DataColumn("ID", GetType(Long)))
        Me.tblRank_Print.Columns.Add(New DataColumn("書名", GetType(String)))
        Me.tblRank_Print.Columns.Add(New DataColumn("請求番号", GetType(String)))
        '' 追加 2014/06/20
        Dim Junni As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        ' Headers here are fixed text, not LOCAL_MSG entries, so they do not follow the message
        ' settings.
        Junni.HeaderText = "順位"
        Junni.MappingName = "順位_A"
        Junni.Width = 50
        Junni.NullText = ""
        Junni.Alignment = HorizontalAlignment.Center
        Junni.TextAlign = HorizontalAlignment.Center
        ' The editor back colour comes from Grid_Yoyaku, while the font comes from DG_Ranking.
        Junni.TextBox.BackColor = Me.Grid_Yoyaku.SelectionBackColor
        Junni.TextBox.ImeMode = ImeMode.Hiragana
        Junni.TextBox.Font = Me.DG_Ranking.Font
        Junni.ReadOnly = True
        TS.GridColumnStyles.Add(Junni)

        Dim Suu As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        Suu.HeaderText = "冊数"
        Suu.MappingName = "冊数_A"
        Suu.Width = 50
        Suu.NullText = ""
        Suu.Alignment = HorizontalAlignment.Center
        Suu.TextAlign = HorizontalAlignment.Center
        Suu.TextBox.BackColor = Me.Grid_Yoyaku.SelectionBackColor
        Suu.TextBox.ImeMode = ImeMode.Hiragana
        Suu.TextBox.Font = Me.DG_Ranking.Font
        Suu.ReadOnly = True
        TS.GridColumnStyles.Add(Suu)

        Dim ShoshiNo As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        ShoshiNo.HeaderText = "書誌番号"
        ShoshiNo.MappingName = "ID"
        ShoshiNo.Width = 80
        ShoshiNo.NullText = ""
        ShoshiNo.Alignment = HorizontalAlignment.Center
        ShoshiNo.TextAlign = HorizontalAlignment.Center
        ShoshiNo.TextBox.BackColor = Me.Grid_Yoyaku.SelectionBackColor
        ShoshiNo.TextBox.ImeMode = ImeMode.Hiragana
        ShoshiNo.TextBox.Font = Me.DG_Ranking.Font
        ShoshiNo.ReadOnly = True
        TS.GridColumnStyles.Add(ShoshiNo)

        Dim Syo As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        Syo.HeaderText = "書名"
        Syo.MappingName = "書名"
        Syo.Width = 200
        Syo.NullText = ""
        Syo.Alignment = HorizontalAlignment.Center
        Syo.TextAlign = HorizontalAlignment.Center
        Syo.TextBox.BackColor = Me.Grid_Yoyaku.SelectionBackColor
        Syo.TextBox.ImeMode = ImeMode.Hiragana
        Syo.TextBox.Font = Me.DG_Ranking.Font
        Syo.ReadOnly = True
        TS.GridColumnStyles.Add(Syo)

        Dim Seikyu As DataGridTextAlignColumn = New DataGridTextAlignColumn()
        Seikyu.HeaderText = "請求番号"
        Seikyu.MappingName = "請求番号"
        Seikyu.Width = 100
        Seikyu.NullText = ""
        Seikyu.Alignment = HorizontalAlignment.Center
        Seikyu.TextAlign = HorizontalAlignment.Center
        Seikyu.TextBox.BackColor = Me.Grid_Yoyaku.SelectionBackColor
        Seikyu.TextBox.ImeMode = ImeMode.Hiragana
        Seikyu.TextBox.Font = Me.DG_Ranking.Font
        Seikyu.ReadOnly = True
        TS.GridColumnStyles.Add(Seikyu)

        ' A different alternating colour from the reservation grid helps tell the two grids apart
        ' when they swap visibility.
        TS.AlternatingBackColor = Color.SandyBrown
        TS.GridLineColor = Color.SlateGray
        DG_Ranking.TableStyles.Add(TS)


        Me.DG_Ranking.DataSource = Me.tblRank

        Me.DG_Ranking.CaptionVisible = True
        Me.DG_Ranking.ParentRowsVisible = False              ''親テーブル行の表示　いいえ
        Me.DG_Ranking.GridLineColor = Color.SlateGray

        Me.DG_Ranking.TableStyles(0).RowHeaderWidth = 50

        ' ソートの禁止
        Me.DG_Ranking.TableStyles(0).AllowSorting = False

        Me.DG_Ranking.PreferredRowHeight = 15

        Me.DG_Ranking.CaptionVisible = True
        ' Get the currency manager and the DataView object.
        cm = Me.BindingContext(DG_Ranking.DataSource)
        ' Same cast as in CreateStyle; the ranking grid likewise cannot add or delete rows.
        dv = CType(cm.List, DataView)
        ' Set AllowNew to false.
        dv.AllowNew = False   '' 追加許可 Button
        dv.AllowDelete = False   '' 削除許可 Button

    End Sub

#Region " Label "
    ''' <summary>
    ''' Reads 学校名 and 予約保管期限 from T＿基本情報 through Connection, so Connection must already be set. With
    ''' several rows the last row wins; with none, Gakkou and YoyakuK keep their previous values.
    ''' Finally closes the reader and the connection even if reading throws.
    ''' </summary>
    Private Sub Label()
        Dim strSQL As String
        strSQL = "SELECT 学校名, "
        ' ISNULL supplies 7 when the retention column is NULL, so YoyakuK still receives a number.
        strSQL = strSQL & "ISNULL(Ｔ＿基本情報.予約保管期限,7)AS 予約保管期限 "
        strSQL = strSQL & "FROM T＿基本情報 "
        oConn.ConnectionString = Connection
        oCommand.Connection = oConn
        oCommand.CommandText = strSQL
        oConn.Open()
        Try
        oDataReader = oCommand.ExecuteReader
        While oDataReader.Read
            Gakkou.Text = oDataReader.Item("学校名").ToString 'ラベルに学校名をセット
            ' Values above 99 become 99; any other value is reduced by one. For example, 7 becomes
            ' 6 and 150 becomes 99.
            If oDataReader.Item("予約保管期限") > 99 Then
                YoyakuK = 99
            Else
                YoyakuK = CInt(oDataReader.Item("予約保管期限")) - 1
            End If
        End While
        Finally
        If Not oDataReader Is Nothing Then oDataReader.Close()
        If Not oConn Is Nothing Then oConn.Close()
        End Try
    End Sub
#End Region

End Class

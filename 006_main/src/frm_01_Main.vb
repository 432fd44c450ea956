' Builds the library system's main menu form. The constructor and the Load handler both read
' SpJrConfig.xml beside the executable, and its Mode and flag elements choose the enabled buttons,
' labels and images. The constructor then passes the UseMstDir text to clsCommon.GetBaseinfo
' together with m_gBaseInfo. Load reads the school name and the student loan period from Ｔ＿基本情報
' and the notice text from Ｔ＿メッセージ, then fills the date, image and caption labels. Each menu
' button opens another form as an MDI child of this form's parent, and the rental and history
' forms receive m_gBaseInfo. A shared Instance property keeps one live copy of the form, and the
' code box accepts two fixed codes that open the rental form in lending or returning mode.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath

Imports MC
Imports VbReport7.Viewer
Imports VbReport7.Xls
Imports VbReport7.Document

''' <summary>
''' メイン画面表示用Form
''' </summary>
Public Class frm_01_Main

    ''' <summary>
    ''' Holds every configuration setting as a field, but within this class only UseMstDir is read
    ''' or written, through the UseMstDir property; the flags the form acts on live in the separate
    ''' integer fields below.
    ''' </summary>
    Public Structure Type_SpJrConfig
        Public Mode As Long
        Public Flg_RentReturn As Long
        Public Rireki As Long
        Public Flg_Print As Long
        Public Flg_Yoyaku As Long
        Public Flg_Jisseki As Long
        Public Flg_BookName As Long
        Public Flg_YmdRep As Long
        Public Flg_Cancel As Long
        Public Flg_StudentID As Long

        Public PenColor As Long
        Public Img_OK_On As Long
        Public ConfigPass As String
        Public UseMstDir As String
    End Structure

    ''' <summary>
    ''' A value of 0 selects the children's screen, with hiragana labels, a monthly monster image
    ''' and search through Form1; any other value selects the standard screen.
    ''' </summary>
    Private School_Mode As Integer
    ''' <summary>
    ''' Holds the UseMstDir text from the config file and is passed to GetBaseinfo in
    ''' CreateBaseInfo; it stays Nothing when the file or the element is missing.
    ''' </summary>
    Public Strubg As String
    ''' <summary>
    ''' A value of 0 in Jisseki, Jisseki2 or RentReturn disables MenuButton3, MenuButton4 or
    ''' MenuButton1 in Load, and because integers default to 0, a missing element also disables its
    ''' button.
    ''' </summary>
    Private Jisseki As Integer
    Private Jisseki2 As Integer
    Private RentReturn As Integer
    ''' <summary>
    ''' Full path of the configuration XML, fixed to the folder the executable starts from, so the
    ''' file must sit beside the program.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    Private RentReturn_indication As Integer
    Public OwnerFormName As String
    Private ImagePath As String
    Private ImagePath2 As String
    Private ImagePath3 As String
    ''' <summary>
    ''' Set in Form1_Load and used by GetLibraryMessage, so that function needs Load to have run
    ''' first.
    ''' </summary>
    Private Connection As String
    Private Connection_Kanendo As String
    Private VerticalScrollBarWidth As Integer
    Private STR_DATES_RENTAL, STR_DATES_RETURN As String
    ''' <summary>
    ''' Student loan period in days from Ｔ＿基本情報; it stays 0 when the column is null.
    ''' </summary>
    Private Maxkasidasikikan_Seito As Integer = 0
    Private T_LibraryMessage As String = ""
    ''' <summary>
    ''' Passed to DrawForm on every paint, so the green-to-white background gradient runs from left
    ''' to right.
    ''' </summary>
    Private mode As Drawing2D.LinearGradientMode = Drawing2D.LinearGradientMode.Horizontal
    Private SpJrConfig As Type_SpJrConfig

    ''' <summary>
    ''' The configuration is read before CreateBaseInfo because CreateBaseInfo passes Strubg on, and
    ''' Strubg only gets a value from the UseMstDir element; a missing file leaves every flag at 0
    ''' and Strubg as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        If IO.File.Exists(School) = True Then
            Dim HIKI As Integer = 1
            Dim xtr As XmlTextReader = New XmlTextReader(School)
            Try
            ' Nodes are matched by local name only, so a matching element anywhere in the file is
            ' taken, and a repeated element overwrites the earlier value.
            Do While xtr.Read()
                Select Case xtr.LocalName
                    Case "Mode"
                        ' The element text is converted to Integer, so text that is empty or not
                        ' numeric makes the conversion throw here; the Finally below closes the reader.
                        School_Mode = xtr.ReadString
                End Select
                If xtr.LocalName = "UseMstDir" Then
                    Strubg = xtr.ReadString
                End If
                If xtr.LocalName = "RentReturn" Then
                    RentReturn = xtr.ReadString
                End If
                If xtr.LocalName = "Flg_Jisseki" Then
                    Jisseki = xtr.ReadString
                End If
                If xtr.LocalName = "Flg_Jisseki2" Then
                    Jisseki2 = xtr.ReadString
                End If
                ' Only the exact text "0" disables MenuButton5, because this flag is compared as a
                ' string rather than converted to a number.
                If xtr.LocalName = "Flg_Wor" Then
                    If xtr.ReadString = "0" Then
                        MenuButton5.Enabled = False
                    End If
                End If
            Loop
            Finally
                xtr.Close()
            End Try
        End If
        CreateBaseInfo()
    End Sub

    '2015/04/23 デフォルトインスタンスを公開
    Private Shared _Instance As frm_01_Main
    Private m_gBaseInfo As BaseInfo
    Private m_gBaseInfo3 As BaseInfo

    ''' <summary>
    ''' Returns the stored form, and builds a new one when none exists or the stored one has been
    ''' disposed, for example after the user closed it; the new form's constructor stores itself
    ''' through CreateBaseInfo before this getter returns it.
    ''' </summary>
    Public Shared Property Instance() As frm_01_Main
        Get
            If _Instance Is Nothing OrElse _Instance.IsDisposed Then
                _Instance = New frm_01_Main()
            End If
            Return frm_01_Main._Instance
        End Get
        Set(ByVal value As frm_01_Main)
            _Instance = value
        End Set
    End Property

    ''' <summary>
    ''' コンフィグファイルの場所を公開
    ''' </summary>
    Public Property UseMstDir() As String
        Get
            ' This value is separate from Strubg, which is the field the XML reading fills.
            Return SpJrConfig.UseMstDir
        End Get
        Set(ByVal value As String)
            SpJrConfig.UseMstDir = value
        End Set
    End Property

    ''' <summary>
    ''' Registers this form as the shared Instance and calls clsCommon.GetBaseinfo with m_gBaseInfo
    ''' and the UseMstDir text; MenuButton1, MenuButton4 and the code box later pass this same
    ''' m_gBaseInfo to the forms they open.
    ''' </summary>
    Public Sub CreateBaseInfo()
        Instance = Me
        Dim str As New clsCommon
        Call str.GetBaseinfo(m_gBaseInfo, Strubg)
    End Sub


    ''' <summary>
    ''' Reads the configuration once more, this time also taking Img_OK_On, then sets the buttons,
    ''' loads the school data and fills the labels; a database failure ends the application before
    ''' any image or caption is set.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cnt As New SqlConnection
        Dim cnd As New SqlCommand
        Dim cnnDate As New SqlConnection

        Me.WindowState = FormWindowState.Normal

        'フォームのインスタンス化
        Instance = Me

        Connection = MC.Str.GetServerConnection()

        If IO.File.Exists(School) = True Then
            Dim xtr As XmlTextReader = New XmlTextReader(School)
            Try
            Do While xtr.Read()
                Select Case xtr.LocalName
                    Case "Mode"
                        School_Mode = xtr.ReadString
                End Select
                If xtr.LocalName = "UseMstDir" Then
                    Strubg = xtr.ReadString
                End If
                If xtr.LocalName = "RentReturn" Then
                    RentReturn = xtr.ReadString
                End If
                If xtr.LocalName = "Flg_Jisseki" Then
                    Jisseki = xtr.ReadString
                End If
                If xtr.LocalName = "Flg_Jisseki2" Then
                    Jisseki2 = xtr.ReadString
                End If
                If xtr.LocalName = "Flg_Wor" Then
                    If xtr.ReadString = "0" Then
                        MenuButton5.Enabled = False
                    End If
                End If
                If xtr.LocalName = "Img_OK_On" Then
                    RentReturn_indication = xtr.ReadString
                End If
            Loop
            Finally
                xtr.Close()
            End Try
        End If

        ' A flag of 0 disables its button. For example, RentReturn 0 disables MenuButton1 (borrow
        ' and return), while any other value leaves the button enabled.
        If RentReturn = 0 Then
            MenuButton1.Enabled = False
        End If
        If Jisseki = 0 Then
            MenuButton3.Enabled = False
        End If
        If Jisseki2 = 0 Then
            MenuButton4.Enabled = False
        End If

        ' Only the first row of Ｔ＿基本情報 is used, and an empty table leaves the school label and the
        ' loan period untouched.
        Dim stringSQL As String = "SELECT * FROM Ｔ＿基本情報"
        Try
            cnnDate.ConnectionString = MC.Str.GetServerConnection()
            cnd = cnnDate.CreateCommand
            cnd.CommandText = stringSQL
            cnnDate.Open()
            Dim dtr As SqlDataReader = cnd.ExecuteReader
            If dtr.HasRows Then
                dtr.Read()
                ' An empty school name keeps the label's existing text.
                If Len(dtr("学校名")) > 0 Then
                    lbl_00.Text = dtr("学校名")
                End If

                If dtr("個人貸出期間(生徒）") Is System.DBNull.Value Then
                    Maxkasidasikikan_Seito = 0
                Else
                    Maxkasidasikikan_Seito = CInt(dtr("個人貸出期間(生徒）"))
                End If

                ' Shows a loan due date. With a 14-day period on 20 March the date becomes 3
                ' April, so lbl_02 gets 4 and lbl_04 gets 3 + 1 = 4; Local_Msg_Set later
                ' overwrites both with today's month and day.
                lbl_02.Text = DateAdd(DateInterval.Day, Maxkasidasikikan_Seito, Now()).Month
                lbl_04.Text = DateAdd(DateInterval.Day, Maxkasidasikikan_Seito, Now()).Day + 1
            End If
            dtr.Close()
            cnnDate.Close()

        Catch ex As Exception
            ' Any failure in this block, such as an unreachable server, a missing column or a
            ' non-numeric loan period, asks the user to set up the environment and exits the
            ' application. Exit Sub skips the rest of Load, while the Finally block still runs.
            MsgBox("環境設定を行ってください。")
            cnnDate.Close()
            If cnnDate.State <> ConnectionState.Closed Then
                cnnDate.Close()
            End If
            Application.Exit()
            Exit Sub
        Finally
            If cnnDate.State <> ConnectionState.Closed Then
                cnnDate.Close()
            End If
        End Try

        cnnDate.Close()
        lbl_23.Text = ""
        ''■アラート出力機能
        ''出力処理
        lbl_23.Text = GetLibraryMessage()
        ''
        Call Local_Msg_Set()

        ' SPJrのバージョンを指定
        txt_SPJr_Version.Text = Application.ProductVersion
    End Sub
#Region "■アラート出力機能"
    ''
    Public Function GetLibraryMessage() As String
        ' Left unset until the reader opens, so the Finally block can tell whether there is a
        ' reader to close, for example when Open fails.
        Dim dtr As SqlDataReader

        Dim ConnectionMsg As SqlConnection = New SqlConnection()
        Dim cndMsg As SqlCommand = New SqlCommand
        Dim strMsg As String = ""

        ' Reads every notice with ID 2, ordered by student number, and joins the rows with nothing
        ' between them, so rows "A" and "B" give "AB".
        Dim stringSQLMsg As String = "SELECT メッセージ "
        stringSQLMsg += "FROM Ｔ＿メッセージ "
        stringSQLMsg += "WHERE ID=2 "
        stringSQLMsg += "ORDER BY 生徒番号 ASC "
        Try
            ConnectionMsg.ConnectionString = Connection
            cndMsg.Connection = ConnectionMsg
            cndMsg.CommandText = stringSQLMsg
            ConnectionMsg.Open()
            dtr = cndMsg.ExecuteReader
            ' When there are no rows the function returns an empty string, and the Finally block
            ' still closes the reader and the connection.
            If dtr.HasRows = False Then Return ""
            While dtr.Read
                If strMsg.Trim.Length <> 0 Then strMsg += ""
                ' A null message cannot be cast to String, so the cast throws and the Catch
                ' returns an empty string for the whole notice, which drops any rows already
                ' joined.
                strMsg += CType(dtr("メッセージ"), String).ToString
            End While
            Return strMsg
        Catch ex As Exception
            ' A database error also yields an empty string, so the caller shows a blank notice
            ' instead of failing.
            Return ""

        Finally
            If dtr IsNot Nothing Then dtr.Close()
            If ConnectionMsg IsNot Nothing Then ConnectionMsg.Close()
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Fills the date labels, picture boxes and button captions for the current mode. It overwrites
    ''' the lbl_02 and lbl_04 values set in Load, and an image file that cannot be opened raises an
    ''' exception that leaves both this method and Load.
    ''' </summary>
    Private Sub Local_Msg_Set()
        lbl_02.Text = Now().Month
        lbl_04.Text = Now().Day
        ' Takes the first character of the weekday name in the current culture, such as 月 from 月曜日
        ' on a Japanese system.
        lbl_07.Text = Mid(Microsoft.VisualBasic.WeekdayName(Microsoft.VisualBasic.Weekday(Now())), 1, 1)

        ImagePath = Application.StartupPath & "\Images\"

        If School_Mode = 0 Then

            ' lbl_02 holds the month as text, and each case compares it as a number. In May, "5"
            ' matches Case 5 and loads the 05 bitmap and caption; every month from 1 to 12 has a
            ' case.
            Select Case lbl_02.Text
                Case 4
                    ImagePath2 = ImagePath & "04アカトサカヒヨコ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　アカトサカヒヨコ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　あたまのあかい「とさか」。"
                Case 5
                    ImagePath2 = ImagePath & "05アカレンガー.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　アカレンガー" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　おおきいけど、やさしい。"
                Case 6
                    ImagePath2 = ImagePath & "06アルキメンタイ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　アルキメンタイ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　「めんたいこ」みたいだけど、たべれない。"
                Case 7
                    ImagePath2 = ImagePath & "07イエロースターソーセージ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　イエロースターソーセージ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　しっぽのほしがめじるし。"
                Case 8
                    ImagePath2 = ImagePath & "08イエローポイントアカクジラ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　イエローポイントアカクジラ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　おなかのもようがめじるし。"
                Case 9
                    ImagePath2 = ImagePath & "09インペリアルドデカクワガタ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　インペリアルドデカクワガタ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　かぶとむしより、つよい。"
                Case 10
                    ImagePath2 = ImagePath & "10ウサカメノハシ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　ウサカメノハシ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　みみがうさぎみたい。"
                Case 11
                    ImagePath2 = ImagePath & "11オオミミダンゴムシ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　オオミミダンゴムシ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　おおきなみみ。"
                Case 12
                    ImagePath2 = ImagePath & "12ジベタドラゴン.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　ジベタドラゴン" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　カバみたいだけどそらをとべる。"
                Case 1
                    ImagePath2 = ImagePath & "01トロピカルデコキン.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　トロピカルデコキン" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　水がだいすき。"
                Case 2
                    ImagePath2 = ImagePath & "02バーニンググリーンオタマ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　バーニンググリーンオタマ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　ずつきがとくい。"
                Case 3
                    ImagePath2 = ImagePath & "03マグネットタヌキ.bmp"
                    lbl_24.Text = "　　" & "（こんげつのモンスター）" & vbCrLf & vbCrLf & "「なまえ」" & vbCrLf & "　マグネットタヌキ" & _
                                  vbCrLf & vbCrLf & "「とくちょう」" & vbCrLf & "　あかくとがったみみ。"
            End Select

            ' The welcome image opens first. If the monthly image then fails to open, the first
            ' stream is closed before the exception is rethrown, so neither file stays open.
            Dim fs As FileStream = New FileStream(ImagePath & "wellcome2.bmp", System.IO.FileMode.Open)
            Dim fs2 As FileStream
            Try
                fs2 = New FileStream(ImagePath2, System.IO.FileMode.Open)
            Catch
                fs.Close()
                Throw
            End Try

            Pic1.Image = System.Drawing.Bitmap.FromStream(fs)
            Pic2.Image = System.Drawing.Bitmap.FromStream(fs2)

            fs.Close()
            fs2.Close()

            lbl_01.Text = "きょうは"
            lbl_03.Text = "がつ"
            lbl_05.Text = "にち"
            lbl_15.Text = "ようび"
            lbl_22.Text = "としょかんからのおしらせ"

            MenuButton1.Text = "本をかりる・本をかえす"
            MenuButton2.Text = "本をさがす"
            MenuButton3.Text = "よんだ本をしらべる"
            MenuButton4.Text = "本のかしだしをしらべる"
            MenuButton5.Text = "せかいりょこう"
            MenuButton6.Text = "おわり"
        Else

            ' The standard screen uses two fixed images instead of the monthly one, hides the
            ' monster caption, and keeps the same close-then-rethrow order.
            Dim fs As FileStream = New FileStream(ImagePath & "wellcome.bmp", System.IO.FileMode.Open)
            Dim fs2 As FileStream
            Try
                fs2 = New FileStream(ImagePath & "Medaka.bmp", System.IO.FileMode.Open)
            Catch
                fs.Close()
                Throw
            End Try

            Pic1.Image = System.Drawing.Bitmap.FromStream(fs)
            Pic2.Image = System.Drawing.Bitmap.FromStream(fs2)

            fs.Close()
            fs2.Close()

            lbl_01.Text = "今日は"
            lbl_03.Text = "月"
            lbl_05.Text = "日"
            lbl_22.Text = "図書館からのお知らせ"
            lbl_15.Text = "曜日"
            ' The string "false" is converted to the Boolean False.
            lbl_24.Visible = "false"

            MenuButton1.Text = "借りる・返す"
            MenuButton2.Text = "探す"
            MenuButton3.Text = "個人実績照会"
            MenuButton4.Text = "本の実績照会"
            MenuButton5.Text = "個人利用実績（世界冒険旅行）"
            MenuButton6.Text = "終了"
        End If
    End Sub

    Private Sub MenuButton6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Both search forms become MDI children of the form that contains this one, so they open
    ''' inside the same parent window.
    ''' </summary>
    Private Sub MenuButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButton2.Click
        If School_Mode = 0 Then
            Dim frm9 As New Form1
            frm9.MdiParent = ParentForm
            frm9.Show()
        Else
            'frm_14_Search
            Dim frmS As New frm_14_Search
            frmS.MdiParent = ParentForm
            frmS.Show()
        End If
    End Sub

    Private Sub MenuButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButton3.Click

        Dim frm12 As New frm_25_Kojinn
        frm12.MdiParent = ParentForm
        frm12.WindowState = FormWindowState.Normal
        frm12.Show()
        Cursor = Cursors.Arrow

    End Sub

    Private Sub MenuButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButton4.Click

        ' The history form receives the m_gBaseInfo built by CreateBaseInfo, as does the rental
        ' form that MenuButton1 opens.
        Dim frm11 As New frm_22_Rireki(m_gBaseInfo)
        frm11.MdiParent = ParentForm
        frm11.WindowState = FormWindowState.Normal
        frm11.Show()
        Cursor = Cursors.Arrow

    End Sub

    Private Sub MenuButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButton1.Click

        Dim frm2 As New frm_21_Rental(m_gBaseInfo)
        frm2.MdiParent = ParentForm
        frm2.Show()
        Cursor = Cursors.Arrow

    End Sub

    Private Sub MenuButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButton5.Click

        Dim frm3 As New frm_05_Map
        frm3.MdiParent = ParentForm
        frm3.WindowState = FormWindowState.Normal
        frm3.Show()
        Cursor = Cursors.Arrow

    End Sub

    Private Sub MenuButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuButton6.Click
        Application.Exit()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Restores the normal window state each time the form is activated, so the menu does not stay
    ''' minimized or maximized.
    ''' </summary>
    Private Sub frm_01_Main_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' フォームが描画された時(バックカラー)
    ''' </summary>
    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' The gradient is painted first so the title text drawn by 作成 sits on top of it.
        DrawForm(e.Graphics, mode)
        Call 作成(e)
    End Sub

    Private Sub DrawForm(ByVal g As Graphics, ByVal mode As System.Drawing.Drawing2D.LinearGradientMode)
        ' LinearGradientBrush throws when the client area has zero width or height, as when the
        ' form is minimized, and the empty Catch then skips the background for that paint.
        Try
            Dim gb As New System.Drawing.Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, _
                Color.SpringGreen, _
                Color.White, _
                mode)
            g.FillRectangle(gb, Me.ClientRectangle)
            gb.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub 作成(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim gi_base As System.Drawing.SolidBrush = New SolidBrush(Color.LightGray)
        Dim stb As New System.Drawing.SolidBrush(Color.Blue)

        Dim strMsg As String = "図書館へようこそ"
        ' The last argument, 128, selects the Shift-JIS character set for this Japanese font.
        Dim fntMsg As New System.Drawing.Font("HG創英角ｺﾞｼｯｸUB", 55, FontStyle.Regular, GraphicsUnit.Point, 128)
        ' The gray copy is drawn 6 units right and down before the blue copy, which gives the blue
        ' title a drop shadow.
        e.Graphics.DrawString(strMsg, fntMsg, gi_base, 181, 16)
        e.Graphics.DrawString(strMsg, fntMsg, stb, 175, 10)
        gi_base.Dispose()
        stb.Dispose()
        fntMsg.Dispose()
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code box. A bare 000000001 or 000000002 first gets an F prefix.
    ''' F000000001 then opens the rental form in "kasidasi" mode and F000000002 in "henkyaku" mode,
    ''' each clearing the box for the next entry. Any other text is cleared, so "123" becomes empty
    ''' and falls to Case Else.
    ''' </summary>
    Private Sub txt_no_Validated1(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_no.Validated
        If txt_no.Text = "" Then
            Return
        End If
        If txt_no.Text = "000000001" Or txt_no.Text = "000000002" Then
            txt_no.Text = "F" & txt_no.Text
        End If
        If txt_no.Text <> "F000000001" And txt_no.Text <> "F000000002" Then
            txt_no.Text = ""
            txt_no.Focus()
        End If

        Select Case txt_no.Text
            Case "F000000001"
                txt_no.Text = ""
                txt_no.Focus()
                Dim frm2 As New frm_21_Rental(m_gBaseInfo)
                frm2.frm = "kasidasi"
                frm2.MdiParent = ParentForm
                frm2.WindowState = FormWindowState.Normal
                frm2.Show()
                Cursor = Cursors.Arrow
            Case "F000000002"
                txt_no.Text = ""
                txt_no.Focus()
                Cursor = Cursors.WaitCursor
                Dim frm3 As New frm_21_Rental(m_gBaseInfo)
                frm3.frm = "henkyaku"
                frm3.MdiParent = ParentForm
                frm3.WindowState = FormWindowState.Normal
                frm3.Show()
                Cursor = Cursors.Arrow
            Case Else

                Exit Sub
        End Select


    End Sub

    Private Sub txt_no_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_no.KeyPress
        ' Enter moves focus to the next control, which raises Validated on txt_no and acts on the
        ' typed code; marking the key as handled keeps Enter from reaching the box itself.
        If e.KeyChar = Chr(13) Then
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
    End Sub

End Class

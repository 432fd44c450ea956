Option Strict Off
Option Explicit On

Imports System.Xml

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "*** 公開プロパティ ***"
    ''' <summary>
    ''' 表示中の貸出返却画面(frm_ClassRental などから参照する)
    ''' </summary>
    Public Shared Property frm_21_RentalInstance() As frm_21_Rental
        Get
            Return _frm_21_Rental_Instance
        End Get
        Set(ByVal Value As frm_21_Rental)
            _frm_21_Rental_Instance = Value
        End Set
    End Property

    ''' <summary>
    ''' 呼び出し元の処理("kasidasi"：貸出、"henkyaku"：返却)
    ''' </summary>
    Public Property frm() As String
        Get
            Return frm_WK
        End Get
        Set(ByVal Value As String)
            frm_WK = Value
        End Set
    End Property

    ''' <summary>
    ''' クラス貸出で受け取る学科(クラス貸出の表示に使う)
    ''' </summary>
    Public Property Uketorigakka() As String
        Get
            Return _Uketorigakka
        End Get
        Set(ByVal Value As String)
            _Uketorigakka = Value
            SelectGakka = Value
        End Set
    End Property

    ''' <summary>
    ''' クラス貸出で受け取る学年
    ''' </summary>
    Public Property Uketorigakunen() As Integer
        Get
            Return _Uketorigakunen
        End Get
        Set(ByVal Value As Integer)
            _Uketorigakunen = Value
            SelectGakunen = Value
        End Set
    End Property

    ''' <summary>
    ''' クラス貸出で受け取るクラス
    ''' </summary>
    Public Property UketoriClass() As String
        Get
            Return _UketoriClass
        End Get
        Set(ByVal Value As String)
            _UketoriClass = Value
            SelectClass = Value
        End Set
    End Property

    ''' <summary>
    ''' 画面の背景色(クラスを選んだとき Honeydew、選ばずに戻ったとき AliceBlue)
    ''' </summary>
    Public Property UBackColor() As System.Drawing.Color
        Get
            Return _UBackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _UBackColor = Value
            Me.BackColor = Value
        End Set
    End Property
#End Region

#Region "*** 初期処理 ***"
    ''' <summary>
    ''' Loading runs in a fixed order: the form registers itself as the shared instance, then the
    ''' database command, the check-digit flags, the wording, the history table and grid, the
    ''' counters and the start mode are set up. InitForm stays 1 from here until the last line.
    ''' </summary>
    Private Sub frm_21_Rental_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォームのインスタンス化
        frm_21_RentalInstance = Me
        InitForm = 1

        'ファンクションキー・Enter はフォームで受ける
        Me.KeyPreview = True

        'データベース接続
        Cn.ConnectionString = m_Connection
        ' The count queries reuse this shared command and connection, and they clear its
        ' parameters before each use.
        SQL = Cn.CreateCommand

        'チェックデジット・カット器の設定
        Me.CD_FLG = MC.Ctr.GetCD_FLG()
        Me.CD_FLG2 = MC.Ctr.GetCute_CD_FLG()

        '表示文言・貸出履歴の表とグリッド・ボタン配置
        LOCAL_MSG_Set()
        ' The AllowNew and column-style steps below act on the table and grid that these calls
        ' build, so they must come after them.
        CreateTable()
        '履歴は読み取り専用(行の追加なし)。Mono の DataGrid は空の表で追加行を編集しようとして落ちる
        m_tblRental.DefaultView.AllowNew = False
        CreateDGStyle()
        ObjResize()
        '番号の欄の Enter は履歴へ移らない(移る途中で処理が戻したフォーカスを Mono は履歴へ移し直し、利用者の欄をもう一度確定してしまう)
        dgHistory.TabStop = False
        '履歴の欄は編集しない(Mono の DataGrid は現在のセルが変わるたびにセルの編集欄へフォーカスを移す)
        For Each col As DataGridColumnStyle In dgHistory.TableStyles(0).GridColumnStyles
            ' Only text-box columns have their editor disabled, and other column types are left as
            ' they are.
            If TypeOf col Is DataGridTextBoxColumn Then CType(col, DataGridTextBoxColumn).TextBox.Enabled = False
        Next

        '図書館からのお知らせ
        T_LibraryMessage = GetLibraryMessage()
        ' The text is also kept in T_LibraryMessage so that typing in the book-code box can put it
        ' back.
        Mssage.Text = T_LibraryMessage

        '貸出日は今日(dtp_Now_ValueChanged が貸出日と返却予定日を表示する)
        dtp_Now.Value = Today

        '本日貸出冊数・本日返却冊数
        txt_Rental.Text = Format(GetRentalCntToday(), "#,##0")
        ' The counts are shown with thousands separators, so 1234 is shown as "1,234".
        txt_Return.Text = Format(getReturnDataCount(Nothing), "#,##0")

        '直前取消は貸出・返却の後から
        btu_Torikesi.Enabled = False

        'メニューのバーコード(F000000002)からは返却、それ以外は貸出で始める
        Select Case frm_WK
            ' Only the exact text "henkyaku" starts in return mode. Any other value, including an
            ' empty one, starts in loan mode.
            Case "henkyaku"
                keyDownF2()
            Case Else
                keyDownF1()
        End Select
        ' InitForm returns to 0 only after the mode has been chosen, so the F1/F2 handling above
        ' still runs with it at 1.
        InitForm = 0
    End Sub

    ''' <summary>
    ''' 設定ファイル(SpJrConfig.xml)と接続文字列を読み込む
    ''' </summary>
    ''' <remarks>ファイルがなければ設定は既定値のまま。接続文字列は My.Settings から。</remarks>
    Private Sub ReadXml()
        ' If the file is missing, every setting keeps its current value. If a numeric element
        ' holds text that is not a number, CInt throws.
        If System.IO.File.Exists(School) = True Then
            Using M_R As New XmlTextReader(School)
            ' With no resolver, the reader does not fetch any external resources the file refers
            ' to.
            M_R.XmlResolver = Nothing
            Do While M_R.Read
                Select Case M_R.LocalName
                    Case "Mode"
                        m_School_Mode = CInt(M_R.ReadString)            '環境 'デフォルト'0'(小学校)
                    Case "UseMstDir"
                        m_Strubg = M_R.ReadString
                    Case "Flg_Cancel"
                        Flg_Cancel = CInt(M_R.ReadString)
                    Case "Flg_YmdRep"
                        Flg_YmdRep = CInt(M_R.ReadString)
                    Case "Flg_Yayakumei"
                        Flg_Yayakumei = M_R.ReadString
                End Select
            Loop
            End Using
        End If

        ' The connection strings are read whether or not the settings file exists.
        m_Connection = MC.Str.GetServerConnection()
        m_Connection_Kanendo = MC.Str.GetKanendoConnection()
        ' The path ends in a backslash, so a file name can be appended to it directly.
        ImagePath = Application.StartupPath & "\Images\"
    End Sub

    'プロジェクトの初期化処理
    Private Sub clsInitialization()
        ' データベースオブジェクトの初期化
        m_clsResql = New clsReSql
        ' HenkyakubiEncyou calls m_clsResql, so this must run before any due date is worked out.
        m_oleConn = New SqlClient.SqlConnection
    End Sub
#End Region

#Region "*** 返却予定日 ***"
    ''' <summary>
    ''' 返却予定日を決める(休館日なら次の開館日)
    ''' </summary>
    ''' <param name="GuestType">利用者("1"：生徒・教師、"2"：職員)。0 は今の返却予定日のまま休館日だけ調べる</param>
    ''' <remarks>利用者 "0" は "1" として扱われるため、0 は利用者を問わない</remarks>
    Private Sub Henkyakubi(ByVal GuestType As Object)
        Dim WK_DATE As Date

        ' Type 1 uses the pupil period and Staff uses the staff period, both counted from the loan
        ' date. For example, with a period of 14, day 1 becomes day 15. Any other value keeps the
        ' due date already in the picker.
        Select Case CInt(GuestType)
            Case 1
                WK_DATE = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_Stu, dtp_Now.Value)
            Case clsGuestType.Staff
                WK_DATE = DateAdd(DateInterval.Day, m_gBaseInfo.gIndiviRentalPeriod.IndRenPer_Sta, dtp_Now.Value)
            Case Else
                WK_DATE = dtp_HenkouYotei.Value
        End Select

        ' Taking .Date drops the time, so the comparison in SetHenkyakuYotei matches on the day
        ' alone.
        SetHenkyakuYotei(WK_DATE.Date)
    End Sub

    ''' <summary>
    ''' 返却予定日(休館日なら次の開館日)を dtp_HenkouYotei と STR_DATEW_RENTAL(和暦)に入れる
    ''' </summary>
    Private Sub SetHenkyakuYotei(ByVal WK_DATE As Date)
        WK_DATE = HenkyakubiEncyou(WK_DATE)
        ' 日付が変わると dtp_HenkouYotei_ValueChanged が表示を直す
        If dtp_HenkouYotei.Value.Date <> WK_DATE Then
            dtp_HenkouYotei.Value = WK_DATE
        End If
        ' The era text is rebuilt from the picker even when the date did not change.
        STR_DATEW_RENTAL = MC.Str.GetWareki(Format(dtp_HenkouYotei.Value, "yyyy/MM/dd"))
    End Sub

    ''' <summary>
    ''' 返却予定日が休館日(T＿休館日マスタ)なら次の開館日にする
    ''' </summary>
    ''' <param name="WK_Date">返却予定日</param>
    ''' <returns>開館日の返却予定日(100日先まで休館日なら元の日)</returns>
    Private Function HenkyakubiEncyou(ByVal WK_Date As Date) As Date
        Dim dtDate As Date = WK_Date
        ' The check covers the given day and the 100 days after it, which is 101 days in all. For
        ' example, if the due day and the day after are closed and the third day is open, the
        ' result is the due day plus 2.
        For i As Integer = 0 To 100
            If m_clsResql.Get_Henkyaku(Format(dtDate, "yyyy/MM/dd")) = True Then
                Return dtDate
            End If
            dtDate = DateAdd(DateInterval.Day, 1, dtDate)
        Next
        ' If none of the 101 days is open, the original date comes back unchanged.
        Return WK_Date
    End Function

    ''' <summary>
    ''' 資料の媒体種別に貸出期間があれば、その期間で返却予定日を決める(複本対応)
    ''' </summary>
    ''' <param name="GuestType">利用者(2：職員、それ以外：生徒・教師)</param>
    ''' <remarks>媒体種別マスタにない媒体や期間のない媒体は、利用者の個人貸出期間(Henkyakubi)</remarks>
    Private Sub Return_bai(ByVal GuestType As Integer)
        Dim iKikan As Integer = 0

        ' The bound is inclusive, so the medium arrays need m_iMediumCount+1 entries. The first
        ' matching medium wins.
        For i As Integer = 0 To m_iMediumCount
            If m_strMedium(i) = S_baitai Then
                If GuestType = clsGuestType.Staff Then
                    iKikan = m_ikMedium1(i)         '期間職員
                Else
                    iKikan = m_ikMedium2(i)         '期間生徒
                End If
                Exit For
            End If
        Next i

        ' A period of 0 or less falls back to the person's own loan period.
        If iKikan > 0 Then
            ' The medium period counts from the loan date, so a period of 7 gives the loan day
            ' plus 7, before the closed-day shift.
            SetHenkyakuYotei(DateAdd(DateInterval.Day, iKikan, dtp_Now.Value).Date)
        Else
            Henkyakubi(GuestType)
        End If
    End Sub
#End Region

End Class

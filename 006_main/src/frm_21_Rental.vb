' Declares part of a Windows Forms class whose constructor prepares data access before the form's
' controls exist. It creates a ClsSerchCute helper and connects it with m_Connection. It records
' whether the helper reports any rows for two "Others" counts, runs clsInitialization and connects
' again. It then builds the designer controls, stores the supplied BaseInfo and passes the medium
' arrays to m_clsResql.Bai. Most other state sits in form-level fields (connections, working
' DataTables, message texts, date strings and the "before" values) that the form's other members
' share, and Dispose releases the designer container before the base form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports M_Button
Imports VBReport7.Viewer
Imports VBReport7.Document
Imports SpJrData.LibraryCommon

Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The two connection and command pairs are separate; both connections are created with the
    ''' form but get no connection string here, so one must be assigned before they are opened.
    ''' </summary>
    Dim Cn As New SqlClient.SqlConnection
    Dim SQL As SqlClient.SqlCommand
    Dim Cn2 As New SqlClient.SqlConnection
    Dim SQL2 As SqlClient.SqlCommand
    '2014-03-18 ADD START
    Private WK_Year As Integer
    Private WK_Month As Integer
    Private WK_Day As Integer
    '2014-03-18 ADD END
    Private Declare Function mciSendString Lib "winmm.dll" _
    Alias "mciSendStringA" (ByVal lpstrCommand As String,
                            ByVal lpstrReturnString As String,
                            ByVal uReturnLength As Integer,
                            ByVal hwndCallback As Integer) _
                            As Integer
    ''' <summary>
    ''' This is the ANSI entry point of PlaySound in winmm.dll; with the SND_ASYNC flag the call
    ''' returns at once instead of waiting for the sound to finish.
    ''' </summary>
    Private Declare Function PlaySound Lib "winmm.dll" _
  Alias "PlaySoundA" (
  ByVal lpszName As String,
  ByVal hModule As Integer,
  ByVal dwFlags As Integer
  ) As Integer
    ''' <summary>
    ''' This is the Win32 value of the SND_ASYNC flag for the dwFlags argument of PlaySound.
    ''' </summary>
    Private Const SND_ASYNC As Integer = &H1
    Private m_oCommand As SqlCommand = New SqlCommand()                     '2010/08/20
    Private CD_FLG As Boolean
    Private CD_FLG2 As Boolean
    Private Cute_Len As Integer
    Private Riyousya_Ck As Double
    ''' <summary>
    ''' Each table is created once together with the form, and WithEvents lets handlers bind to its
    ''' events through Handles clauses.
    ''' </summary>
    Friend WithEvents m_tblRental As System.Data.DataTable = New DataTable
    Friend WithEvents m_tblRental_WK1 As DataTable = New DataTable
    Friend WithEvents m_tblRental_WK2 As DataTable = New DataTable
    Friend WithEvents m_tblRental_WK3 As DataTable = New DataTable
    Friend WithEvents m_tblRental_WK4 As DataTable = New DataTable
    Friend WithEvents m_tblRental_Kanendo As DataTable = New DataTable
    Friend WithEvents DataTable_WK As DataTable = New DataTable

    Private m_gBaseInfo As BaseInfo

    'コントロール内部項目
    Private m_School_Mode As Integer
    Private m_Strubg As String
    ''' <summary>
    ''' The path is built from Application.StartupPath, so the config file is looked for beside the
    ''' running executable, whatever the current directory is.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' An upper bound of 33 gives 34 slots, indexes 0 through 33.
    ''' </summary>
    Friend m_LOCAL_MSG(33) As String
    Private Flg_Cancel As Integer
    Private Flg_YmdRep As Integer
    Private Flg_Yayakumei As String
    '2016/09/02 Rev.6.36 署名 start
    Private m_Connection_Kanendo As String
    Private ImagePath As String
    Private VerticalScrollBarWidth As Integer
    '2016/09/02 Rev.6.36 署名 end
    '2019.08.02 メッセージ修正
    Private STR_DATES_RENTAL As String
    Private STR_DATES_RETURN As String
    Private STR_DATEW_RENTAL As String
    Private STR_DATEW_RETURN As String
    Private T_LibraryMessage As String = ""
    Private U_LibraryMessage As String = ""

    '20201119
    Private m_strGuestType As String = "0"

    '2020.02.10 TRY_CATCH
    Private m_clsResql As clsReSql = Nothing        'clsReSql
    Private m_oleConn As SqlConnection = Nothing
    Private m_Connection As String                      'Connection文字列


    'Msg_Historyを参考
    Private m_strMedium() As String
    ''' <summary>
    ''' These arrays get no size here; together with m_strMedium and m_iMediumCount they are passed
    ''' to m_clsResql.Bai in the constructor.
    ''' </summary>
    Private m_ikMedium1() As Integer
    Private m_sMedium1() As Integer
    Private m_ikMedium2() As Integer
    Private m_isMedium2() As Integer
    Private m_iMediumCount As Integer
    Private Id As Integer
    Private chk_baitai As Integer = 0

    Private ClearTime As Integer
    Private BOOKID As Double
    Private VW As String
    Private m_strBeforeGuest As String
    Private m_strBeforeGakka As String
    Private m_strBeforeGakunen As String
    Private m_strBeforeClass As String
    Private m_strBeforeSimei As String
    Private m_strBeforeSyoribi As String
    Private m_strBeforeBookNo As String
    Private m_strBeforeBookName As String
    Private m_strBeforeSeikyu As String
    Private m_strBeforeSyori As String
    Private m_strBeforeTime As String

    Private Nitiji_K As String
    Private Nitiji_H As String
    Public Cls As Integer

    Private TC As Integer
    Private Jyoseki As Boolean
    Private cFumei As Boolean

    ''' <summary>
    ''' These parallel arrays and baitaiCount are declared without a size, so they stay Nothing
    ''' until other code assigns them.
    ''' </summary>
    Private Baitai() As String
    Private kBaitai1() As Integer
    Private sBaitai1() As Integer
    Private kBaitai2() As Integer
    Private sBaitai2() As Integer
    Private baitaiCount As Integer
    Private S_baitai As String

    ''' <summary>
    ''' The counters start at zero for each new form instance.
    ''' </summary>
    Private m_iKojinKasidasi As Integer = 0
    Private m_iKojinMihenkyaku As Integer = 0
    Private m_iEntai As Integer = 0
    Private m_strStart As String = "Start"
    Private m_strEnd As String = "End"

    '**** ここからUpdete
    Private m_ClsSerchCute As ClsSerchCute = Nothing
    ''' <summary>
    ''' Only the constructor sets these flags, and only to True when the matching count is above
    ''' zero.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False             'Others資料のレコードがあるか否か
    Private m_bOthersGuestNo1 As Boolean = False            'Others利用者のレコードがあるか否か
    '**** ここまでUpdete

    '20201025 add
    '予約ダイアログで「貸出中」または「返却中」以外を選択して、キャンセルを押した場合に
    '戻すために時点での状態を保持しておく
    Private Yoyaku_Before As Type_Yoyaku

    '貸出ＯＫ・貸出ＮＧの件数
    Private YOYAKU_CNT As Long
    Private RentalOK_CNT As Long

    ''' <summary>
    ''' Because the field is Shared, one reference is held for the whole class, not one per form.
    ''' </summary>
    Private Shared _frm_21_Rental_Instance As frm_21_Rental

    '閲覧フラグ.
    Private Flg_CuteLibrary As Long
    Private Cl_StartPos As Long
    Private Cl_WordCnt As Long
    '2016/09/02 Rev.6.36 署名 start
    '在籍簿用処理　チェックボックス情報保管用
    Private SelectGakka As String
    Private SelectGakunen As Integer
    Private SelectClass As String
    Private InitForm As Long
    '2016/09/02 Rev.6.36 署名 end

    '2020.08.28
    '受取者データの保管
    Public _Uketorigakka As String
    Public _Uketorigakunen As Integer
    Public _UketoriClass As String
    Public _UBackColor As System.Drawing.Color
    '20201119
    Private frm_WK As String = ""

    '2020.11.18 add
    Private INSTUDENTNO As Double
    ''' <summary>
    ''' These are created with each form and are separate from Cn and Cn2, so they have their own
    ''' connection state.
    ''' </summary>
    Dim ThroConn As New SqlClient.SqlConnection
    Dim ThroCommand As New SqlClient.SqlCommand

    '2019.09.27 2740 貸出登録の戻る時に不要なメッセージを修正　m_LOCAL_MSG(16)を発行しない採番
    '20200118 不用変数は削除
    '2020.02.07　TC=9:不要メッセージ発行無し
    Dim fMessage As Integer = 0
    ''' <summary>
    ''' Riyousya values are kept as Double here and Id values as Integer, matching Riyousya_Ck and
    ''' Id above.
    ''' </summary>
    Dim delRiyousya As Double
    Dim delId As Integer

    ''' <summary>
    ''' The order matters: the search helper is connected and queried before InitializeComponent, so
    ''' no control exists yet while those counts are read.
    ''' </summary>
    Public Sub New(ByVal gBaseInfo As BaseInfo)
        MyBase.New()

        'インスタンス
        m_ClsSerchCute = New ClsSerchCute
        ' ReadXml runs before the first Conn call, which receives m_Connection as ReadXml leaves
        ' it.
        ReadXml()

        m_ClsSerchCute.Conn(m_Connection)

        ' A count of zero or less leaves the flag at its initial False; for example, a count of 3
        ' sets it True.
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            m_bOthersBookNo1 = True
        End If

        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            m_bOthersGuestNo1 = True
        End If

        ' clsInitialization runs after the two count queries, so those queries cannot depend on
        ' anything it sets up.
        clsInitialization()

        ' Conn is called a second time with m_Connection as it stands after clsInitialization.
        m_ClsSerchCute.Conn(m_Connection)

        InitializeComponent()
        ' The base info is stored after InitializeComponent, so designer code that runs during
        ' InitializeComponent sees m_gBaseInfo as Nothing.
        m_gBaseInfo = gBaseInfo

        ' m_clsResql is declared as Nothing, so it has to be assigned by ReadXml or
        ' clsInitialization before this call runs.
        m_clsResql.Bai(m_strMedium, m_ikMedium1, m_sMedium1, m_ikMedium2, m_isMedium2, m_iMediumCount)

    End Sub

    'フォームがクラスをオーバーライドして、コンポーネントの一覧を消去します。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, only the base cleanup runs and the components container is left
        ' alone.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The controls are declared WithEvents so that event handlers elsewhere in the class can
    ''' attach to them through Handles clauses.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Group_Code As System.Windows.Forms.GroupBox
    Friend WithEvents txt_AllCode As System.Windows.Forms.TextBox
    Friend WithEvents Group_Riyousya As System.Windows.Forms.GroupBox
    Friend WithEvents Group_Siryou As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents lbl_Riyousya As System.Windows.Forms.Label
    Friend WithEvents lbl_Siryou As System.Windows.Forms.Label
    Friend WithEvents lbl_Kasidasi As System.Windows.Forms.Label
    Friend WithEvents lbl_Rental As System.Windows.Forms.Label
    Friend WithEvents txt_Rental As System.Windows.Forms.Label
    Friend WithEvents txt_Return As System.Windows.Forms.Label
    Friend WithEvents lbl_Return As System.Windows.Forms.Label
    Friend WithEvents lbl_action As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents lbl_siryoumei As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents lbl_Simei As System.Windows.Forms.Label
    Friend WithEvents lbl_BookName As System.Windows.Forms.Label
    Friend WithEvents lbl_Yotei_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Kasidasi_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Class_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    ''' <summary>
    ''' The history grid uses the older DataGrid control rather than DataGridView, so its binding
    ''' and styling follow the DataGrid API.
    ''' </summary>
    Friend WithEvents dgHistory As System.Windows.Forms.DataGrid
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents lbl_Seikyu As System.Windows.Forms.Label
    Friend WithEvents lbl_Proc As System.Windows.Forms.Label
    Friend WithEvents Pnl_Message As System.Windows.Forms.Panel
    Friend WithEvents Mssage As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinMihenkyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinYoyaku As System.Windows.Forms.Label
    Friend WithEvents lbl_KojinKasidasi As System.Windows.Forms.Label
    Friend WithEvents txt_KojinMihenkyaku As System.Windows.Forms.Label
End Class

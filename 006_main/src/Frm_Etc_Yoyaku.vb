' Declares the form's database connection and command pairs, three data tables, the
' designer-created controls and a set of state fields. Construction follows a fixed order: field
' initializers run first, then a ClsSerchCute helper is connected and queried for two record
' counts that set two Boolean flags, and only then are the controls built. Dispose releases the
' designer's component container before handing off to the base form.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class frm_Etc_Yoyaku
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each connection is created here without a connection string, so one must be set before it is
    ''' opened. The command fields stay Nothing until they are assigned elsewhere in the class.
    ''' </summary>
    Private Cn As New System.Data.SqlClient.SqlConnection
    Private SQL As System.Data.SqlClient.SqlCommand
    Private Cn2 As New System.Data.SqlClient.SqlConnection
    Private SQL2 As System.Data.SqlClient.SqlCommand

    'Windows フォ?ム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These tables are created as soon as the form is instantiated, before the constructor body
    ''' runs. Because they are declared WithEvents, handlers can attach to them.
    ''' </summary>
    Friend WithEvents tblYoyaku As New DataTable
    Friend WithEvents tblRank As New DataTable
    Friend WithEvents tblRank_Print As New DataTable
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Bangou As System.Windows.Forms.Label
    Friend WithEvents lbl_Bangou As System.Windows.Forms.Label
    Friend WithEvents txt_Class As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    Friend WithEvents txt_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents txt_Gakka As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakka As System.Windows.Forms.Label
    Friend WithEvents but_Search As System.Windows.Forms.Button
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents txt_Code As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Code As System.Windows.Forms.Label
    Friend WithEvents txt_Author As System.Windows.Forms.Label
    Friend WithEvents lbl_Author As System.Windows.Forms.Label
    Friend WithEvents txt_Series As System.Windows.Forms.Label
    Friend WithEvents lbl_Series As System.Windows.Forms.Label
    Friend WithEvents txt_Copy As System.Windows.Forms.Label
    Friend WithEvents lbl_Copy As System.Windows.Forms.Label
    Friend WithEvents txt_BookName As System.Windows.Forms.Label
    Friend WithEvents lbl_BookName As System.Windows.Forms.Label
    Friend WithEvents but_BookSearch As System.Windows.Forms.Button
    Friend WithEvents lbl_BookCode As System.Windows.Forms.Label
    Friend WithEvents but_Choice As System.Windows.Forms.Button
    Friend WithEvents lbl_Kigen As System.Windows.Forms.Label
    Friend WithEvents but_Print As System.Windows.Forms.Button
    Friend WithEvents but_Release As System.Windows.Forms.Button
    Friend WithEvents but_Ichiran As System.Windows.Forms.Button
    Friend WithEvents but_Close As System.Windows.Forms.Button
    Friend WithEvents Grid_Yoyaku As System.Windows.Forms.DataGrid
    Friend WithEvents DG_Ranking As System.Windows.Forms.DataGrid
    Friend WithEvents Gakkou As System.Windows.Forms.Label
    Friend WithEvents lbl_BookCode1 As System.Windows.Forms.Label
    Friend WithEvents txt_Name_OLD As System.Windows.Forms.Label
    Friend WithEvents txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel_User As System.Windows.Forms.Panel
    Friend WithEvents GB_User As System.Windows.Forms.GroupBox
    Friend WithEvents LV_User As System.Windows.Forms.ListView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txt_Kigen As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As ToolTip

    ''' <summary>
    ''' Until other code sets them, these state fields keep the language defaults: 0 for numbers,
    ''' Nothing for strings and False for Booleans.
    ''' </summary>
    Private YoyakuK As Integer
    Private School_Mode As Integer
    Private Strubg As String
    Private Flg_SeitoName As Integer
    Private Flg_Yayakumei As String
    ''' <summary>
    ''' Evaluated once per instance, this holds the path to SpJrConfig.xml in the folder the
    ''' executable started from.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml"
    Public OwnerFormName As String
    Private Connection As String
    Private oConn As New System.Data.SqlClient.SqlConnection
    Private oCommand As New System.Data.SqlClient.SqlCommand
    Private oDataReader As System.Data.SqlClient.SqlDataReader
    Private Id As Integer
    Private ImagePath As String
    Private Ukeire_Syousai As Integer = 0
    Private columnGakka As System.Windows.Forms.ColumnHeader
    Private columnGakunen As System.Windows.Forms.ColumnHeader
    Private columnClass As System.Windows.Forms.ColumnHeader
    Private columnNo As System.Windows.Forms.ColumnHeader
    Private columnSex As System.Windows.Forms.ColumnHeader
    Private columnName As System.Windows.Forms.ColumnHeader
    Private column_R_No As System.Windows.Forms.ColumnHeader
    Private Ranking_Print As Boolean = False
    Private VerticalScrollBarWidth As Integer
    ''' <summary>
    ''' In Visual Basic the bound 13 is the last index, so this array holds 14 strings, indices 0
    ''' through 13.
    ''' </summary>
    Private LOCAL_MSG(13) As String
    Private m_ClsSerchCute As ClsSerchCute = Nothing
    ''' <summary>
    ''' Both flags start False and only the constructor sets them, each when its count is greater
    ''' than zero.
    ''' </summary>
    Private m_bOthersBookNo1 As Boolean = False
    Private m_bOthersGuestNo1 As Boolean = False
    Private CD_FLG As Boolean
    Private CD_FLG2 As Boolean
    Private Cute_Len As Integer
    ''' <summary>
    ''' Being Shared, these two references are common to every instance of the form rather than
    ''' belonging to one window.
    ''' </summary>
    Private Shared _frm_Etc_Yoyaku_Instance As frm_Etc_Yoyaku
    Private Shared _frm_Etc_Yoyaku_Instance2 As frm_Etc_Yoyaku
    Public _UketoriTouroku As String

    Public Sub New()
        MyBase.New()
        ' The helper is connected before either count is queried, and InitializeComponent runs
        ' only after both queries. If a query throws, construction fails before any control
        ' exists. A count of 0, for example, leaves its flag False.
        m_ClsSerchCute = New ClsSerchCute
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection())
        If m_ClsSerchCute.GetRecCount_OthersBooksNo() > 0 Then
            m_bOthersBookNo1 = True
        End If
        If m_ClsSerchCute.GetRecCount_OthersGestsNo() > 0 Then
            m_bOthersGuestNo1 = True
        End If
        InitializeComponent()
    End Sub

    'フォームがコンポ?ネントの一覧をクリーンアップするために dispose をオーバ?ラ?ドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only on an explicit dispose call, and only when it
        ' was created. MyBase.Dispose runs in every case so the base form can release its own
        ' resources.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class

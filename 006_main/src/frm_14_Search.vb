' Field declarations and lifetime code for a search form: SQL Server connections and commands, a
' DataGrid with a DataTable, numbered sets of combo boxes, text boxes and masked text boxes,
' AND/OR radio buttons, and buttons. The constructor builds the controls, and Dispose releases the
' designer component container before the base form cleans up.
Imports System.Data.SqlClient

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Cn and Cn2 start empty, so a connection string must be assigned before either is opened, or
    ''' Open throws.
    ''' </summary>
    Private Cn As New SqlConnection
    ''' <summary>
    ''' SQL and SQL2 have no New, so they stay Nothing until a command is assigned.
    ''' </summary>
    Private SQL As SqlCommand
    Private Cn2 As New SqlConnection
    Private SQL2 As SqlCommand

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' tblSearch is created when the form instance is constructed, and being WithEvents, Handles
    ''' clauses can attach to its events without AddHandler.
    ''' </summary>
    Friend WithEvents tblSearch As New System.Data.DataTable
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents lbl_start As System.Windows.Forms.Label
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents cob_item1 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents cob_item2 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    Friend WithEvents lbl_and As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_and2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_5 As System.Windows.Forms.Label
    Friend WithEvents cob_item3 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_6 As System.Windows.Forms.Label
    Friend WithEvents but_first As System.Windows.Forms.Button
    Friend WithEvents but_proceed As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents but_Next As System.Windows.Forms.Button
    Friend WithEvents but_last As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_start3 As System.Windows.Forms.TextBox
    Friend WithEvents cob_start1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_start3 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_Date5 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents but_search As M_Button.M_Button
    Friend WithEvents but_Close As M_Button.M_Button

    Private School_Mode As Integer
    Private Strubg As String 'XMLレコード作成用２枚め用
    Private Flg_Yoyaku As Integer
    ''' <summary>
    ''' The path is fixed when the instance is built, by appending the file name with a backslash to
    ''' the executable's folder.
    ''' </summary>
    Private School As String = Application.StartupPath & "\SpJrConfig.xml" ' XMLファイル用
    Public OwnerFormName As String
    Private KensakuFILENAME As String

    Private Connection As String


#Region " 検索項目セット用 "
    ''' <summary>
    ''' An upper bound of 3 gives four elements, indexed 0 to 3.
    ''' </summary>
    Friend SearchKey(3) As Rec_Search
#End Region


#Region " DataGrid 及び データー表示用 "
    Private VerticalScrollBarWidth As Integer   'スクロールバー幅
    Private oConn As New SqlConnection
    Private oCommand As New SqlCommand
    Private oDataReader As SqlDataReader
    Private strSQL As String
    Private oDa As SqlDataAdapter
    Private dtSet As New DataSet("検索")
    ''' <summary>
    ''' -1 is not a valid row index, so no row counts as visited before the grid is first used.
    ''' </summary>
    Private lastRow As Integer = -1
    Private ImagePath As String
    Private ImagePath2 As String
    Private tblStyle As DataGridTableStyle
#End Region

    '変数にメッセージを格納
    Private LOCAL_MSG(13) As String

    '検索件数
    Private Rec_Count As Integer

#Region " 抽出検索条件 "
    ''' <summary>
    ''' Dim at class level is Private, and the bound of 2 gives three Object slots.
    ''' </summary>
    Dim S_serch(2) As Object
#End Region

    ''' <summary>
    ''' Shared, so one reference serves every instance of the form, and nothing here sets it.
    ''' </summary>
    Private Shared _frm_14_Search_Instance As frm_14_Search

    Public Id As Integer

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents control fields are assigned and their
    ''' handlers attached before any event code touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when no designer component needed a container, so the check avoids
        ' a null call, and it runs only on explicit disposal, not finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called on both paths so the base form always releases its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub
End Class

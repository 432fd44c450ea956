' Declares the fields that the rest of this partial Windows Forms class works with: a search
' DataTable, a panel, a large set of M_Button controls, and private state for mode flags, a config
' file path, a connection string, a DataSet, a grid table style and message strings. The
' constructor does nothing but call InitializeComponent. Dispose releases the components container
' first and then hands off to the base form, so cleanup runs in that order.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports VBReport7
Imports VBReport7.Viewer
Imports VBReport7.Xls.Report
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' tblSearch is created by New when the form instance is built, so it is never Nothing, unlike
    ''' the control fields, which stay Nothing until assigned. WithEvents lets Handles clauses in
    ''' this class bind to its events.
    ''' </summary>
    Friend WithEvents tblSearch As New DataTable
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Each WithEvents button field starts as Nothing. Handlers declared with Handles on these
    ''' names attach when a control is assigned to the field and detach when the field is replaced.
    ''' </summary>
    Friend WithEvents M_Button1 As M_Button.M_Button
    Friend WithEvents M_Button2 As M_Button.M_Button
    Friend WithEvents M_Button3 As M_Button.M_Button
    Friend WithEvents M_Button4 As M_Button.M_Button
    Friend WithEvents M_Button5 As M_Button.M_Button
    Friend WithEvents M_Button6 As M_Button.M_Button
    Friend WithEvents M_Button7 As M_Button.M_Button
    Friend WithEvents M_Button8 As M_Button.M_Button
    Friend WithEvents M_Button9 As M_Button.M_Button
    Friend WithEvents M_Button10 As M_Button.M_Button
    Friend WithEvents M_Button11 As M_Button.M_Button
    Friend WithEvents M_Button12 As M_Button.M_Button
    Friend WithEvents M_Button13 As M_Button.M_Button
    Friend WithEvents M_Button14 As M_Button.M_Button
    Friend WithEvents M_Button15 As M_Button.M_Button
    Friend WithEvents M_Button16 As M_Button.M_Button
    Friend WithEvents M_Button17 As M_Button.M_Button
    Friend WithEvents M_Button18 As M_Button.M_Button
    Friend WithEvents M_Button19 As M_Button.M_Button
    Friend WithEvents M_Button20 As M_Button.M_Button
    Friend WithEvents M_Button21 As M_Button.M_Button
    Friend WithEvents M_B31 As M_Button.M_Button
    Friend WithEvents M_B25 As M_Button.M_Button
    Friend WithEvents M_B24 As M_Button.M_Button
    Friend WithEvents M_B23 As M_Button.M_Button
    Friend WithEvents M_B22 As M_Button.M_Button
    Friend WithEvents M_B21 As M_Button.M_Button
    Friend WithEvents M_B15 As M_Button.M_Button
    Friend WithEvents M_B14 As M_Button.M_Button
    Friend WithEvents M_B13 As M_Button.M_Button
    Friend WithEvents M_B12 As M_Button.M_Button
    Friend WithEvents M_B11 As M_Button.M_Button
    Friend WithEvents M_B8 As M_Button.M_Button
    Friend WithEvents M_B2 As M_Button.M_Button
    Friend WithEvents M_B7 As M_Button.M_Button
    Friend WithEvents M_B1 As M_Button.M_Button
    Friend WithEvents M_B6 As M_Button.M_Button
    Friend WithEvents M_B0 As M_Button.M_Button
    Friend WithEvents M_B5 As M_Button.M_Button
    Friend WithEvents M_B4 As M_Button.M_Button
    Friend WithEvents M_B9 As M_Button.M_Button
    Friend WithEvents M_B3 As M_Button.M_Button
    Friend WithEvents M_B012 As M_Button.M_Button
    Friend WithEvents M_B011 As M_Button.M_Button
    Friend WithEvents M_B010 As M_Button.M_Button
    Friend WithEvents M_B009 As M_Button.M_Button
    Friend WithEvents M_B008 As M_Button.M_Button
    Friend WithEvents M_B007 As M_Button.M_Button
    Friend WithEvents M_B006 As M_Button.M_Button
    Friend WithEvents M_B005 As M_Button.M_Button
    Friend WithEvents M_B004 As M_Button.M_Button
    Friend WithEvents M_B003 As M_Button.M_Button
    Friend WithEvents M_B002 As M_Button.M_Button
    Friend WithEvents M_B001 As M_Button.M_Button
    Friend WithEvents M_Bre As M_Button.M_Button
    Friend WithEvents M_Bdel As M_Button.M_Button
    Friend WithEvents M_Bsp As M_Button.M_Button
    Friend WithEvents M_Bn As M_Button.M_Button
    Friend WithEvents M_Ba As M_Button.M_Button
    Friend WithEvents M_Bo As M_Button.M_Button
    Friend WithEvents M_Bb As M_Button.M_Button
    Friend WithEvents M_Bp As M_Button.M_Button
    Friend WithEvents M_Bc As M_Button.M_Button
    Friend WithEvents M_Bq As M_Button.M_Button
    Friend WithEvents M_Bd As M_Button.M_Button
    Friend WithEvents M_Br As M_Button.M_Button
    Friend WithEvents M_Be As M_Button.M_Button
    Friend WithEvents M_Bs As M_Button.M_Button
    Friend WithEvents M_Bf As M_Button.M_Button
    Friend WithEvents M_Bt As M_Button.M_Button
    Friend WithEvents M_Bg As M_Button.M_Button
    Friend WithEvents M_Bu As M_Button.M_Button
    Friend WithEvents M_Bh As M_Button.M_Button
    Friend WithEvents M_Bv As M_Button.M_Button
    Friend WithEvents M_Bi As M_Button.M_Button

    Dim School_Mode As Integer
    Dim Strubg As String
    Dim Flg_Yoyaku As Integer
    ''' <summary>
    ''' Computed from Application.StartupPath when the form instance is created, so the XML path
    ''' always sits in the executable's folder; a startup folder X gives X\SpJrConfig.xml.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"

    Dim KensakuFILENAME As String

    Public OwnerFormName As String
    'カーソルをキープする場所をシンボル定数にする
    Dim forcurs As Integer
    Dim nMouseForcus As Integer
    '検索時に使用する構造体配列の数を設定
    Friend SearchKey(8) As frm_14_Search.Rec_Search

    Private Connection As String

    Private VerticalScrollBarWidth As Integer

    Dim dtSet As New DataSet
    ''' <summary>
    ''' Starts at -1, a value no zero-based row index can take, so it is distinguishable from any
    ''' real row.
    ''' </summary>
    Dim lastRow As Integer = -1

    Private ImagePath As String
    Private ImagePath2 As String

    Private tblStyle As DataGridTableStyle
    ''' <summary>
    ''' The upper bound of 13 gives fourteen string slots, indexes 0 to 13, each Nothing until
    ''' filled.
    ''' </summary>
    Private LOCAL_MSG(13) As String

    Dim Rec_Count As Integer

    ''' <summary>
    ''' Three Object slots, indexes 0 to 2.
    ''' </summary>
    Dim S_serch(2) As Object  'データビュー用

    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components.Dispose runs only when disposing is True and a
        ' container exists; a call with disposing False, as from finalization, skips it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form's own resources are released whether or
        ' not the container existed.
        MyBase.Dispose(disposing)
    End Sub

End Class

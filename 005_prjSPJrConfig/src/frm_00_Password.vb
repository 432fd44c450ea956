Imports System.Xml
Imports Microsoft.Win32

Public Class frm_00_Password

    Private Declare Function GetSystemMenu Lib "USER32.DLL" (ByVal hWnd As IntPtr, _
        ByVal bRevert As Integer) As IntPtr

    '閉じるボタンのみのフォームを作成
    Private Declare Function RemoveMenu Lib "USER32.DLL" (ByVal hMenu As IntPtr, _
        ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' Win32 system-menu command identifiers and menu flags, passed to RemoveMenu in the
    ''' constructor.
    ''' </summary>
    Private Shared SC_CLOSE As Integer = &HF060
    Private Shared SC_SIZE As Integer = &HF000
    Private Shared SC_MAXIMIZE As Integer = &HF030
    Private Shared SC_RESTORE As Integer = &HF120
    Private Shared SC_MINIMIZE As Integer = &HF020
    Private Shared SC_MOVE As Integer = &HF010
    Private Shared MF_BYCOMMAND As Integer = &H0

    ''' <summary>
    ''' Holds one setting per child of the XML root, filled by position in GetConfigData and copied
    ''' field by field to the main form. Numeric fields stay 0 and strings stay Nothing when the
    ''' file cannot be read.
    ''' </summary>
    Public Structure Type_SpJrConfig
        Dim Mode As Long                    '１：標準（図書室）、２：特別活動（個人貸出）
        Dim Flg_RentReturn As Long          '０：しない、１：する
        Dim Rireki As Long                  '０：消さない、１：消す
        Dim Flg_Print As Long               'レシート
        Dim Flg_Yoyaku As Long              '予約
        Dim Flg_Jisseki As Long             '実績
        Dim Flg_BookName As Long
        Dim Flg_Jisseki2 As Long            '冊数
        Dim Flg_SeitoName As Long           '生徒名
        Dim Flg_YmdRep As Long
        Dim Flg_Cancel As Long
        Dim Flg_StudentID As Long
        Dim Flg_Wor As Long
        Dim PenColor As Long
        Dim Img_OK_On As Long
        Dim ConfigPass As String            'マスタ設定パスワード
        Dim UseMstDir As String
        Dim Flg_Yayakumei As Long           'やさしく検索の最初の２文字
        Dim Flg_CuteLibrary As Long
        Dim Cl_StartPos As Long
        Dim Cl_WordCnt As Long
        Dim Flg_RentRireki As Long          '図書貸出履歴テーブルに書き込みフラグ
    End Structure
    ''' <summary>
    ''' Filled once in the Load handler and read only by the OK button handler and CheckID.
    ''' </summary>
    Private SpJrConfig As Type_SpJrConfig

    ''' <summary>
    ''' Accessing Me.Handle creates the window handle, so the system menu exists before Restore is
    ''' removed. Passing 0 as bRevert gets the window's own menu for editing rather than resetting
    ''' it to the default menu.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

        Dim hMenu As IntPtr = GetSystemMenu(Me.Handle, 0)
        ' MF_BYCOMMAND makes RemoveMenu take SC_RESTORE as a command identifier rather than a menu
        ' position, so the Restore entry goes whatever its place in the menu.
        RemoveMenu(hMenu, SC_RESTORE, MF_BYCOMMAND)

    End Sub

    Private Sub frm_00_Password_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With KeyPreview on, the form's KeyPress handler sees Enter before the focused control
        ' does, so Enter works as Tab on every control.
        KeyPreview = True

        ' Only moves focus to OK when the ID box already holds text when the form loads; otherwise
        ' focus stays where the tab order puts it.
        If txt_ID.Text.Trim <> "" Then btn_IDOK.Focus()

        ' Runs after the focus step; until it finishes, SpJrConfig holds defaults, so the OK
        ' handler depends on this call.
        Call GetConfigData()

    End Sub

    Private Sub frm_00_Password_KeyPress(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.KeyPressEventArgs _
                                        ) Handles MyBase.KeyPress
        If e.KeyChar = Chr(13) Then
            ' Moves forward through the tab order, wrapping at the end, skipping controls with
            ' TabStop off and descending into nested containers. Handled stops the Enter from
            ' reaching the control.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If

    End Sub

    Private Sub txt_ID_KeyPress(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyPressEventArgs _
                               ) Handles txt_ID.KeyPress
        ' Blocks typed commas; the Validating handler removes commas that arrive by paste, so the
        ' ID never keeps a comma.
        Select Case e.KeyChar
            Case ","
                e.Handled = True
            Case Else
        End Select
    End Sub

    Private Sub txt_ID_Validating(ByVal sender As Object, _
                                  ByVal e As System.ComponentModel.CancelEventArgs _
                                 ) Handles txt_ID.Validating

        txt_ID.Text = Replace(txt_ID.Text, ",", "")

    End Sub

    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        ' Ends the whole application, including any main form already opened from here, not just
        ' this dialog.
        Application.Exit()
    End Sub

    Private Sub GetConfigData()

        ' Reads the settings file from the executable's folder. If it is missing or unreadable,
        ' the Catch shows the message and every setting keeps its default.
        Dim ConfigFileName As String = Application.StartupPath & "\SpJrConfig.xml"
        Dim xdoc_JrMaintain As New System.Xml.XmlDocument
        ' Without a resolver the document does not fetch external DTDs or entities while loading.
        xdoc_JrMaintain.XmlResolver = Nothing
        Try
            xdoc_JrMaintain.Load(ConfigFileName)
            Dim xElem_Main As XmlElement = xdoc_JrMaintain.DocumentElement
            ' Settings are matched by order, not by element name. Reordering the elements in the
            ' file shifts every value into the wrong field, and children past index 21 are read
            ' but ignored.
            Dim xElem As XmlElement = xElem_Main.FirstChild
            For lngCnt As Long = 0 To xElem_Main.ChildNodes.Count - 1

                Select Case lngCnt

                    Case 0
                        ' The text node's string is converted implicitly to Long. A non-numeric
                        ' value or an empty element throws, which jumps to the Catch and leaves
                        ' this and all later fields at their defaults.
                        SpJrConfig.Mode = xElem.ChildNodes(0).Value             '１：標準（図書室）、２：特別活動（個人貸出）

                    Case 1
                        SpJrConfig.Flg_RentReturn = xElem.ChildNodes(0).Value   '０：しない、１：する

                    Case 2
                        SpJrConfig.Rireki = xElem.ChildNodes(0).Value           '０：消さない、１：消す

                    Case 3
                        SpJrConfig.Flg_Print = xElem.ChildNodes(0).Value        'レシート

                    Case 4
                        SpJrConfig.Flg_Yoyaku = xElem.ChildNodes(0).Value       '予約

                    Case 5
                        SpJrConfig.Flg_Jisseki = xElem.ChildNodes(0).Value      '実績

                    Case 6
                        SpJrConfig.Flg_BookName = xElem.ChildNodes(0).Value     '書名

                    Case 7
                        SpJrConfig.Flg_Jisseki2 = xElem.ChildNodes(0).Value     '冊数

                    Case 8
                        SpJrConfig.Flg_SeitoName = xElem.ChildNodes(0).Value    '生徒名

                    Case 9
                        SpJrConfig.Flg_YmdRep = xElem.ChildNodes(0).Value

                    Case 10
                        SpJrConfig.Flg_Cancel = xElem.ChildNodes(0).Value       '予約キャンセル

                    Case 11
                        SpJrConfig.Flg_StudentID = xElem.ChildNodes(0).Value    '生徒ＩＤ

                    Case 12
                        SpJrConfig.PenColor = xElem.ChildNodes(0).Value         'ペン色

                    Case 13
                        SpJrConfig.Img_OK_On = xElem.ChildNodes(0).Value

                    Case 14
                        ' An empty element has no child text node, so ChildNodes(0) is Nothing.
                        ' For the password this gives an empty string instead of throwing.
                        If xElem.ChildNodes(0) Is Nothing Then
                            SpJrConfig.ConfigPass = ""
                        Else
                            SpJrConfig.ConfigPass = Trim(xElem.ChildNodes(0).Value) 'パスワード
                        End If

                    Case 15
                        If xElem.ChildNodes(0) Is Nothing Then
                            ' When the element is empty, the directory comes from the registry
                            ' install path with "Database\" appended directly. For example,
                            ' "D:\App\" gives "D:\App\Database\". The fixed path below is used
                            ' only when the registry yields nothing.
                            If GetVer5DbPath_LocalMachine() <> "" Then
                                SpJrConfig.UseMstDir = GetVer5DbPath_LocalMachine() & "Database\"
                            Else
                                SpJrConfig.UseMstDir = ""
                            End If
                            If SpJrConfig.UseMstDir = "" Then
                                SpJrConfig.UseMstDir = "C:\Dornenia\SpVer5\Database\"
                            End If

                        Else
                            SpJrConfig.UseMstDir = Trim(xElem.ChildNodes(0).Value)
                        End If

                    Case 16
                        SpJrConfig.Flg_Wor = xElem.ChildNodes(0).Value

                    Case 17
                        SpJrConfig.Flg_Yayakumei = xElem.ChildNodes(0).Value

                    Case 18
                        SpJrConfig.Flg_RentRireki = xElem.ChildNodes(0).Value

                    Case 19
                        SpJrConfig.Flg_CuteLibrary = xElem.ChildNodes(0).Value

                    Case 20
                        SpJrConfig.Cl_StartPos = xElem.ChildNodes(0).Value

                    Case 21
                        SpJrConfig.Cl_WordCnt = xElem.ChildNodes(0).Value

                End Select

                ' Moves to the next sibling so that xElem matches the lngCnt index on the next
                ' pass.
                xElem = xElem.NextSibling

            Next lngCnt

            xdoc_JrMaintain = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the install path from HKLM read-only. It returns an empty string when the key is
    ''' absent or has no APPPATH value, which GetConfigData treats as not installed.
    ''' </summary>
    Private Function GetVer5DbPath_LocalMachine() As String

        'Software Entry
        Dim objReg As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Kyushu Dornenia\School PROV50", False)
        If objReg Is Nothing Then
            Return ""
        End If

        'Get Value
        Dim sVer5DbPath As String = CStr(objReg.GetValue("APPPATH", ""))
        ' Closes the key before returning so the registry handle is not kept open.
        objReg.Close()
        Return sVer5DbPath

    End Function

    Private Sub txt_IDOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_IDOK.Click

        Dim frm01_Jr As New frm_01_Main

        ' The ID is trimmed and compared without regard to case, so " admin " also opens the main
        ' form without consulting the stored password.
        If StrConv(txt_ID.Text.Trim, VbStrConv.Uppercase) = "ADMIN" Then

            frm01_Jr.Mode = SpJrConfig.Mode                            '１：標準（図書室）、２：特別活動（個人貸出）
            frm01_Jr.Flg_RentReturn = SpJrConfig.Flg_RentReturn        '０：しない、１：する
            frm01_Jr.Rireki = SpJrConfig.Rireki                        '０：消さない、１：消す
            frm01_Jr.Flg_RentRireki = SpJrConfig.Flg_RentRireki
            frm01_Jr.Flg_Print = SpJrConfig.Flg_Print
            frm01_Jr.Flg_Yoyaku = SpJrConfig.Flg_Yoyaku
            frm01_Jr.Flg_Jisseki = SpJrConfig.Flg_Jisseki
            frm01_Jr.Flg_BookName = SpJrConfig.Flg_BookName
            frm01_Jr.Flg_Jisseki2 = SpJrConfig.Flg_Jisseki2
            frm01_Jr.Flg_SeitoName = SpJrConfig.Flg_SeitoName
            frm01_Jr.Flg_YmdRep = SpJrConfig.Flg_YmdRep
            frm01_Jr.Flg_Cancel = SpJrConfig.Flg_Cancel
            frm01_Jr.Flg_StudentID = SpJrConfig.Flg_StudentID
            frm01_Jr.PenColor = SpJrConfig.PenColor
            frm01_Jr.Img_OK_On = SpJrConfig.Img_OK_On
            frm01_Jr.ConfigPass = SpJrConfig.ConfigPass
            frm01_Jr.UseMstDir = SpJrConfig.UseMstDir
            ' The directory goes both to the main form's property and straight into its text box,
            ' so the box shows the path before the form is displayed.
            frm01_Jr.txt_UseDir.Text = SpJrConfig.UseMstDir
            frm01_Jr.Flg_Wor = SpJrConfig.Flg_Wor
            frm01_Jr.Flg_Yayakumei = SpJrConfig.Flg_Yayakumei
            frm01_Jr.Flg_CuteLibrary = SpJrConfig.Flg_CuteLibrary
            ' Zero is shown as an empty box rather than "0". For example, Cl_StartPos 3 shows "3"
            ' and 0 shows "". IIf evaluates both branches and returns Object, which is converted
            ' to text.
            frm01_Jr.Txt_Cl_StartPos.Text = IIf(SpJrConfig.Cl_StartPos = 0, "", SpJrConfig.Cl_StartPos)
            frm01_Jr.Txt_Cl_WordCnt.Text = IIf(SpJrConfig.Cl_WordCnt = 0, "", SpJrConfig.Cl_WordCnt)

            frm01_Jr.Show()
            ' Hides rather than closes this form. Closing the startup form would end the
            ' application and take the main form with it.
            Me.Hide()

        Else
            ' Copies the same settings as the ADMIN branch; a change to the list of copied fields
            ' has to be made in both branches.
            If CheckID() = True Then
                frm01_Jr.Mode = SpJrConfig.Mode                            '１：標準（図書室）、２：特別活動（個人貸出）
                frm01_Jr.Flg_RentReturn = SpJrConfig.Flg_RentReturn        '０：しない、１：する
                frm01_Jr.Rireki = SpJrConfig.Rireki                        '０：消さない、１：消す
                frm01_Jr.Flg_RentRireki = SpJrConfig.Flg_RentRireki
                frm01_Jr.Flg_Print = SpJrConfig.Flg_Print
                frm01_Jr.Flg_Yoyaku = SpJrConfig.Flg_Yoyaku
                frm01_Jr.Flg_Jisseki = SpJrConfig.Flg_Jisseki
                frm01_Jr.Flg_BookName = SpJrConfig.Flg_BookName
                frm01_Jr.Flg_Jisseki2 = SpJrConfig.Flg_Jisseki2
                frm01_Jr.Flg_SeitoName = SpJrConfig.Flg_SeitoName
                frm01_Jr.Flg_YmdRep = SpJrConfig.Flg_YmdRep
                frm01_Jr.Flg_Cancel = SpJrConfig.Flg_Cancel
                frm01_Jr.Flg_StudentID = SpJrConfig.Flg_StudentID
                frm01_Jr.PenColor = SpJrConfig.PenColor
                frm01_Jr.Img_OK_On = SpJrConfig.Img_OK_On
                frm01_Jr.ConfigPass = SpJrConfig.ConfigPass
                frm01_Jr.UseMstDir = SpJrConfig.UseMstDir
                frm01_Jr.txt_UseDir.Text = SpJrConfig.UseMstDir
                frm01_Jr.Flg_Wor = SpJrConfig.Flg_Wor
                frm01_Jr.Flg_Yayakumei = SpJrConfig.Flg_Yayakumei
                frm01_Jr.Flg_CuteLibrary = SpJrConfig.Flg_CuteLibrary
                frm01_Jr.Txt_Cl_StartPos.Text = IIf(SpJrConfig.Cl_StartPos = 0, "", SpJrConfig.Cl_StartPos)
                frm01_Jr.Txt_Cl_WordCnt.Text = IIf(SpJrConfig.Cl_WordCnt = 0, "", SpJrConfig.Cl_WordCnt)

                frm01_Jr.Show()
                Me.Hide()
            Else
                MessageBox.Show("パスワードが違います。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Selecting the text lets the user type over the wrong entry at once.
                txt_ID.SelectAll()
                txt_ID.Focus()
            End If

        End If


    End Sub

    Private Function CheckID() As Boolean

        ' Both sides are trimmed and upper-cased, so the password match ignores case and
        ' surrounding spaces. For example, "Abc " matches a stored "abc".
        If StrConv(txt_ID.Text.Trim, VbStrConv.Uppercase) = StrConv(Trim(SpJrConfig.ConfigPass), VbStrConv.Uppercase) Then
            Return True
        Else
            Return False
        End If

    End Function

End Class

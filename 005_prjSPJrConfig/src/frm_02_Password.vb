''' <summary>
''' Lets the user replace the configuration password. The caller supplies the current password
''' through ConfigPass. Set checks the old entry against it and checks that both new entries agree,
''' then passes the new text to the main form's shared instance and closes. KeyPreview, set on load,
''' lets the form's KeyPress handler turn Enter into a move to the next control.
''' </summary>
Public Class frm_02_Password
    '********************************************************
    '* プロパティテンプレート
    Private Shared Instance As frm_02_Password
    '********************************************************

    Private PassWord_WK As String
    Public Property ConfigPass() As String
        Get
            Return PassWord_WK
        End Get
        Set(ByVal Value As String)
            PassWord_WK = Value
        End Set
    End Property


    Private Sub btn_Set_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Set.Click
        Dim frm01 As New frm_01_Main

        ' Both sides are upper-cased, so "abc" matches a stored "ABC"; on a mismatch only the
        ' old-password box is cleared.
        If StrConv(txt_Password_OLD.Text, vbUpperCase) <> StrConv(PassWord_WK, vbUpperCase) Then
            MsgBox("「旧パスワード」が一致しません。もう一度入力してください", MsgBoxStyle.Critical, Me.Text)
            txt_Password_OLD.Text = ""
            Exit Sub
        End If

        ' The new password is stored exactly as typed in the first box, though the two entries
        ' need only agree ignoring case.
        If StrConv(txt_Password_NEW1.Text, vbUpperCase) <> StrConv(txt_Password_NEW2.Text, vbUpperCase) Then
            MsgBox("「新パスワード」と「再入力」が一致しません。もう一度入力してください!", MsgBoxStyle.Critical, Me.Text)
            txt_Password_NEW1.Text = ""
            txt_Password_NEW2.Text = ""
            txt_Password_NEW1.Focus()
            Exit Sub
        End If

        '変更パスワードをMainに紐づけてフォームを閉じる
        frm_01_Main.Instance.ConfigPass = txt_Password_NEW1.Text
        Me.Close()
    End Sub

    Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
        Me.Close()
    End Sub

    Private Sub frm_02_Password_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '********************************************************
        '* プロパティテンプレート
        Me.KeyPreview = True
        Instance = Me
        '********************************************************
    End Sub

    Private Sub frm_02_Password_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress

        '********************************************************
        '* Enterキーで次のコントロールに移動
        If e.KeyChar = ChrW(Keys.Enter) Then
            ' Moves forward among tab-stop controls, including nested ones, wrapping past the
            ' last; Handled stops Enter from reaching the focused control.
            Call Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            e.Handled = True
        End If
        '********************************************************

    End Sub
End Class

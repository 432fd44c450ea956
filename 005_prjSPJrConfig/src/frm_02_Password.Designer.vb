<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_02_Password
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents lbl_Password_OLD As System.Windows.Forms.Label
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents btn_Set As System.Windows.Forms.Button
    Friend WithEvents txt_Password_OLD As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Password_NEW1 As System.Windows.Forms.Label
    Friend WithEvents txt_Password_NEW1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Password_NEW2 As System.Windows.Forms.Label
    Friend WithEvents txt_Password_NEW2 As System.Windows.Forms.TextBox

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txt_Password_OLD = New System.Windows.Forms.TextBox
        Me.lbl_Password_OLD = New System.Windows.Forms.Label
        Me.lbl_Password_NEW1 = New System.Windows.Forms.Label
        Me.txt_Password_NEW1 = New System.Windows.Forms.TextBox
        Me.lbl_Password_NEW2 = New System.Windows.Forms.Label
        Me.txt_Password_NEW2 = New System.Windows.Forms.TextBox
        Me.btn_Exit = New System.Windows.Forms.Button
        Me.btn_Set = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txt_Password_OLD
        '
        Me.txt_Password_OLD.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Password_OLD.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Password_OLD.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt_Password_OLD.Location = New System.Drawing.Point(184, 16)
        Me.txt_Password_OLD.Name = "txt_Password_OLD"
        Me.txt_Password_OLD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password_OLD.Size = New System.Drawing.Size(312, 28)
        Me.txt_Password_OLD.TabIndex = 0
        Me.txt_Password_OLD.Text = ""
        '
        'lbl_Password_OLD
        '
        Me.lbl_Password_OLD.BackColor = System.Drawing.Color.Blue
        Me.lbl_Password_OLD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Password_OLD.ForeColor = System.Drawing.Color.White
        Me.lbl_Password_OLD.Location = New System.Drawing.Point(8, 16)
        Me.lbl_Password_OLD.Name = "lbl_Password_OLD"
        Me.lbl_Password_OLD.Size = New System.Drawing.Size(160, 28)
        Me.lbl_Password_OLD.TabIndex = 4
        Me.lbl_Password_OLD.Text = "旧パスワード"
        Me.lbl_Password_OLD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Password_NEW1
        '
        Me.lbl_Password_NEW1.BackColor = System.Drawing.Color.Blue
        Me.lbl_Password_NEW1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Password_NEW1.ForeColor = System.Drawing.Color.White
        Me.lbl_Password_NEW1.Location = New System.Drawing.Point(8, 64)
        Me.lbl_Password_NEW1.Name = "lbl_Password_NEW1"
        Me.lbl_Password_NEW1.Size = New System.Drawing.Size(160, 28)
        Me.lbl_Password_NEW1.TabIndex = 6
        Me.lbl_Password_NEW1.Text = "新パスワード"
        Me.lbl_Password_NEW1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Password_NEW1
        '
        Me.txt_Password_NEW1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Password_NEW1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Password_NEW1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt_Password_NEW1.Location = New System.Drawing.Point(184, 64)
        Me.txt_Password_NEW1.Name = "txt_Password_NEW1"
        Me.txt_Password_NEW1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password_NEW1.Size = New System.Drawing.Size(312, 28)
        Me.txt_Password_NEW1.TabIndex = 1
        Me.txt_Password_NEW1.Text = ""
        '
        'lbl_Password_NEW2
        '
        Me.lbl_Password_NEW2.BackColor = System.Drawing.Color.Blue
        Me.lbl_Password_NEW2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Password_NEW2.ForeColor = System.Drawing.Color.White
        Me.lbl_Password_NEW2.Location = New System.Drawing.Point(8, 96)
        Me.lbl_Password_NEW2.Name = "lbl_Password_NEW2"
        Me.lbl_Password_NEW2.Size = New System.Drawing.Size(160, 28)
        Me.lbl_Password_NEW2.TabIndex = 8
        Me.lbl_Password_NEW2.Text = "再入力"
        Me.lbl_Password_NEW2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_Password_NEW2
        '
        Me.txt_Password_NEW2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Password_NEW2.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Password_NEW2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt_Password_NEW2.Location = New System.Drawing.Point(184, 96)
        Me.txt_Password_NEW2.Name = "txt_Password_NEW2"
        Me.txt_Password_NEW2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_Password_NEW2.Size = New System.Drawing.Size(312, 28)
        Me.txt_Password_NEW2.TabIndex = 2
        Me.txt_Password_NEW2.Text = ""
        '
        'btn_Exit
        '
        Me.btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Exit.Location = New System.Drawing.Point(344, 136)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(152, 56)
        Me.btn_Exit.TabIndex = 4
        Me.btn_Exit.Text = "戻　る"
        '
        'btn_Set
        '
        Me.btn_Set.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Set.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Set.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Set.Location = New System.Drawing.Point(184, 136)
        Me.btn_Set.Name = "btn_Set"
        Me.btn_Set.Size = New System.Drawing.Size(152, 56)
        Me.btn_Set.TabIndex = 3
        Me.btn_Set.Text = "登　録"
        '
        'frm_02_Password
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(10, 19)
        Me.ClientSize = New System.Drawing.Size(506, 200)
        Me.ControlBox = False
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.btn_Set)
        Me.Controls.Add(Me.lbl_Password_NEW2)
        Me.Controls.Add(Me.txt_Password_NEW2)
        Me.Controls.Add(Me.lbl_Password_NEW1)
        Me.Controls.Add(Me.txt_Password_NEW1)
        Me.Controls.Add(Me.lbl_Password_OLD)
        Me.Controls.Add(Me.txt_Password_OLD)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frm_02_Password"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "パスワード変更"
        Me.ResumeLayout(False)

    End Sub

End Class

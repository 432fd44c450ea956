<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_ProgressBar
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームは dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更してください。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents PB_ProgressBar As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frm_ProgressBar))
        Me.PB_ProgressBar = New System.Windows.Forms.PictureBox
        Me.lbl_Message = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'PB_ProgressBar
        '
        Me.PB_ProgressBar.Image = CType(resources.GetObject("PB_ProgressBar.Image"), System.Drawing.Image)
        Me.PB_ProgressBar.Location = New System.Drawing.Point(16, 88)
        Me.PB_ProgressBar.Name = "PB_ProgressBar"
        Me.PB_ProgressBar.Size = New System.Drawing.Size(400, 16)
        Me.PB_ProgressBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_ProgressBar.TabIndex = 15
        Me.PB_ProgressBar.TabStop = False
        '
        'lbl_Message
        '
        Me.lbl_Message.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Message.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Message.Location = New System.Drawing.Point(8, 4)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(424, 76)
        Me.lbl_Message.TabIndex = 14
        Me.lbl_Message.Text = "この処理にはご使用の環境によって時間がかかります。"
        Me.lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frm_ProgressBar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(434, 112)
        Me.ControlBox = False
        Me.Controls.Add(Me.PB_ProgressBar)
        Me.Controls.Add(Me.lbl_Message)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frm_ProgressBar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "検索中"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

#End Region


End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_25_Kojinn
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tblKojinRireki As System.Data.DataTable = New System.Data.DataTable()
    Friend WithEvents tblKasidasi_WK1 As System.Data.DataTable = New System.Data.DataTable()
    Friend WithEvents tblKasidasi_WK2 As System.Data.DataTable = New System.Data.DataTable()
    Friend WithEvents tblKasidasi_WK3 As System.Data.DataTable = New System.Data.DataTable()
    Friend WithEvents tblKasidasi_WK4 As System.Data.DataTable = New System.Data.DataTable()
    Friend WithEvents DataTable_WK As System.Data.DataTable = New System.Data.DataTable()

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DG_KojinnRireki = New System.Windows.Forms.DataGrid()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_Furigana = New System.Windows.Forms.Label()
        Me.txt_Date2 = New System.Windows.Forms.MaskedTextBox()
        Me.txt_Date1 = New System.Windows.Forms.MaskedTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lb_Kumi = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt_SeitoNo = New System.Windows.Forms.TextBox()
        Me.lb_Nen = New System.Windows.Forms.Label()
        Me.LBL = New System.Windows.Forms.Label()
        Me.PB_BarcodeLogo1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btu_Printing = New M_Button.M_Button()
        Me.Button7 = New M_Button.M_Button()
        Me.Panel1.SuspendLayout()
        CType(Me.DG_KojinnRireki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.DG_KojinnRireki)
        Me.Panel1.Font = New System.Drawing.Font("ＭＳ 明朝", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Panel1.Location = New System.Drawing.Point(8, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(990, 484)
        Me.Panel1.TabIndex = 13
        '
        'DG_KojinnRireki
        '
        Me.DG_KojinnRireki.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.DG_KojinnRireki.CaptionBackColor = System.Drawing.Color.AliceBlue
        Me.DG_KojinnRireki.CaptionFont = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_KojinnRireki.DataMember = ""
        Me.DG_KojinnRireki.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG_KojinnRireki.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DG_KojinnRireki.HeaderBackColor = System.Drawing.SystemColors.ControlDark
        Me.DG_KojinnRireki.HeaderForeColor = System.Drawing.Color.White
        Me.DG_KojinnRireki.Location = New System.Drawing.Point(0, 0)
        Me.DG_KojinnRireki.Name = "DG_KojinnRireki"
        Me.DG_KojinnRireki.Size = New System.Drawing.Size(990, 484)
        Me.DG_KojinnRireki.TabIndex = 0
        Me.DG_KojinnRireki.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.BackColor = System.Drawing.Color.AliceBlue
        Me.GroupBox1.Controls.Add(Me.lbl_Furigana)
        Me.GroupBox1.Controls.Add(Me.txt_Date2)
        Me.GroupBox1.Controls.Add(Me.txt_Date1)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lb_Kumi)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txt_SeitoNo)
        Me.GroupBox1.Controls.Add(Me.lb_Nen)
        Me.GroupBox1.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.Magenta
        Me.GroupBox1.Location = New System.Drawing.Point(4, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(986, 120)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'lbl_Furigana
        '
        Me.lbl_Furigana.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Furigana.BackColor = System.Drawing.Color.White
        Me.lbl_Furigana.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Furigana.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Furigana.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Furigana.Location = New System.Drawing.Point(496, 26)
        Me.lbl_Furigana.Name = "lbl_Furigana"
        Me.lbl_Furigana.Size = New System.Drawing.Size(470, 26)
        Me.lbl_Furigana.TabIndex = 342
        Me.lbl_Furigana.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Date2
        '
        Me.txt_Date2.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date2.Location = New System.Drawing.Point(312, 72)
        Me.txt_Date2.Mask = "####/##/##"
        Me.txt_Date2.Name = "txt_Date2"
        Me.txt_Date2.Size = New System.Drawing.Size(144, 28)
        Me.txt_Date2.TabIndex = 341
        Me.txt_Date2.Text = "____/__/__"
        '
        'txt_Date1
        '
        Me.txt_Date1.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Date1.Location = New System.Drawing.Point(120, 72)
        Me.txt_Date1.Mask = "####/##/##"
        Me.txt_Date1.Name = "txt_Date1"
        Me.txt_Date1.Size = New System.Drawing.Size(144, 28)
        Me.txt_Date1.TabIndex = 340
        Me.txt_Date1.Text = "____/__/__"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(280, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 23)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "～"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Blue
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(8, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 23)
        Me.Label7.TabIndex = 10
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(432, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 26)
        Me.Label5.TabIndex = 8
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_Kumi
        '
        Me.lb_Kumi.BackColor = System.Drawing.Color.White
        Me.lb_Kumi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_Kumi.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Kumi.ForeColor = System.Drawing.Color.Black
        Me.lb_Kumi.Location = New System.Drawing.Point(376, 24)
        Me.lb_Kumi.Name = "lb_Kumi"
        Me.lb_Kumi.Size = New System.Drawing.Size(48, 26)
        Me.lb_Kumi.TabIndex = 7
        Me.lb_Kumi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(320, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 26)
        Me.Label3.TabIndex = 6
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Blue
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_SeitoNo
        '
        Me.txt_SeitoNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_SeitoNo.Location = New System.Drawing.Point(120, 24)
        Me.txt_SeitoNo.Name = "txt_SeitoNo"
        Me.txt_SeitoNo.Size = New System.Drawing.Size(136, 28)
        Me.txt_SeitoNo.TabIndex = 0
        Me.txt_SeitoNo.Text = ""
        Me.txt_SeitoNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txt_SeitoNo, "りようカードのばんごうをにゅうりょくしてください。")
        '
        'lb_Nen
        '
        Me.lb_Nen.BackColor = System.Drawing.Color.White
        Me.lb_Nen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_Nen.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lb_Nen.ForeColor = System.Drawing.Color.Black
        Me.lb_Nen.Location = New System.Drawing.Point(272, 24)
        Me.lb_Nen.Name = "lb_Nen"
        Me.lb_Nen.Size = New System.Drawing.Size(48, 26)
        Me.lb_Nen.TabIndex = 5
        Me.lb_Nen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL
        '
        Me.LBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LBL.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LBL.Location = New System.Drawing.Point(80, 660)
        Me.LBL.Name = "LBL"
        Me.LBL.Size = New System.Drawing.Size(424, 24)
        Me.LBL.TabIndex = 17
        Me.LBL.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LBL.Visible = False
        '
        'PB_BarcodeLogo1
        '
        Me.PB_BarcodeLogo1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PB_BarcodeLogo1.Location = New System.Drawing.Point(8, 628)
        Me.PB_BarcodeLogo1.Name = "PB_BarcodeLogo1"
        Me.PB_BarcodeLogo1.Size = New System.Drawing.Size(72, 64)
        Me.PB_BarcodeLogo1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_BarcodeLogo1.TabIndex = 18
        Me.PB_BarcodeLogo1.TabStop = False
        '
        'btu_Printing
        '
        Me.btu_Printing.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.btu_Printing.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.btu_Printing.BtnStyle = M_Button.emunType.XPStyle.Flat
        Me.btu_Printing.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btu_Printing.Location = New System.Drawing.Point(712, 632)
        Me.btu_Printing.Name = "btu_Printing"
        Me.btu_Printing.Size = New System.Drawing.Size(136, 56)
        Me.btu_Printing.TabIndex = 19
        Me.btu_Printing.Text = "クリア"
        '
        'Button7
        '
        Me.Button7.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.Button7.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.Button7.BtnStyle = M_Button.emunType.XPStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button7.Location = New System.Drawing.Point(864, 632)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(136, 56)
        Me.Button7.TabIndex = 20
        '
        'frm_25_Kojinn
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1006, 696)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.btu_Printing)
        Me.Controls.Add(Me.PB_BarcodeLogo1)
        Me.Controls.Add(Me.LBL)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_25_Kojinn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        CType(Me.DG_KojinnRireki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lb_Kumi As System.Windows.Forms.Label
    Friend WithEvents lb_Nen As System.Windows.Forms.Label
    Friend WithEvents txt_SeitoNo As System.Windows.Forms.TextBox
    Friend WithEvents DG_KojinnRireki As System.Windows.Forms.DataGrid
    Friend WithEvents txt_Date2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txt_Date1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lbl_Furigana As System.Windows.Forms.Label
    Friend WithEvents LBL As System.Windows.Forms.Label
    Friend WithEvents PB_BarcodeLogo1 As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btu_Printing As M_Button.M_Button
    Friend WithEvents Button7 As M_Button.M_Button
End Class

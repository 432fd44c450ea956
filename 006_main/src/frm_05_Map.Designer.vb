Partial Class frm_05_Map
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_05_Map))
        Me.Panel_Header = New System.Windows.Forms.Panel()
        Me.Btn_Clear = New M_Button.M_Button()
        Me.Btn_Exit = New M_Button.M_Button()
        Me.txt_No = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lbl_NameKana = New System.Windows.Forms.Label()
        Me.lbl_Name = New System.Windows.Forms.Label()
        Me.lbl_Name_Etc = New System.Windows.Forms.Label()
        Me.lbl_ClassNo_Etc = New System.Windows.Forms.Label()
        Me.lbl_ClassNo = New System.Windows.Forms.Label()
        Me.lbl_Class_Etc = New System.Windows.Forms.Label()
        Me.lbl_Class = New System.Windows.Forms.Label()
        Me.lbl_Gakunen_Etc = New System.Windows.Forms.Label()
        Me.lbl_Gakunen = New System.Windows.Forms.Label()
        Me.lbl_Mesage = New System.Windows.Forms.Label()
        Me.Panel_Map = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.P00 = New System.Windows.Forms.Label()
        Me.P20 = New System.Windows.Forms.Label()
        Me.P19 = New System.Windows.Forms.Label()
        Me.P18 = New System.Windows.Forms.Label()
        Me.P17 = New System.Windows.Forms.Label()
        Me.P16 = New System.Windows.Forms.Label()
        Me.P15 = New System.Windows.Forms.Label()
        Me.P14 = New System.Windows.Forms.Label()
        Me.P13 = New System.Windows.Forms.Label()
        Me.P12 = New System.Windows.Forms.Label()
        Me.P11 = New System.Windows.Forms.Label()
        Me.P10 = New System.Windows.Forms.Label()
        Me.P09 = New System.Windows.Forms.Label()
        Me.P08 = New System.Windows.Forms.Label()
        Me.P07 = New System.Windows.Forms.Label()
        Me.P06 = New System.Windows.Forms.Label()
        Me.P05 = New System.Windows.Forms.Label()
        Me.P04 = New System.Windows.Forms.Label()
        Me.P03 = New System.Windows.Forms.Label()
        Me.P02 = New System.Windows.Forms.Label()
        Me.P01 = New System.Windows.Forms.Label()
        Me.PB_5 = New System.Windows.Forms.PictureBox()
        Me.PB_4 = New System.Windows.Forms.PictureBox()
        Me.PB_3 = New System.Windows.Forms.PictureBox()
        Me.PB_2 = New System.Windows.Forms.PictureBox()
        Me.PB_1 = New System.Windows.Forms.PictureBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.txt_End_1_Y = New System.Windows.Forms.TextBox()
        Me.txt_End_1_X = New System.Windows.Forms.TextBox()
        Me.txt_Start_1_Y = New System.Windows.Forms.TextBox()
        Me.txt_Start_1_X = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txt_Contorol_2_Y = New System.Windows.Forms.TextBox()
        Me.txt_Contorol_2_X = New System.Windows.Forms.TextBox()
        Me.txt_Contorol_1_Y = New System.Windows.Forms.TextBox()
        Me.txt_Contorol_1_X = New System.Windows.Forms.TextBox()
        Me.lbl_WorldCount = New System.Windows.Forms.Label()
        Me.lbl_Count_Etc = New System.Windows.Forms.Label()
        Me.txt_Count = New System.Windows.Forms.Label()
        Me.txt_WorldCount = New System.Windows.Forms.Label()
        Me.txt_WorkPoint = New System.Windows.Forms.Label()
        Me.PB_Map = New System.Windows.Forms.PictureBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Txt_School_Mode = New System.Windows.Forms.TextBox()
        Me.txt_WK_Point = New System.Windows.Forms.TextBox()
        Me.txt_WK_Kaisu = New System.Windows.Forms.TextBox()
        Me.Panel_Header.SuspendLayout()
        Me.Panel_Map.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Map, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_Header
        '
        Me.Panel_Header.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Header.Controls.Add(Me.txt_WK_Kaisu)
        Me.Panel_Header.Controls.Add(Me.txt_WK_Point)
        Me.Panel_Header.Controls.Add(Me.Txt_School_Mode)
        Me.Panel_Header.Controls.Add(Me.Btn_Clear)
        Me.Panel_Header.Controls.Add(Me.Btn_Exit)
        Me.Panel_Header.Controls.Add(Me.txt_No)
        Me.Panel_Header.Controls.Add(Me.Button3)
        Me.Panel_Header.Controls.Add(Me.Button1)
        Me.Panel_Header.Controls.Add(Me.lbl_NameKana)
        Me.Panel_Header.Controls.Add(Me.lbl_Name)
        Me.Panel_Header.Controls.Add(Me.lbl_Name_Etc)
        Me.Panel_Header.Controls.Add(Me.lbl_ClassNo_Etc)
        Me.Panel_Header.Controls.Add(Me.lbl_ClassNo)
        Me.Panel_Header.Controls.Add(Me.lbl_Class_Etc)
        Me.Panel_Header.Controls.Add(Me.lbl_Class)
        Me.Panel_Header.Controls.Add(Me.lbl_Gakunen_Etc)
        Me.Panel_Header.Controls.Add(Me.lbl_Gakunen)
        Me.Panel_Header.Controls.Add(Me.lbl_Mesage)
        Me.Panel_Header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_Header.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Header.Name = "Panel_Header"
        Me.Panel_Header.Size = New System.Drawing.Size(1006, 88)
        Me.Panel_Header.TabIndex = 0
        '
        'Btn_Clear
        '
        Me.Btn_Clear.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.Btn_Clear.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.Btn_Clear.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.Btn_Clear.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Clear.Location = New System.Drawing.Point(856, 8)
        Me.Btn_Clear.Name = "Btn_Clear"
        Me.Btn_Clear.Size = New System.Drawing.Size(136, 32)
        Me.Btn_Clear.TabIndex = 50
        Me.Btn_Clear.Text = "クリア"
        '
        'Btn_Exit
        '
        Me.Btn_Exit.AdjustImageLocation = New System.Drawing.Point(0, 0)
        Me.Btn_Exit.BtnShape = M_Button.emunType.BtnShape.Rectangle
        Me.Btn_Exit.BtnStyle = M_Button.emunType.XPStyle.OliveGreen
        Me.Btn_Exit.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Btn_Exit.Location = New System.Drawing.Point(856, 48)
        Me.Btn_Exit.Name = "Btn_Exit"
        Me.Btn_Exit.Size = New System.Drawing.Size(136, 32)
        Me.Btn_Exit.TabIndex = 49
        Me.Btn_Exit.Text = "もどる"
        '
        'txt_No
        '
        Me.txt_No.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_No.Location = New System.Drawing.Point(8, 48)
        Me.txt_No.Name = "txt_No"
        Me.txt_No.Size = New System.Drawing.Size(136, 26)
        Me.txt_No.TabIndex = 48
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(456, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(40, 24)
        Me.Button3.TabIndex = 1
        Me.Button3.TabStop = False
        Me.Button3.Text = "Button3"
        Me.Button3.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(496, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 24)
        Me.Button1.TabIndex = 47
        Me.Button1.TabStop = False
        Me.Button1.Text = "Button1"
        Me.Button1.Visible = False
        '
        'lbl_NameKana
        '
        Me.lbl_NameKana.BackColor = System.Drawing.Color.White
        Me.lbl_NameKana.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_NameKana.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_NameKana.Location = New System.Drawing.Point(568, 48)
        Me.lbl_NameKana.Name = "lbl_NameKana"
        Me.lbl_NameKana.Size = New System.Drawing.Size(232, 32)
        Me.lbl_NameKana.TabIndex = 44
        Me.lbl_NameKana.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Name
        '
        Me.lbl_Name.BackColor = System.Drawing.Color.White
        Me.lbl_Name.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Name.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Name.Location = New System.Drawing.Point(568, 8)
        Me.lbl_Name.Name = "lbl_Name"
        Me.lbl_Name.Size = New System.Drawing.Size(232, 32)
        Me.lbl_Name.TabIndex = 43
        Me.lbl_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Name_Etc
        '
        Me.lbl_Name_Etc.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Name_Etc.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Name_Etc.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Name_Etc.Location = New System.Drawing.Point(496, 15)
        Me.lbl_Name_Etc.Name = "lbl_Name_Etc"
        Me.lbl_Name_Etc.Size = New System.Drawing.Size(72, 24)
        Me.lbl_Name_Etc.TabIndex = 42
        Me.lbl_Name_Etc.Text = "なまえ"
        Me.lbl_Name_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_ClassNo_Etc
        '
        Me.lbl_ClassNo_Etc.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ClassNo_Etc.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_ClassNo_Etc.ForeColor = System.Drawing.Color.Blue
        Me.lbl_ClassNo_Etc.Location = New System.Drawing.Point(440, 56)
        Me.lbl_ClassNo_Etc.Name = "lbl_ClassNo_Etc"
        Me.lbl_ClassNo_Etc.Size = New System.Drawing.Size(48, 24)
        Me.lbl_ClassNo_Etc.TabIndex = 41
        Me.lbl_ClassNo_Etc.Text = "ばん"
        Me.lbl_ClassNo_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_ClassNo
        '
        Me.lbl_ClassNo.BackColor = System.Drawing.Color.White
        Me.lbl_ClassNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_ClassNo.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_ClassNo.Location = New System.Drawing.Point(392, 48)
        Me.lbl_ClassNo.Name = "lbl_ClassNo"
        Me.lbl_ClassNo.Size = New System.Drawing.Size(40, 32)
        Me.lbl_ClassNo.TabIndex = 40
        Me.lbl_ClassNo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Class_Etc
        '
        Me.lbl_Class_Etc.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Class_Etc.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Class_Etc.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Class_Etc.Location = New System.Drawing.Point(336, 56)
        Me.lbl_Class_Etc.Name = "lbl_Class_Etc"
        Me.lbl_Class_Etc.Size = New System.Drawing.Size(48, 24)
        Me.lbl_Class_Etc.TabIndex = 39
        Me.lbl_Class_Etc.Text = "くみ"
        Me.lbl_Class_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Class
        '
        Me.lbl_Class.BackColor = System.Drawing.Color.White
        Me.lbl_Class.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Class.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Class.Location = New System.Drawing.Point(288, 48)
        Me.lbl_Class.Name = "lbl_Class"
        Me.lbl_Class.Size = New System.Drawing.Size(40, 32)
        Me.lbl_Class.TabIndex = 38
        Me.lbl_Class.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Gakunen_Etc
        '
        Me.lbl_Gakunen_Etc.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Gakunen_Etc.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakunen_Etc.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Gakunen_Etc.Location = New System.Drawing.Point(232, 56)
        Me.lbl_Gakunen_Etc.Name = "lbl_Gakunen_Etc"
        Me.lbl_Gakunen_Etc.Size = New System.Drawing.Size(48, 24)
        Me.lbl_Gakunen_Etc.TabIndex = 37
        Me.lbl_Gakunen_Etc.Text = "ねん"
        Me.lbl_Gakunen_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Gakunen
        '
        Me.lbl_Gakunen.BackColor = System.Drawing.Color.White
        Me.lbl_Gakunen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_Gakunen.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Gakunen.Location = New System.Drawing.Point(184, 48)
        Me.lbl_Gakunen.Name = "lbl_Gakunen"
        Me.lbl_Gakunen.Size = New System.Drawing.Size(40, 32)
        Me.lbl_Gakunen.TabIndex = 36
        Me.lbl_Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_Mesage
        '
        Me.lbl_Mesage.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Mesage.ForeColor = System.Drawing.Color.Red
        Me.lbl_Mesage.Location = New System.Drawing.Point(8, 15)
        Me.lbl_Mesage.Name = "lbl_Mesage"
        Me.lbl_Mesage.Size = New System.Drawing.Size(448, 24)
        Me.lbl_Mesage.TabIndex = 34
        Me.lbl_Mesage.Text = "りようカードをにゅうりょくしてください。"
        '
        'Panel_Map
        '
        Me.Panel_Map.Controls.Add(Me.PictureBox1)
        Me.Panel_Map.Controls.Add(Me.Button5)
        Me.Panel_Map.Controls.Add(Me.P00)
        Me.Panel_Map.Controls.Add(Me.P20)
        Me.Panel_Map.Controls.Add(Me.P19)
        Me.Panel_Map.Controls.Add(Me.P18)
        Me.Panel_Map.Controls.Add(Me.P17)
        Me.Panel_Map.Controls.Add(Me.P16)
        Me.Panel_Map.Controls.Add(Me.P15)
        Me.Panel_Map.Controls.Add(Me.P14)
        Me.Panel_Map.Controls.Add(Me.P13)
        Me.Panel_Map.Controls.Add(Me.P12)
        Me.Panel_Map.Controls.Add(Me.P11)
        Me.Panel_Map.Controls.Add(Me.P10)
        Me.Panel_Map.Controls.Add(Me.P09)
        Me.Panel_Map.Controls.Add(Me.P08)
        Me.Panel_Map.Controls.Add(Me.P07)
        Me.Panel_Map.Controls.Add(Me.P06)
        Me.Panel_Map.Controls.Add(Me.P05)
        Me.Panel_Map.Controls.Add(Me.P04)
        Me.Panel_Map.Controls.Add(Me.P03)
        Me.Panel_Map.Controls.Add(Me.P02)
        Me.Panel_Map.Controls.Add(Me.P01)
        Me.Panel_Map.Controls.Add(Me.PB_5)
        Me.Panel_Map.Controls.Add(Me.PB_4)
        Me.Panel_Map.Controls.Add(Me.PB_3)
        Me.Panel_Map.Controls.Add(Me.PB_2)
        Me.Panel_Map.Controls.Add(Me.PB_1)
        Me.Panel_Map.Controls.Add(Me.Button4)
        Me.Panel_Map.Controls.Add(Me.txt_End_1_Y)
        Me.Panel_Map.Controls.Add(Me.txt_End_1_X)
        Me.Panel_Map.Controls.Add(Me.txt_Start_1_Y)
        Me.Panel_Map.Controls.Add(Me.txt_Start_1_X)
        Me.Panel_Map.Controls.Add(Me.Button2)
        Me.Panel_Map.Controls.Add(Me.txt_Contorol_2_Y)
        Me.Panel_Map.Controls.Add(Me.txt_Contorol_2_X)
        Me.Panel_Map.Controls.Add(Me.txt_Contorol_1_Y)
        Me.Panel_Map.Controls.Add(Me.txt_Contorol_1_X)
        Me.Panel_Map.Controls.Add(Me.lbl_WorldCount)
        Me.Panel_Map.Controls.Add(Me.lbl_Count_Etc)
        Me.Panel_Map.Controls.Add(Me.txt_Count)
        Me.Panel_Map.Controls.Add(Me.txt_WorldCount)
        Me.Panel_Map.Controls.Add(Me.txt_WorkPoint)
        Me.Panel_Map.Controls.Add(Me.PB_Map)
        Me.Panel_Map.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Map.Location = New System.Drawing.Point(0, 88)
        Me.Panel_Map.Name = "Panel_Map"
        Me.Panel_Map.Size = New System.Drawing.Size(1006, 612)
        Me.Panel_Map.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(56, 368)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 50)
        Me.PictureBox1.TabIndex = 87
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.BackColor = System.Drawing.Color.Blue
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button5.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button5.ForeColor = System.Drawing.Color.Black
        Me.Button5.Location = New System.Drawing.Point(460, 461)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(160, 56)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "いんさつ"
        Me.Button5.UseVisualStyleBackColor = False
        Me.Button5.Visible = False
        '
        'P00
        '
        Me.P00.Image = CType(resources.GetObject("P00.Image"), System.Drawing.Image)
        Me.P00.Location = New System.Drawing.Point(156, 464)
        Me.P00.Name = "P00"
        Me.P00.Size = New System.Drawing.Size(16, 16)
        Me.P00.TabIndex = 86
        Me.ToolTip1.SetToolTip(Me.P00, "きぼうほう（みなみアフリカ）")
        '
        'P20
        '
        Me.P20.Image = CType(resources.GetObject("P20.Image"), System.Drawing.Image)
        Me.P20.Location = New System.Drawing.Point(866, 542)
        Me.P20.Name = "P20"
        Me.P20.Size = New System.Drawing.Size(16, 16)
        Me.P20.TabIndex = 85
        Me.ToolTip1.SetToolTip(Me.P20, "プンタアレナス（チリ）")
        '
        'P19
        '
        Me.P19.Image = CType(resources.GetObject("P19.Image"), System.Drawing.Image)
        Me.P19.Location = New System.Drawing.Point(894, 505)
        Me.P19.Name = "P19"
        Me.P19.Size = New System.Drawing.Size(16, 16)
        Me.P19.TabIndex = 84
        Me.ToolTip1.SetToolTip(Me.P19, "コモドロリバダビア(アルゼンチン)")
        '
        'P18
        '
        Me.P18.Image = CType(resources.GetObject("P18.Image"), System.Drawing.Image)
        Me.P18.Location = New System.Drawing.Point(896, 443)
        Me.P18.Name = "P18"
        Me.P18.Size = New System.Drawing.Size(16, 16)
        Me.P18.TabIndex = 83
        Me.ToolTip1.SetToolTip(Me.P18, "ラパス(ボリビア)")
        '
        'P17
        '
        Me.P17.Image = CType(resources.GetObject("P17.Image"), System.Drawing.Image)
        Me.P17.Location = New System.Drawing.Point(874, 381)
        Me.P17.Name = "P17"
        Me.P17.Size = New System.Drawing.Size(16, 16)
        Me.P17.TabIndex = 82
        Me.ToolTip1.SetToolTip(Me.P17, "キト(エクアドル)")
        '
        'P16
        '
        Me.P16.Image = CType(resources.GetObject("P16.Image"), System.Drawing.Image)
        Me.P16.Location = New System.Drawing.Point(798, 293)
        Me.P16.Name = "P16"
        Me.P16.Size = New System.Drawing.Size(16, 16)
        Me.P16.TabIndex = 81
        Me.ToolTip1.SetToolTip(Me.P16, "チワワ(メキシコ)")
        '
        'P15
        '
        Me.P15.Image = CType(resources.GetObject("P15.Image"), System.Drawing.Image)
        Me.P15.Location = New System.Drawing.Point(745, 203)
        Me.P15.Name = "P15"
        Me.P15.Size = New System.Drawing.Size(16, 16)
        Me.P15.TabIndex = 80
        Me.ToolTip1.SetToolTip(Me.P15, "サンフランシスコ(アメリカ)")
        '
        'P14
        '
        Me.P14.Image = CType(resources.GetObject("P14.Image"), System.Drawing.Image)
        Me.P14.Location = New System.Drawing.Point(674, 137)
        Me.P14.Name = "P14"
        Me.P14.Size = New System.Drawing.Size(16, 16)
        Me.P14.TabIndex = 79
        Me.ToolTip1.SetToolTip(Me.P14, "ホワイトホース(カナダ)")
        '
        'P13
        '
        Me.P13.Image = CType(resources.GetObject("P13.Image"), System.Drawing.Image)
        Me.P13.Location = New System.Drawing.Point(584, 104)
        Me.P13.Name = "P13"
        Me.P13.Size = New System.Drawing.Size(16, 16)
        Me.P13.TabIndex = 78
        Me.ToolTip1.SetToolTip(Me.P13, "アナディル(ロシア)")
        '
        'P12
        '
        Me.P12.Image = CType(resources.GetObject("P12.Image"), System.Drawing.Image)
        Me.P12.Location = New System.Drawing.Point(447, 171)
        Me.P12.Name = "P12"
        Me.P12.Size = New System.Drawing.Size(16, 16)
        Me.P12.TabIndex = 77
        Me.ToolTip1.SetToolTip(Me.P12, "ハバロフスク(ロシア)")
        '
        'P11
        '
        Me.P11.Image = CType(resources.GetObject("P11.Image"), System.Drawing.Image)
        Me.P11.Location = New System.Drawing.Point(461, 259)
        Me.P11.Name = "P11"
        Me.P11.Size = New System.Drawing.Size(16, 16)
        Me.P11.TabIndex = 76
        Me.ToolTip1.SetToolTip(Me.P11, "とうきょう（にほん）")
        '
        'P10
        '
        Me.P10.Image = CType(resources.GetObject("P10.Image"), System.Drawing.Image)
        Me.P10.Location = New System.Drawing.Point(389, 237)
        Me.P10.Name = "P10"
        Me.P10.Size = New System.Drawing.Size(16, 16)
        Me.P10.TabIndex = 75
        Me.ToolTip1.SetToolTip(Me.P10, "ウランバートル(モンゴル)")
        '
        'P09
        '
        Me.P09.Image = CType(resources.GetObject("P09.Image"), System.Drawing.Image)
        Me.P09.Location = New System.Drawing.Point(365, 287)
        Me.P09.Name = "P09"
        Me.P09.Size = New System.Drawing.Size(16, 16)
        Me.P09.TabIndex = 74
        Me.ToolTip1.SetToolTip(Me.P09, "せいと(ちゅうごく)")
        '
        'P08
        '
        Me.P08.Image = CType(resources.GetObject("P08.Image"), System.Drawing.Image)
        Me.P08.Location = New System.Drawing.Point(301, 303)
        Me.P08.Name = "P08"
        Me.P08.Size = New System.Drawing.Size(16, 16)
        Me.P08.TabIndex = 73
        Me.ToolTip1.SetToolTip(Me.P08, "カトマンズ(ネパール)")
        '
        'P07
        '
        Me.P07.Image = CType(resources.GetObject("P07.Image"), System.Drawing.Image)
        Me.P07.Location = New System.Drawing.Point(247, 273)
        Me.P07.Name = "P07"
        Me.P07.Size = New System.Drawing.Size(16, 16)
        Me.P07.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.P07, "カブール(アフガニスタン)")
        '
        'P06
        '
        Me.P06.Image = CType(resources.GetObject("P06.Image"), System.Drawing.Image)
        Me.P06.Location = New System.Drawing.Point(201, 243)
        Me.P06.Name = "P06"
        Me.P06.Size = New System.Drawing.Size(16, 16)
        Me.P06.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.P06, "バクー(アゼルバイジャン)")
        '
        'P05
        '
        Me.P05.Image = CType(resources.GetObject("P05.Image"), System.Drawing.Image)
        Me.P05.Location = New System.Drawing.Point(147, 217)
        Me.P05.Name = "P05"
        Me.P05.Size = New System.Drawing.Size(16, 16)
        Me.P05.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.P05, "ヴァルナ(ブルガリア)")
        '
        'P04
        '
        Me.P04.Image = CType(resources.GetObject("P04.Image"), System.Drawing.Image)
        Me.P04.Location = New System.Drawing.Point(77, 217)
        Me.P04.Name = "P04"
        Me.P04.Size = New System.Drawing.Size(16, 16)
        Me.P04.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.P04, "グルノーブル（フランス）")
        '
        'P03
        '
        Me.P03.Image = CType(resources.GetObject("P03.Image"), System.Drawing.Image)
        Me.P03.Location = New System.Drawing.Point(51, 267)
        Me.P03.Name = "P03"
        Me.P03.Size = New System.Drawing.Size(16, 16)
        Me.P03.TabIndex = 68
        Me.ToolTip1.SetToolTip(Me.P03, "カサブランカ（モロッコ）")
        '
        'P02
        '
        Me.P02.Image = CType(resources.GetObject("P02.Image"), System.Drawing.Image)
        Me.P02.Location = New System.Drawing.Point(101, 335)
        Me.P02.Name = "P02"
        Me.P02.Size = New System.Drawing.Size(16, 16)
        Me.P02.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.P02, "トンブクトゥ（マリ）")
        '
        'P01
        '
        Me.P01.Image = CType(resources.GetObject("P01.Image"), System.Drawing.Image)
        Me.P01.Location = New System.Drawing.Point(121, 443)
        Me.P01.Name = "P01"
        Me.P01.Size = New System.Drawing.Size(16, 16)
        Me.P01.TabIndex = 66
        Me.ToolTip1.SetToolTip(Me.P01, "オカハンジャ（ナミビア）")
        '
        'PB_5
        '
        Me.PB_5.Location = New System.Drawing.Point(376, 24)
        Me.PB_5.Name = "PB_5"
        Me.PB_5.Size = New System.Drawing.Size(100, 136)
        Me.PB_5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_5.TabIndex = 65
        Me.PB_5.TabStop = False
        Me.PB_5.Visible = False
        '
        'PB_4
        '
        Me.PB_4.Location = New System.Drawing.Point(848, 112)
        Me.PB_4.Name = "PB_4"
        Me.PB_4.Size = New System.Drawing.Size(100, 136)
        Me.PB_4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_4.TabIndex = 64
        Me.PB_4.TabStop = False
        Me.PB_4.Visible = False
        '
        'PB_3
        '
        Me.PB_3.Location = New System.Drawing.Point(384, 392)
        Me.PB_3.Name = "PB_3"
        Me.PB_3.Size = New System.Drawing.Size(100, 136)
        Me.PB_3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_3.TabIndex = 63
        Me.PB_3.TabStop = False
        Me.PB_3.Visible = False
        '
        'PB_2
        '
        Me.PB_2.Location = New System.Drawing.Point(560, 248)
        Me.PB_2.Name = "PB_2"
        Me.PB_2.Size = New System.Drawing.Size(100, 136)
        Me.PB_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_2.TabIndex = 62
        Me.PB_2.TabStop = False
        Me.PB_2.Visible = False
        '
        'PB_1
        '
        Me.PB_1.Location = New System.Drawing.Point(568, 248)
        Me.PB_1.Name = "PB_1"
        Me.PB_1.Size = New System.Drawing.Size(100, 136)
        Me.PB_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_1.TabIndex = 61
        Me.PB_1.TabStop = False
        Me.PB_1.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(280, 64)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(112, 24)
        Me.Button4.TabIndex = 1
        Me.Button4.TabStop = False
        Me.Button4.Text = "始点･終点で直線"
        Me.Button4.Visible = False
        '
        'txt_End_1_Y
        '
        Me.txt_End_1_Y.Location = New System.Drawing.Point(232, 136)
        Me.txt_End_1_Y.Name = "txt_End_1_Y"
        Me.txt_End_1_Y.Size = New System.Drawing.Size(40, 19)
        Me.txt_End_1_Y.TabIndex = 59
        Me.txt_End_1_Y.TabStop = False
        Me.txt_End_1_Y.Text = "217"
        Me.txt_End_1_Y.Visible = False
        '
        'txt_End_1_X
        '
        Me.txt_End_1_X.Location = New System.Drawing.Point(184, 136)
        Me.txt_End_1_X.Name = "txt_End_1_X"
        Me.txt_End_1_X.Size = New System.Drawing.Size(40, 19)
        Me.txt_End_1_X.TabIndex = 58
        Me.txt_End_1_X.TabStop = False
        Me.txt_End_1_X.Text = "77"
        Me.txt_End_1_X.Visible = False
        '
        'txt_Start_1_Y
        '
        Me.txt_Start_1_Y.Location = New System.Drawing.Point(232, 64)
        Me.txt_Start_1_Y.Name = "txt_Start_1_Y"
        Me.txt_Start_1_Y.Size = New System.Drawing.Size(40, 19)
        Me.txt_Start_1_Y.TabIndex = 53
        Me.txt_Start_1_Y.TabStop = False
        Me.txt_Start_1_Y.Text = "267"
        Me.txt_Start_1_Y.Visible = False
        '
        'txt_Start_1_X
        '
        Me.txt_Start_1_X.Location = New System.Drawing.Point(184, 64)
        Me.txt_Start_1_X.Name = "txt_Start_1_X"
        Me.txt_Start_1_X.Size = New System.Drawing.Size(40, 19)
        Me.txt_Start_1_X.TabIndex = 52
        Me.txt_Start_1_X.TabStop = False
        Me.txt_Start_1_X.Text = "51"
        Me.txt_Start_1_X.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(280, 96)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 24)
        Me.Button2.TabIndex = 60
        Me.Button2.TabStop = False
        Me.Button2.Text = "ベジェ曲線"
        Me.Button2.Visible = False
        '
        'txt_Contorol_2_Y
        '
        Me.txt_Contorol_2_Y.Location = New System.Drawing.Point(232, 112)
        Me.txt_Contorol_2_Y.Name = "txt_Contorol_2_Y"
        Me.txt_Contorol_2_Y.Size = New System.Drawing.Size(40, 19)
        Me.txt_Contorol_2_Y.TabIndex = 57
        Me.txt_Contorol_2_Y.TabStop = False
        Me.txt_Contorol_2_Y.Visible = False
        '
        'txt_Contorol_2_X
        '
        Me.txt_Contorol_2_X.Location = New System.Drawing.Point(184, 112)
        Me.txt_Contorol_2_X.Name = "txt_Contorol_2_X"
        Me.txt_Contorol_2_X.Size = New System.Drawing.Size(40, 19)
        Me.txt_Contorol_2_X.TabIndex = 56
        Me.txt_Contorol_2_X.TabStop = False
        Me.txt_Contorol_2_X.Visible = False
        '
        'txt_Contorol_1_Y
        '
        Me.txt_Contorol_1_Y.Location = New System.Drawing.Point(232, 88)
        Me.txt_Contorol_1_Y.Name = "txt_Contorol_1_Y"
        Me.txt_Contorol_1_Y.Size = New System.Drawing.Size(40, 19)
        Me.txt_Contorol_1_Y.TabIndex = 55
        Me.txt_Contorol_1_Y.TabStop = False
        Me.txt_Contorol_1_Y.Visible = False
        '
        'txt_Contorol_1_X
        '
        Me.txt_Contorol_1_X.Location = New System.Drawing.Point(184, 88)
        Me.txt_Contorol_1_X.Name = "txt_Contorol_1_X"
        Me.txt_Contorol_1_X.Size = New System.Drawing.Size(40, 19)
        Me.txt_Contorol_1_X.TabIndex = 54
        Me.txt_Contorol_1_X.TabStop = False
        Me.txt_Contorol_1_X.Visible = False
        '
        'lbl_WorldCount
        '
        Me.lbl_WorldCount.BackColor = System.Drawing.Color.Transparent
        Me.lbl_WorldCount.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_WorldCount.ForeColor = System.Drawing.Color.Blue
        Me.lbl_WorldCount.Location = New System.Drawing.Point(80, 64)
        Me.lbl_WorldCount.Name = "lbl_WorldCount"
        Me.lbl_WorldCount.Size = New System.Drawing.Size(88, 24)
        Me.lbl_WorldCount.TabIndex = 41
        Me.lbl_WorldCount.Text = "しゅうめ"
        Me.lbl_WorldCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Count_Etc
        '
        Me.lbl_Count_Etc.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Count_Etc.Font = New System.Drawing.Font("HG創英角ﾎﾟｯﾌﾟ体", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Count_Etc.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Count_Etc.Location = New System.Drawing.Point(80, 24)
        Me.lbl_Count_Etc.Name = "lbl_Count_Etc"
        Me.lbl_Count_Etc.Size = New System.Drawing.Size(48, 24)
        Me.lbl_Count_Etc.TabIndex = 40
        Me.lbl_Count_Etc.Text = "さつ"
        Me.lbl_Count_Etc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Count
        '
        Me.txt_Count.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.txt_Count.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_Count.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_Count.Location = New System.Drawing.Point(8, 16)
        Me.txt_Count.Name = "txt_Count"
        Me.txt_Count.Size = New System.Drawing.Size(64, 32)
        Me.txt_Count.TabIndex = 39
        Me.txt_Count.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_WorldCount
        '
        Me.txt_WorldCount.BackColor = System.Drawing.Color.FromArgb(192, 255, 255)
        Me.txt_WorldCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_WorldCount.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_WorldCount.Location = New System.Drawing.Point(8, 56)
        Me.txt_WorldCount.Name = "txt_WorldCount"
        Me.txt_WorldCount.Size = New System.Drawing.Size(64, 32)
        Me.txt_WorldCount.TabIndex = 38
        Me.txt_WorldCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_WorkPoint
        '
        Me.txt_WorkPoint.BackColor = System.Drawing.Color.White
        Me.txt_WorkPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt_WorkPoint.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt_WorkPoint.Location = New System.Drawing.Point(8, 96)
        Me.txt_WorkPoint.Name = "txt_WorkPoint"
        Me.txt_WorkPoint.Size = New System.Drawing.Size(64, 32)
        Me.txt_WorkPoint.TabIndex = 37
        Me.txt_WorkPoint.Text = "1"
        Me.txt_WorkPoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txt_WorkPoint.Visible = False
        '
        'PB_Map
        '
        Me.PB_Map.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PB_Map.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB_Map.Image = CType(resources.GetObject("PB_Map.Image"), System.Drawing.Image)
        Me.PB_Map.Location = New System.Drawing.Point(0, 0)
        Me.PB_Map.Name = "PB_Map"
        Me.PB_Map.Size = New System.Drawing.Size(1006, 612)
        Me.PB_Map.TabIndex = 2
        Me.PB_Map.TabStop = False
        '
        'Txt_School_Mode
        '
        Me.Txt_School_Mode.Location = New System.Drawing.Point(676, 20)
        Me.Txt_School_Mode.Name = "Txt_School_Mode"
        Me.Txt_School_Mode.Size = New System.Drawing.Size(100, 19)
        Me.Txt_School_Mode.TabIndex = 51
        Me.Txt_School_Mode.Visible = False
        '
        'txt_WK_Point
        '
        Me.txt_WK_Point.Location = New System.Drawing.Point(725, 56)
        Me.txt_WK_Point.Name = "txt_WK_Point"
        Me.txt_WK_Point.Size = New System.Drawing.Size(8, 19)
        Me.txt_WK_Point.TabIndex = 52
        Me.txt_WK_Point.Visible = False
        '
        'txt_WK_Kaisu
        '
        Me.txt_WK_Kaisu.Location = New System.Drawing.Point(806, 60)
        Me.txt_WK_Kaisu.Name = "txt_WK_Kaisu"
        Me.txt_WK_Kaisu.Size = New System.Drawing.Size(100, 19)
        Me.txt_WK_Kaisu.TabIndex = 53
        Me.txt_WK_Kaisu.Visible = False
        '
        'frm_05_Map
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(1006, 700)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Map)
        Me.Controls.Add(Me.Panel_Header)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_05_Map"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel_Header.ResumeLayout(False)
        Me.Panel_Header.PerformLayout()
        Me.Panel_Map.ResumeLayout(False)
        Me.Panel_Map.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Map, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel_Header As System.Windows.Forms.Panel
    Friend WithEvents Panel_Map As System.Windows.Forms.Panel
    Friend WithEvents PB_Map As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Mesage As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen As System.Windows.Forms.Label
    Friend WithEvents lbl_Gakunen_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Class_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Class As System.Windows.Forms.Label
    Friend WithEvents lbl_ClassNo_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_ClassNo As System.Windows.Forms.Label
    Friend WithEvents lbl_Name_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents lbl_NameKana As System.Windows.Forms.Label
    Friend WithEvents txt_WorkPoint As System.Windows.Forms.Label
    Friend WithEvents txt_WorldCount As System.Windows.Forms.Label
    Friend WithEvents txt_Count As System.Windows.Forms.Label
    Friend WithEvents lbl_Count_Etc As System.Windows.Forms.Label
    Friend WithEvents lbl_WorldCount As System.Windows.Forms.Label
    Friend WithEvents txt_Contorol_1_X As System.Windows.Forms.TextBox
    Friend WithEvents txt_Contorol_1_Y As System.Windows.Forms.TextBox
    Friend WithEvents txt_Contorol_2_Y As System.Windows.Forms.TextBox
    Friend WithEvents txt_Contorol_2_X As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txt_Start_1_Y As System.Windows.Forms.TextBox
    Friend WithEvents txt_Start_1_X As System.Windows.Forms.TextBox
    Friend WithEvents txt_End_1_Y As System.Windows.Forms.TextBox
    Friend WithEvents txt_End_1_X As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PB_1 As System.Windows.Forms.PictureBox
    Friend WithEvents PB_2 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PB_3 As System.Windows.Forms.PictureBox
    Friend WithEvents PB_4 As System.Windows.Forms.PictureBox
    Friend WithEvents PB_5 As System.Windows.Forms.PictureBox
    Friend WithEvents P01 As System.Windows.Forms.Label
    Friend WithEvents P00 As System.Windows.Forms.Label
    Friend WithEvents P20 As System.Windows.Forms.Label
    Friend WithEvents P19 As System.Windows.Forms.Label
    Friend WithEvents P18 As System.Windows.Forms.Label
    Friend WithEvents P17 As System.Windows.Forms.Label
    Friend WithEvents P16 As System.Windows.Forms.Label
    Friend WithEvents P15 As System.Windows.Forms.Label
    Friend WithEvents P14 As System.Windows.Forms.Label
    Friend WithEvents P13 As System.Windows.Forms.Label
    Friend WithEvents P12 As System.Windows.Forms.Label
    Friend WithEvents P11 As System.Windows.Forms.Label
    Friend WithEvents P10 As System.Windows.Forms.Label
    Friend WithEvents P09 As System.Windows.Forms.Label
    Friend WithEvents P08 As System.Windows.Forms.Label
    Friend WithEvents P07 As System.Windows.Forms.Label
    Friend WithEvents P06 As System.Windows.Forms.Label
    Friend WithEvents P05 As System.Windows.Forms.Label
    Friend WithEvents P04 As System.Windows.Forms.Label
    Friend WithEvents P03 As System.Windows.Forms.Label
    Friend WithEvents P02 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents txt_No As System.Windows.Forms.TextBox
    Friend WithEvents Btn_Exit As M_Button.M_Button
    Friend WithEvents Btn_Clear As M_Button.M_Button
    Friend WithEvents Txt_School_Mode As System.Windows.Forms.TextBox
    Friend WithEvents txt_WK_Point As System.Windows.Forms.TextBox
    Friend WithEvents txt_WK_Kaisu As System.Windows.Forms.TextBox
End Class

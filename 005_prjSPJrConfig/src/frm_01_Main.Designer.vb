<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_01_Main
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_01_Main))
        Me.btn_Exit = New System.Windows.Forms.Button()
        Me.btn_Set = New System.Windows.Forms.Button()
        Me.TC_Config = New System.Windows.Forms.TabControl()
        Me.TP_Config1 = New System.Windows.Forms.TabPage()
        Me.GB_Color = New System.Windows.Forms.GroupBox()
        Me.chk_Wor = New System.Windows.Forms.CheckBox()
        Me.Chk_RirekiOK = New System.Windows.Forms.CheckBox()
        Me.RB_Color8 = New System.Windows.Forms.RadioButton()
        Me.RB_Color7 = New System.Windows.Forms.RadioButton()
        Me.RB_Color6 = New System.Windows.Forms.RadioButton()
        Me.RB_Color5 = New System.Windows.Forms.RadioButton()
        Me.RB_Color4 = New System.Windows.Forms.RadioButton()
        Me.RB_Color3 = New System.Windows.Forms.RadioButton()
        Me.RB_Color2 = New System.Windows.Forms.RadioButton()
        Me.RB_Color1 = New System.Windows.Forms.RadioButton()
        Me.GB_OK = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chk_Yoyakumei = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Chk_JissekiSeitoNameOK = New System.Windows.Forms.CheckBox()
        Me.Chk_JissekiOK2 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Chk_JissekiBookNameOK = New System.Windows.Forms.CheckBox()
        Me.Chk_UserNoOK = New System.Windows.Forms.CheckBox()
        Me.Chk_CancelOK = New System.Windows.Forms.CheckBox()
        Me.Chk_YoteiOK = New System.Windows.Forms.CheckBox()
        Me.Chk_JissekiOK = New System.Windows.Forms.CheckBox()
        Me.Chk_YoyakuOK = New System.Windows.Forms.CheckBox()
        Me.Chk_PrintOK = New System.Windows.Forms.CheckBox()
        Me.Chk_ImgOK = New System.Windows.Forms.CheckBox()
        Me.Chk_RentalOK = New System.Windows.Forms.CheckBox()
        Me.GB_User = New System.Windows.Forms.GroupBox()
        Me.RB_School2 = New System.Windows.Forms.RadioButton()
        Me.RB_School1 = New System.Windows.Forms.RadioButton()
        Me.TP_Config2 = New System.Windows.Forms.TabPage()
        Me.GB_Database = New System.Windows.Forms.GroupBox()
        Me.txt_UseDir = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Chk_NetworkOK = New System.Windows.Forms.CheckBox()
        Me.GB_NonAutoPCSearch = New System.Windows.Forms.GroupBox()
        Me.btn_Share_Search = New System.Windows.Forms.Button()
        Me.txt_Share_Search = New System.Windows.Forms.TextBox()
        Me.lbl_Share_Search = New System.Windows.Forms.Label()
        Me.GB_AutoPCSearch = New System.Windows.Forms.GroupBox()
        Me.Panel_Search = New System.Windows.Forms.Panel()
        Me.PB_ProgressBar = New System.Windows.Forms.PictureBox()
        Me.lbl_Message = New System.Windows.Forms.Label()
        Me.PB_Search = New System.Windows.Forms.PictureBox()
        Me.btn_Search = New System.Windows.Forms.Button()
        Me.LV_NetWorkPC = New System.Windows.Forms.ListView()
        Me.ColumnPC = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnDomain = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnSP_Ver5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TP_Config3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Txt_Cl_WordCnt = New System.Windows.Forms.TextBox()
        Me.Txt_Cl_StartPos = New System.Windows.Forms.TextBox()
        Me.Lbl_Cl2 = New System.Windows.Forms.Label()
        Me.Lbl_Cl1 = New System.Windows.Forms.Label()
        Me.Chk_CuteLibrary = New System.Windows.Forms.CheckBox()
        Me.btn_Password = New System.Windows.Forms.Button()
        Me.TT_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TC_Config.SuspendLayout()
        Me.TP_Config1.SuspendLayout()
        Me.GB_Color.SuspendLayout()
        Me.GB_OK.SuspendLayout()
        Me.GB_User.SuspendLayout()
        Me.TP_Config2.SuspendLayout()
        Me.GB_Database.SuspendLayout()
        Me.GB_NonAutoPCSearch.SuspendLayout()
        Me.GB_AutoPCSearch.SuspendLayout()
        Me.Panel_Search.SuspendLayout()
        CType(Me.PB_ProgressBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_Search, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TP_Config3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_Exit
        '
        Me.btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Exit.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Exit.Location = New System.Drawing.Point(448, 464)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(152, 56)
        Me.btn_Exit.TabIndex = 4
        Me.btn_Exit.Text = "終　了"
        '
        'btn_Set
        '
        Me.btn_Set.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Set.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Set.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Set.Location = New System.Drawing.Point(288, 464)
        Me.btn_Set.Name = "btn_Set"
        Me.btn_Set.Size = New System.Drawing.Size(152, 56)
        Me.btn_Set.TabIndex = 3
        Me.btn_Set.Text = "登　録"
        '
        'TC_Config
        '
        Me.TC_Config.Controls.Add(Me.TP_Config1)
        Me.TC_Config.Controls.Add(Me.TP_Config2)
        Me.TC_Config.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TC_Config.Location = New System.Drawing.Point(8, 8)
        Me.TC_Config.Name = "TC_Config"
        Me.TC_Config.SelectedIndex = 0
        Me.TC_Config.Size = New System.Drawing.Size(592, 448)
        Me.TC_Config.TabIndex = 5
        '
        'TP_Config1
        '
        Me.TP_Config1.Controls.Add(Me.GB_Color)
        Me.TP_Config1.Controls.Add(Me.GB_OK)
        Me.TP_Config1.Controls.Add(Me.Chk_ImgOK)
        Me.TP_Config1.Controls.Add(Me.Chk_RentalOK)
        Me.TP_Config1.Controls.Add(Me.GB_User)
        Me.TP_Config1.Location = New System.Drawing.Point(4, 29)
        Me.TP_Config1.Name = "TP_Config1"
        Me.TP_Config1.Size = New System.Drawing.Size(584, 415)
        Me.TP_Config1.TabIndex = 0
        Me.TP_Config1.Text = "基本設定"
        '
        'GB_Color
        '
        Me.GB_Color.Controls.Add(Me.chk_Wor)
        Me.GB_Color.Controls.Add(Me.Chk_RirekiOK)
        Me.GB_Color.Controls.Add(Me.RB_Color8)
        Me.GB_Color.Controls.Add(Me.RB_Color7)
        Me.GB_Color.Controls.Add(Me.RB_Color6)
        Me.GB_Color.Controls.Add(Me.RB_Color5)
        Me.GB_Color.Controls.Add(Me.RB_Color4)
        Me.GB_Color.Controls.Add(Me.RB_Color3)
        Me.GB_Color.Controls.Add(Me.RB_Color2)
        Me.GB_Color.Controls.Add(Me.RB_Color1)
        Me.GB_Color.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Color.ForeColor = System.Drawing.Color.Blue
        Me.GB_Color.Location = New System.Drawing.Point(304, 88)
        Me.GB_Color.Name = "GB_Color"
        Me.GB_Color.Size = New System.Drawing.Size(272, 288)
        Me.GB_Color.TabIndex = 4
        Me.GB_Color.TabStop = False
        Me.GB_Color.Text = "世界旅行"
        '
        'chk_Wor
        '
        Me.chk_Wor.Checked = True
        Me.chk_Wor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Wor.ForeColor = System.Drawing.Color.Black
        Me.chk_Wor.Location = New System.Drawing.Point(8, 248)
        Me.chk_Wor.Name = "chk_Wor"
        Me.chk_Wor.Size = New System.Drawing.Size(248, 32)
        Me.chk_Wor.TabIndex = 10
        Me.chk_Wor.Text = "世界旅行を使用する"
        '
        'Chk_RirekiOK
        '
        Me.Chk_RirekiOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_RirekiOK.Location = New System.Drawing.Point(8, 216)
        Me.Chk_RirekiOK.Name = "Chk_RirekiOK"
        Me.Chk_RirekiOK.Size = New System.Drawing.Size(248, 32)
        Me.Chk_RirekiOK.TabIndex = 9
        Me.Chk_RirekiOK.Text = "ｺﾞｰﾙ時ｷｬﾗｸﾀｰを表示する"
        Me.Chk_RirekiOK.Visible = False
        '
        'RB_Color8
        '
        Me.RB_Color8.BackColor = System.Drawing.Color.Yellow
        Me.RB_Color8.ForeColor = System.Drawing.Color.Black
        Me.RB_Color8.Location = New System.Drawing.Point(144, 176)
        Me.RB_Color8.Name = "RB_Color8"
        Me.RB_Color8.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color8.TabIndex = 8
        Me.RB_Color8.Text = "黄色"
        Me.RB_Color8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color8.UseVisualStyleBackColor = False
        '
        'RB_Color7
        '
        Me.RB_Color7.BackColor = System.Drawing.Color.White
        Me.RB_Color7.ForeColor = System.Drawing.Color.Black
        Me.RB_Color7.Location = New System.Drawing.Point(8, 176)
        Me.RB_Color7.Name = "RB_Color7"
        Me.RB_Color7.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color7.TabIndex = 7
        Me.RB_Color7.Text = "白"
        Me.RB_Color7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color7.UseVisualStyleBackColor = False
        '
        'RB_Color6
        '
        Me.RB_Color6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.RB_Color6.ForeColor = System.Drawing.Color.Black
        Me.RB_Color6.Location = New System.Drawing.Point(144, 128)
        Me.RB_Color6.Name = "RB_Color6"
        Me.RB_Color6.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color6.TabIndex = 6
        Me.RB_Color6.Text = "ピンク"
        Me.RB_Color6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color6.UseVisualStyleBackColor = False
        '
        'RB_Color5
        '
        Me.RB_Color5.BackColor = System.Drawing.Color.Lime
        Me.RB_Color5.ForeColor = System.Drawing.Color.Black
        Me.RB_Color5.Location = New System.Drawing.Point(8, 128)
        Me.RB_Color5.Name = "RB_Color5"
        Me.RB_Color5.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color5.TabIndex = 5
        Me.RB_Color5.Text = "緑"
        Me.RB_Color5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color5.UseVisualStyleBackColor = False
        '
        'RB_Color4
        '
        Me.RB_Color4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RB_Color4.ForeColor = System.Drawing.Color.Black
        Me.RB_Color4.Location = New System.Drawing.Point(144, 80)
        Me.RB_Color4.Name = "RB_Color4"
        Me.RB_Color4.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color4.TabIndex = 4
        Me.RB_Color4.Text = "水色"
        Me.RB_Color4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color4.UseVisualStyleBackColor = False
        '
        'RB_Color3
        '
        Me.RB_Color3.BackColor = System.Drawing.Color.Blue
        Me.RB_Color3.ForeColor = System.Drawing.Color.White
        Me.RB_Color3.Location = New System.Drawing.Point(8, 80)
        Me.RB_Color3.Name = "RB_Color3"
        Me.RB_Color3.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color3.TabIndex = 3
        Me.RB_Color3.Text = "青"
        Me.RB_Color3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color3.UseVisualStyleBackColor = False
        '
        'RB_Color2
        '
        Me.RB_Color2.BackColor = System.Drawing.Color.Black
        Me.RB_Color2.ForeColor = System.Drawing.Color.White
        Me.RB_Color2.Location = New System.Drawing.Point(144, 32)
        Me.RB_Color2.Name = "RB_Color2"
        Me.RB_Color2.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color2.TabIndex = 2
        Me.RB_Color2.Text = "黒"
        Me.RB_Color2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color2.UseVisualStyleBackColor = False
        '
        'RB_Color1
        '
        Me.RB_Color1.BackColor = System.Drawing.Color.Red
        Me.RB_Color1.ForeColor = System.Drawing.Color.White
        Me.RB_Color1.Location = New System.Drawing.Point(8, 32)
        Me.RB_Color1.Name = "RB_Color1"
        Me.RB_Color1.Size = New System.Drawing.Size(120, 24)
        Me.RB_Color1.TabIndex = 1
        Me.RB_Color1.Text = "赤"
        Me.RB_Color1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.RB_Color1.UseVisualStyleBackColor = False
        '
        'GB_OK
        '
        Me.GB_OK.Controls.Add(Me.Label4)
        Me.GB_OK.Controls.Add(Me.chk_Yoyakumei)
        Me.GB_OK.Controls.Add(Me.Label3)
        Me.GB_OK.Controls.Add(Me.Chk_JissekiSeitoNameOK)
        Me.GB_OK.Controls.Add(Me.Chk_JissekiOK2)
        Me.GB_OK.Controls.Add(Me.Label1)
        Me.GB_OK.Controls.Add(Me.Chk_JissekiBookNameOK)
        Me.GB_OK.Controls.Add(Me.Chk_UserNoOK)
        Me.GB_OK.Controls.Add(Me.Chk_CancelOK)
        Me.GB_OK.Controls.Add(Me.Chk_YoteiOK)
        Me.GB_OK.Controls.Add(Me.Chk_JissekiOK)
        Me.GB_OK.Controls.Add(Me.Chk_YoyakuOK)
        Me.GB_OK.Controls.Add(Me.Chk_PrintOK)
        Me.GB_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_OK.ForeColor = System.Drawing.Color.Blue
        Me.GB_OK.Location = New System.Drawing.Point(8, 88)
        Me.GB_OK.Name = "GB_OK"
        Me.GB_OK.Size = New System.Drawing.Size(288, 320)
        Me.GB_OK.TabIndex = 3
        Me.GB_OK.TabStop = False
        Me.GB_OK.Text = "許可設定"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 24)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "∟"
        '
        'chk_Yoyakumei
        '
        Me.chk_Yoyakumei.ForeColor = System.Drawing.Color.Black
        Me.chk_Yoyakumei.Location = New System.Drawing.Point(48, 96)
        Me.chk_Yoyakumei.Name = "chk_Yoyakumei"
        Me.chk_Yoyakumei.Size = New System.Drawing.Size(168, 24)
        Me.chk_Yoyakumei.TabIndex = 13
        Me.chk_Yoyakumei.Text = "予約者名非表示"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(8, 224)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 24)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "∟"
        '
        'Chk_JissekiSeitoNameOK
        '
        Me.Chk_JissekiSeitoNameOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_JissekiSeitoNameOK.Location = New System.Drawing.Point(48, 224)
        Me.Chk_JissekiSeitoNameOK.Name = "Chk_JissekiSeitoNameOK"
        Me.Chk_JissekiSeitoNameOK.Size = New System.Drawing.Size(184, 24)
        Me.Chk_JissekiSeitoNameOK.TabIndex = 11
        Me.Chk_JissekiSeitoNameOK.Text = "利用者非表示"
        '
        'Chk_JissekiOK2
        '
        Me.Chk_JissekiOK2.ForeColor = System.Drawing.Color.Black
        Me.Chk_JissekiOK2.Location = New System.Drawing.Point(8, 192)
        Me.Chk_JissekiOK2.Name = "Chk_JissekiOK2"
        Me.Chk_JissekiOK2.Size = New System.Drawing.Size(256, 24)
        Me.Chk_JissekiOK2.TabIndex = 10
        Me.Chk_JissekiOK2.Text = "本の実績表示を許可する"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(8, 160)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 24)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "∟"
        '
        'Chk_JissekiBookNameOK
        '
        Me.Chk_JissekiBookNameOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_JissekiBookNameOK.Location = New System.Drawing.Point(48, 160)
        Me.Chk_JissekiBookNameOK.Name = "Chk_JissekiBookNameOK"
        Me.Chk_JissekiBookNameOK.Size = New System.Drawing.Size(136, 24)
        Me.Chk_JissekiBookNameOK.TabIndex = 8
        Me.Chk_JissekiBookNameOK.Text = "書名非表示"
        '
        'Chk_UserNoOK
        '
        Me.Chk_UserNoOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_UserNoOK.Location = New System.Drawing.Point(8, 320)
        Me.Chk_UserNoOK.Name = "Chk_UserNoOK"
        Me.Chk_UserNoOK.Size = New System.Drawing.Size(264, 24)
        Me.Chk_UserNoOK.TabIndex = 7
        Me.Chk_UserNoOK.Text = "利用者番号表示を許可する"
        Me.Chk_UserNoOK.Visible = False
        '
        'Chk_CancelOK
        '
        Me.Chk_CancelOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_CancelOK.Location = New System.Drawing.Point(8, 288)
        Me.Chk_CancelOK.Name = "Chk_CancelOK"
        Me.Chk_CancelOK.Size = New System.Drawing.Size(176, 24)
        Me.Chk_CancelOK.TabIndex = 6
        Me.Chk_CancelOK.Text = "取消を許可する"
        '
        'Chk_YoteiOK
        '
        Me.Chk_YoteiOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_YoteiOK.Location = New System.Drawing.Point(8, 256)
        Me.Chk_YoteiOK.Name = "Chk_YoteiOK"
        Me.Chk_YoteiOK.Size = New System.Drawing.Size(264, 24)
        Me.Chk_YoteiOK.TabIndex = 5
        Me.Chk_YoteiOK.Text = "返却予定日変更を許可する"
        '
        'Chk_JissekiOK
        '
        Me.Chk_JissekiOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_JissekiOK.Location = New System.Drawing.Point(8, 128)
        Me.Chk_JissekiOK.Name = "Chk_JissekiOK"
        Me.Chk_JissekiOK.Size = New System.Drawing.Size(256, 24)
        Me.Chk_JissekiOK.TabIndex = 4
        Me.Chk_JissekiOK.Text = "個人実績表示を許可する"
        '
        'Chk_YoyakuOK
        '
        Me.Chk_YoyakuOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_YoyakuOK.Location = New System.Drawing.Point(8, 64)
        Me.Chk_YoyakuOK.Name = "Chk_YoyakuOK"
        Me.Chk_YoyakuOK.Size = New System.Drawing.Size(176, 24)
        Me.Chk_YoyakuOK.TabIndex = 3
        Me.Chk_YoyakuOK.Text = "予約を許可する"
        '
        'Chk_PrintOK
        '
        Me.Chk_PrintOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_PrintOK.Location = New System.Drawing.Point(8, 32)
        Me.Chk_PrintOK.Name = "Chk_PrintOK"
        Me.Chk_PrintOK.Size = New System.Drawing.Size(176, 24)
        Me.Chk_PrintOK.TabIndex = 2
        Me.Chk_PrintOK.Text = "印刷を許可する"
        '
        'Chk_ImgOK
        '
        Me.Chk_ImgOK.Location = New System.Drawing.Point(352, 48)
        Me.Chk_ImgOK.Name = "Chk_ImgOK"
        Me.Chk_ImgOK.Size = New System.Drawing.Size(224, 24)
        Me.Chk_ImgOK.TabIndex = 2
        Me.Chk_ImgOK.Text = "貸出返却履歴表示あり"
        '
        'Chk_RentalOK
        '
        Me.Chk_RentalOK.Location = New System.Drawing.Point(352, 16)
        Me.Chk_RentalOK.Name = "Chk_RentalOK"
        Me.Chk_RentalOK.Size = New System.Drawing.Size(208, 24)
        Me.Chk_RentalOK.TabIndex = 1
        Me.Chk_RentalOK.Text = "貸出返却処理を行う"
        '
        'GB_User
        '
        Me.GB_User.Controls.Add(Me.RB_School2)
        Me.GB_User.Controls.Add(Me.RB_School1)
        Me.GB_User.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_User.ForeColor = System.Drawing.Color.Blue
        Me.GB_User.Location = New System.Drawing.Point(8, 8)
        Me.GB_User.Name = "GB_User"
        Me.GB_User.Size = New System.Drawing.Size(336, 72)
        Me.GB_User.TabIndex = 0
        Me.GB_User.TabStop = False
        Me.GB_User.Text = "使用環境"
        '
        'RB_School2
        '
        Me.RB_School2.ForeColor = System.Drawing.Color.Black
        Me.RB_School2.Location = New System.Drawing.Point(160, 32)
        Me.RB_School2.Name = "RB_School2"
        Me.RB_School2.Size = New System.Drawing.Size(152, 24)
        Me.RB_School2.TabIndex = 1
        Me.RB_School2.Text = "漢  字  版"
        '
        'RB_School1
        '
        Me.RB_School1.ForeColor = System.Drawing.Color.Black
        Me.RB_School1.Location = New System.Drawing.Point(8, 32)
        Me.RB_School1.Name = "RB_School1"
        Me.RB_School1.Size = New System.Drawing.Size(144, 24)
        Me.RB_School1.TabIndex = 0
        Me.RB_School1.Text = "ひらがな版"
        '
        'TP_Config2
        '
        Me.TP_Config2.Controls.Add(Me.GB_Database)
        Me.TP_Config2.Controls.Add(Me.GB_NonAutoPCSearch)
        Me.TP_Config2.Controls.Add(Me.GB_AutoPCSearch)
        Me.TP_Config2.Location = New System.Drawing.Point(4, 29)
        Me.TP_Config2.Name = "TP_Config2"
        Me.TP_Config2.Size = New System.Drawing.Size(584, 415)
        Me.TP_Config2.TabIndex = 1
        Me.TP_Config2.Text = "データベース設定"
        '
        'GB_Database
        '
        Me.GB_Database.Controls.Add(Me.txt_UseDir)
        Me.GB_Database.Controls.Add(Me.Label2)
        Me.GB_Database.Controls.Add(Me.Chk_NetworkOK)
        Me.GB_Database.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_Database.ForeColor = System.Drawing.Color.Blue
        Me.GB_Database.Location = New System.Drawing.Point(8, 8)
        Me.GB_Database.Name = "GB_Database"
        Me.GB_Database.Size = New System.Drawing.Size(568, 104)
        Me.GB_Database.TabIndex = 16
        Me.GB_Database.TabStop = False
        Me.GB_Database.Text = "データベース"
        '
        'txt_UseDir
        '
        Me.txt_UseDir.BackColor = System.Drawing.Color.White
        Me.txt_UseDir.Location = New System.Drawing.Point(232, 48)
        Me.txt_UseDir.Multiline = True
        Me.txt_UseDir.Name = "txt_UseDir"
        Me.txt_UseDir.ReadOnly = True
        Me.txt_UseDir.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_UseDir.Size = New System.Drawing.Size(328, 48)
        Me.txt_UseDir.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Blue
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(208, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "使用するフォルダ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Chk_NetworkOK
        '
        Me.Chk_NetworkOK.ForeColor = System.Drawing.Color.Black
        Me.Chk_NetworkOK.Location = New System.Drawing.Point(16, 24)
        Me.Chk_NetworkOK.Name = "Chk_NetworkOK"
        Me.Chk_NetworkOK.Size = New System.Drawing.Size(528, 24)
        Me.Chk_NetworkOK.TabIndex = 2
        Me.Chk_NetworkOK.Text = "ネットワーク上の別のコンピュータのデータを使用する"
        '
        'GB_NonAutoPCSearch
        '
        Me.GB_NonAutoPCSearch.Controls.Add(Me.btn_Share_Search)
        Me.GB_NonAutoPCSearch.Controls.Add(Me.txt_Share_Search)
        Me.GB_NonAutoPCSearch.Controls.Add(Me.lbl_Share_Search)
        Me.GB_NonAutoPCSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_NonAutoPCSearch.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GB_NonAutoPCSearch.ForeColor = System.Drawing.Color.Blue
        Me.GB_NonAutoPCSearch.Location = New System.Drawing.Point(8, 280)
        Me.GB_NonAutoPCSearch.Name = "GB_NonAutoPCSearch"
        Me.GB_NonAutoPCSearch.Size = New System.Drawing.Size(568, 65)
        Me.GB_NonAutoPCSearch.TabIndex = 15
        Me.GB_NonAutoPCSearch.TabStop = False
        Me.GB_NonAutoPCSearch.Text = "ネットワークコンピュータ手動検索"
        '
        'btn_Share_Search
        '
        Me.btn_Share_Search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Share_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Share_Search.ForeColor = System.Drawing.Color.Black
        Me.btn_Share_Search.Location = New System.Drawing.Point(504, 32)
        Me.btn_Share_Search.Name = "btn_Share_Search"
        Me.btn_Share_Search.Size = New System.Drawing.Size(56, 26)
        Me.btn_Share_Search.TabIndex = 2
        Me.btn_Share_Search.Text = "参照"
        '
        'txt_Share_Search
        '
        Me.txt_Share_Search.Location = New System.Drawing.Point(224, 32)
        Me.txt_Share_Search.Name = "txt_Share_Search"
        Me.txt_Share_Search.Size = New System.Drawing.Size(272, 26)
        Me.txt_Share_Search.TabIndex = 1
        '
        'lbl_Share_Search
        '
        Me.lbl_Share_Search.BackColor = System.Drawing.Color.Blue
        Me.lbl_Share_Search.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Share_Search.ForeColor = System.Drawing.Color.White
        Me.lbl_Share_Search.Location = New System.Drawing.Point(8, 32)
        Me.lbl_Share_Search.Name = "lbl_Share_Search"
        Me.lbl_Share_Search.Size = New System.Drawing.Size(208, 28)
        Me.lbl_Share_Search.TabIndex = 0
        Me.lbl_Share_Search.Text = "データベースフォルダ"
        Me.lbl_Share_Search.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GB_AutoPCSearch
        '
        Me.GB_AutoPCSearch.Controls.Add(Me.Panel_Search)
        Me.GB_AutoPCSearch.Controls.Add(Me.btn_Search)
        Me.GB_AutoPCSearch.Controls.Add(Me.LV_NetWorkPC)
        Me.GB_AutoPCSearch.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GB_AutoPCSearch.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GB_AutoPCSearch.ForeColor = System.Drawing.Color.Blue
        Me.GB_AutoPCSearch.Location = New System.Drawing.Point(8, 112)
        Me.GB_AutoPCSearch.Name = "GB_AutoPCSearch"
        Me.GB_AutoPCSearch.Size = New System.Drawing.Size(568, 168)
        Me.GB_AutoPCSearch.TabIndex = 14
        Me.GB_AutoPCSearch.TabStop = False
        Me.GB_AutoPCSearch.Text = "ネットワークコンピュータ自動検索"
        '
        'Panel_Search
        '
        Me.Panel_Search.Controls.Add(Me.PB_ProgressBar)
        Me.Panel_Search.Controls.Add(Me.lbl_Message)
        Me.Panel_Search.Controls.Add(Me.PB_Search)
        Me.Panel_Search.Location = New System.Drawing.Point(96, 56)
        Me.Panel_Search.Name = "Panel_Search"
        Me.Panel_Search.Size = New System.Drawing.Size(384, 72)
        Me.Panel_Search.TabIndex = 13
        '
        'PB_ProgressBar
        '
        Me.PB_ProgressBar.Image = CType(resources.GetObject("PB_ProgressBar.Image"), System.Drawing.Image)
        Me.PB_ProgressBar.Location = New System.Drawing.Point(16, 48)
        Me.PB_ProgressBar.Name = "PB_ProgressBar"
        Me.PB_ProgressBar.Size = New System.Drawing.Size(352, 16)
        Me.PB_ProgressBar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_ProgressBar.TabIndex = 13
        Me.PB_ProgressBar.TabStop = False
        '
        'lbl_Message
        '
        Me.lbl_Message.Font = New System.Drawing.Font("ＭＳ ゴシック", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl_Message.ForeColor = System.Drawing.Color.Blue
        Me.lbl_Message.Location = New System.Drawing.Point(8, 8)
        Me.lbl_Message.Name = "lbl_Message"
        Me.lbl_Message.Size = New System.Drawing.Size(368, 32)
        Me.lbl_Message.TabIndex = 12
        Me.lbl_Message.Text = "検索中です..."
        Me.lbl_Message.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PB_Search
        '
        Me.PB_Search.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PB_Search.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB_Search.Location = New System.Drawing.Point(0, 0)
        Me.PB_Search.Name = "PB_Search"
        Me.PB_Search.Size = New System.Drawing.Size(384, 72)
        Me.PB_Search.TabIndex = 0
        Me.PB_Search.TabStop = False
        '
        'btn_Search
        '
        Me.btn_Search.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Search.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Search.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Search.Location = New System.Drawing.Point(408, 104)
        Me.btn_Search.Name = "btn_Search"
        Me.btn_Search.Size = New System.Drawing.Size(152, 56)
        Me.btn_Search.TabIndex = 12
        Me.btn_Search.Text = "検　索"
        '
        'LV_NetWorkPC
        '
        Me.LV_NetWorkPC.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnPC, Me.ColumnDomain, Me.ColumnSP_Ver5})
        Me.LV_NetWorkPC.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LV_NetWorkPC.Location = New System.Drawing.Point(8, 24)
        Me.LV_NetWorkPC.Name = "LV_NetWorkPC"
        Me.LV_NetWorkPC.Size = New System.Drawing.Size(552, 72)
        Me.LV_NetWorkPC.TabIndex = 10
        Me.LV_NetWorkPC.UseCompatibleStateImageBehavior = False
        Me.LV_NetWorkPC.View = System.Windows.Forms.View.Details
        '
        'ColumnPC
        '
        Me.ColumnPC.Text = "パソコン名"
        Me.ColumnPC.Width = 200
        '
        'ColumnDomain
        '
        Me.ColumnDomain.Text = "ドメイン名"
        Me.ColumnDomain.Width = 230
        '
        'ColumnSP_Ver5
        '
        Me.ColumnSP_Ver5.Text = "SpJr5"
        Me.ColumnSP_Ver5.Width = 100
        '
        'TP_Config3
        '
        Me.TP_Config3.Controls.Add(Me.GroupBox1)
        Me.TP_Config3.Location = New System.Drawing.Point(4, 28)
        Me.TP_Config3.Name = "TP_Config3"
        Me.TP_Config3.Size = New System.Drawing.Size(584, 416)
        Me.TP_Config3.TabIndex = 2
        Me.TP_Config3.Text = "Cute Library"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Txt_Cl_WordCnt)
        Me.GroupBox1.Controls.Add(Me.Txt_Cl_StartPos)
        Me.GroupBox1.Controls.Add(Me.Lbl_Cl2)
        Me.GroupBox1.Controls.Add(Me.Lbl_Cl1)
        Me.GroupBox1.Controls.Add(Me.Chk_CuteLibrary)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 400)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'Txt_Cl_WordCnt
        '
        Me.Txt_Cl_WordCnt.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Txt_Cl_WordCnt.Location = New System.Drawing.Point(168, 40)
        Me.Txt_Cl_WordCnt.MaxLength = 2
        Me.Txt_Cl_WordCnt.Name = "Txt_Cl_WordCnt"
        Me.Txt_Cl_WordCnt.Size = New System.Drawing.Size(32, 19)
        Me.Txt_Cl_WordCnt.TabIndex = 4
        Me.Txt_Cl_WordCnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Txt_Cl_StartPos
        '
        Me.Txt_Cl_StartPos.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.Txt_Cl_StartPos.Location = New System.Drawing.Point(48, 40)
        Me.Txt_Cl_StartPos.MaxLength = 2
        Me.Txt_Cl_StartPos.Name = "Txt_Cl_StartPos"
        Me.Txt_Cl_StartPos.Size = New System.Drawing.Size(32, 19)
        Me.Txt_Cl_StartPos.TabIndex = 3
        Me.Txt_Cl_StartPos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Lbl_Cl2
        '
        Me.Lbl_Cl2.Location = New System.Drawing.Point(200, 40)
        Me.Lbl_Cl2.Name = "Lbl_Cl2"
        Me.Lbl_Cl2.Size = New System.Drawing.Size(304, 24)
        Me.Lbl_Cl2.TabIndex = 2
        Me.Lbl_Cl2.Text = "文字を資料番号として使用する"
        Me.Lbl_Cl2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Lbl_Cl1
        '
        Me.Lbl_Cl1.Enabled = False
        Me.Lbl_Cl1.Location = New System.Drawing.Point(80, 40)
        Me.Lbl_Cl1.Name = "Lbl_Cl1"
        Me.Lbl_Cl1.Size = New System.Drawing.Size(88, 24)
        Me.Lbl_Cl1.TabIndex = 1
        Me.Lbl_Cl1.Text = "文字から"
        Me.Lbl_Cl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Chk_CuteLibrary
        '
        Me.Chk_CuteLibrary.ForeColor = System.Drawing.Color.Black
        Me.Chk_CuteLibrary.Location = New System.Drawing.Point(8, 0)
        Me.Chk_CuteLibrary.Name = "Chk_CuteLibrary"
        Me.Chk_CuteLibrary.Size = New System.Drawing.Size(368, 24)
        Me.Chk_CuteLibrary.TabIndex = 0
        Me.Chk_CuteLibrary.Text = "Cute Libraryのバーコードを使用する"
        '
        'btn_Password
        '
        Me.btn_Password.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Password.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_Password.Font = New System.Drawing.Font("ＭＳ ゴシック", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn_Password.Location = New System.Drawing.Point(8, 464)
        Me.btn_Password.Name = "btn_Password"
        Me.btn_Password.Size = New System.Drawing.Size(160, 56)
        Me.btn_Password.TabIndex = 6
        Me.btn_Password.Text = "パスワード変更"
        '
        'frm_01_Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(610, 528)
        Me.Controls.Add(Me.btn_Password)
        Me.Controls.Add(Me.TC_Config)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.btn_Set)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_01_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "School PRO 図書 Jr 環境設定 "
        Me.TC_Config.ResumeLayout(False)
        Me.TP_Config1.ResumeLayout(False)
        Me.GB_Color.ResumeLayout(False)
        Me.GB_OK.ResumeLayout(False)
        Me.GB_User.ResumeLayout(False)
        Me.TP_Config2.ResumeLayout(False)
        Me.GB_Database.ResumeLayout(False)
        Me.GB_Database.PerformLayout()
        Me.GB_NonAutoPCSearch.ResumeLayout(False)
        Me.GB_NonAutoPCSearch.PerformLayout()
        Me.GB_AutoPCSearch.ResumeLayout(False)
        Me.Panel_Search.ResumeLayout(False)
        CType(Me.PB_ProgressBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_Search, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TP_Config3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' フォーム定義の必要なメソッドおよびコントロール
    ''' </summary>
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents btn_Set As System.Windows.Forms.Button
    Friend WithEvents btn_Share_Search As System.Windows.Forms.Button
    Friend WithEvents txt_Share_Search As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Share_Search As System.Windows.Forms.Label
    Friend WithEvents GB_AutoPCSearch As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Search As System.Windows.Forms.Button
    Friend WithEvents LV_NetWorkPC As System.Windows.Forms.ListView
    Friend WithEvents ColumnSP_Ver5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TC_Config As System.Windows.Forms.TabControl
    Friend WithEvents TP_Config1 As System.Windows.Forms.TabPage
    Friend WithEvents TP_Config2 As System.Windows.Forms.TabPage
    Friend WithEvents GB_User As System.Windows.Forms.GroupBox
    Friend WithEvents RB_School1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_School2 As System.Windows.Forms.RadioButton
    Friend WithEvents Chk_RentalOK As System.Windows.Forms.CheckBox
    Friend WithEvents GB_OK As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PrintOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_YoyakuOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_JissekiOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_UserNoOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_CancelOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_YoteiOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_JissekiBookNameOK As System.Windows.Forms.CheckBox
    Friend WithEvents GB_Color As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Color1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color4 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color3 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color8 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color7 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color6 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Color5 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GB_Database As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Chk_NetworkOK As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Password As System.Windows.Forms.Button
    Friend WithEvents GB_NonAutoPCSearch As System.Windows.Forms.GroupBox
    Friend WithEvents TT_ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txt_UseDir As System.Windows.Forms.TextBox
    Friend WithEvents ColumnPC As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnDomain As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel_Search As System.Windows.Forms.Panel
    Friend WithEvents PB_ProgressBar As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_Message As System.Windows.Forms.Label
    Friend WithEvents PB_Search As System.Windows.Forms.PictureBox
    Friend WithEvents Chk_JissekiOK2 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_JissekiSeitoNameOK As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Wor As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chk_Yoyakumei As System.Windows.Forms.CheckBox
    Friend WithEvents TP_Config3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_Cl_WordCnt As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Cl_StartPos As System.Windows.Forms.TextBox
    Friend WithEvents Chk_CuteLibrary As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Cl2 As System.Windows.Forms.Label
    Friend WithEvents Lbl_Cl1 As System.Windows.Forms.Label
    Friend WithEvents Chk_RirekiOK As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_ImgOK As System.Windows.Forms.CheckBox

End Class

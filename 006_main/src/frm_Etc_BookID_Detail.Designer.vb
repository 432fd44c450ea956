<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Etc_BookID_Detail
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_ID = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_Syomei = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lbl_SyomeiKana = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lbl_Tyosyamei = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lbl_Sousyomei = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbl_Syuppan = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_Naiyou = New System.Windows.Forms.TextBox()
        Me.LV_Book = New System.Windows.Forms.ListView()
        Me.columnTourokuNo = New System.Windows.Forms.ColumnHeader()
        Me.columnSeikyu = New System.Windows.Forms.ColumnHeader()
        Me.columnBunrui = New System.Windows.Forms.ColumnHeader()
        Me.columnHokan = New System.Windows.Forms.ColumnHeader()
        Me.columnJyoutai = New System.Windows.Forms.ColumnHeader()
        Me.but_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "蔵書番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ID
        '
        Me.lbl_ID.BackColor = System.Drawing.Color.White
        Me.lbl_ID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_ID.Location = New System.Drawing.Point(136, 12)
        Me.lbl_ID.Name = "lbl_ID"
        Me.lbl_ID.Size = New System.Drawing.Size(488, 24)
        Me.lbl_ID.TabIndex = 1
        Me.lbl_ID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "本のなまえ"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Syomei
        '
        Me.lbl_Syomei.BackColor = System.Drawing.Color.White
        Me.lbl_Syomei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Syomei.Location = New System.Drawing.Point(136, 42)
        Me.lbl_Syomei.Name = "lbl_Syomei"
        Me.lbl_Syomei.Size = New System.Drawing.Size(488, 24)
        Me.lbl_Syomei.TabIndex = 3
        Me.lbl_Syomei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "ふりがな"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_SyomeiKana
        '
        Me.lbl_SyomeiKana.BackColor = System.Drawing.Color.White
        Me.lbl_SyomeiKana.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_SyomeiKana.Location = New System.Drawing.Point(136, 72)
        Me.lbl_SyomeiKana.Name = "lbl_SyomeiKana"
        Me.lbl_SyomeiKana.Size = New System.Drawing.Size(488, 24)
        Me.lbl_SyomeiKana.TabIndex = 5
        Me.lbl_SyomeiKana.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "かいたひと"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Tyosyamei
        '
        Me.lbl_Tyosyamei.BackColor = System.Drawing.Color.White
        Me.lbl_Tyosyamei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Tyosyamei.Location = New System.Drawing.Point(136, 102)
        Me.lbl_Tyosyamei.Name = "lbl_Tyosyamei"
        Me.lbl_Tyosyamei.Size = New System.Drawing.Size(488, 24)
        Me.lbl_Tyosyamei.TabIndex = 7
        Me.lbl_Tyosyamei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 132)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 24)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "シリーズ"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Sousyomei
        '
        Me.lbl_Sousyomei.BackColor = System.Drawing.Color.White
        Me.lbl_Sousyomei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Sousyomei.Location = New System.Drawing.Point(136, 132)
        Me.lbl_Sousyomei.Name = "lbl_Sousyomei"
        Me.lbl_Sousyomei.Size = New System.Drawing.Size(488, 24)
        Me.lbl_Sousyomei.TabIndex = 9
        Me.lbl_Sousyomei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 162)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 24)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "しゅっぱんしゃ"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_Syuppan
        '
        Me.lbl_Syuppan.BackColor = System.Drawing.Color.White
        Me.lbl_Syuppan.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Syuppan.Location = New System.Drawing.Point(136, 162)
        Me.lbl_Syuppan.Name = "lbl_Syuppan"
        Me.lbl_Syuppan.Size = New System.Drawing.Size(488, 24)
        Me.lbl_Syuppan.TabIndex = 11
        Me.lbl_Syuppan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 24)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "ないよう"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Naiyou
        '
        Me.txt_Naiyou.BackColor = System.Drawing.Color.White
        Me.txt_Naiyou.Location = New System.Drawing.Point(136, 192)
        Me.txt_Naiyou.Multiline = True
        Me.txt_Naiyou.Name = "txt_Naiyou"
        Me.txt_Naiyou.ReadOnly = True
        Me.txt_Naiyou.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_Naiyou.Size = New System.Drawing.Size(488, 84)
        Me.txt_Naiyou.TabIndex = 13
        Me.txt_Naiyou.TabStop = False
        '
        'LV_Book
        '
        Me.LV_Book.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnTourokuNo, Me.columnSeikyu, Me.columnBunrui, Me.columnHokan, Me.columnJyoutai})
        Me.LV_Book.FullRowSelect = True
        Me.LV_Book.GridLines = True
        Me.LV_Book.Location = New System.Drawing.Point(12, 286)
        Me.LV_Book.MultiSelect = False
        Me.LV_Book.Name = "LV_Book"
        Me.LV_Book.Size = New System.Drawing.Size(612, 150)
        Me.LV_Book.TabIndex = 14
        Me.LV_Book.UseCompatibleStateImageBehavior = False
        Me.LV_Book.View = System.Windows.Forms.View.Details
        '
        'columnTourokuNo
        '
        Me.columnTourokuNo.Text = "登録番号"
        Me.columnTourokuNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnTourokuNo.Width = 110
        '
        'columnSeikyu
        '
        Me.columnSeikyu.Text = "せいきゅうきごう"
        Me.columnSeikyu.Width = 130
        '
        'columnBunrui
        '
        Me.columnBunrui.Text = "ぶんるい"
        Me.columnBunrui.Width = 80
        '
        'columnHokan
        '
        Me.columnHokan.Text = "ばしょ"
        Me.columnHokan.Width = 120
        '
        'columnJyoutai
        '
        Me.columnJyoutai.Text = "じょうたい"
        Me.columnJyoutai.Width = 150
        '
        'but_Close
        '
        Me.but_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.but_Close.Location = New System.Drawing.Point(524, 446)
        Me.but_Close.Name = "but_Close"
        Me.but_Close.Size = New System.Drawing.Size(100, 32)
        Me.but_Close.TabIndex = 15
        Me.but_Close.Text = "とじる"
        '
        'frm_Etc_BookID_Detail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.but_Close
        Me.ClientSize = New System.Drawing.Size(636, 490)
        Me.Controls.Add(Me.but_Close)
        Me.Controls.Add(Me.LV_Book)
        Me.Controls.Add(Me.txt_Naiyou)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lbl_Syuppan)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lbl_Sousyomei)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbl_Tyosyamei)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbl_SyomeiKana)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbl_Syomei)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbl_ID)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Etc_BookID_Detail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "本のしょうさい"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl_ID As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbl_Syomei As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl_SyomeiKana As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbl_Tyosyamei As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbl_Sousyomei As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbl_Syuppan As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_Naiyou As System.Windows.Forms.TextBox
    Friend WithEvents LV_Book As System.Windows.Forms.ListView
    Friend WithEvents columnTourokuNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnSeikyu As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnBunrui As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnHokan As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnJyoutai As System.Windows.Forms.ColumnHeader
    Friend WithEvents but_Close As System.Windows.Forms.Button
End Class

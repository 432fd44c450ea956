<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_Etc_UserSearch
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
        Me.lbl_Name = New System.Windows.Forms.Label()
        Me.txt_Name = New System.Windows.Forms.TextBox()
        Me.but_Search = New System.Windows.Forms.Button()
        Me.LV_User = New System.Windows.Forms.ListView()
        Me.columnGakka = New System.Windows.Forms.ColumnHeader()
        Me.columnGakunen = New System.Windows.Forms.ColumnHeader()
        Me.columnClass = New System.Windows.Forms.ColumnHeader()
        Me.columnNo = New System.Windows.Forms.ColumnHeader()
        Me.columnName = New System.Windows.Forms.ColumnHeader()
        Me.columnFurigana = New System.Windows.Forms.ColumnHeader()
        Me.column_R_No = New System.Windows.Forms.ColumnHeader()
        Me.but_OK = New System.Windows.Forms.Button()
        Me.but_Close = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_Name
        '
        Me.lbl_Name.Location = New System.Drawing.Point(12, 15)
        Me.lbl_Name.Name = "lbl_Name"
        Me.lbl_Name.Size = New System.Drawing.Size(100, 23)
        Me.lbl_Name.TabIndex = 0
        Me.lbl_Name.Text = "なまえ"
        Me.lbl_Name.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_Name
        '
        Me.txt_Name.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txt_Name.Location = New System.Drawing.Point(112, 12)
        Me.txt_Name.MaxLength = 50
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.Size = New System.Drawing.Size(300, 23)
        Me.txt_Name.TabIndex = 1
        '
        'but_Search
        '
        Me.but_Search.Location = New System.Drawing.Point(424, 10)
        Me.but_Search.Name = "but_Search"
        Me.but_Search.Size = New System.Drawing.Size(100, 28)
        Me.but_Search.TabIndex = 2
        Me.but_Search.Text = "けんさく"
        '
        'LV_User
        '
        Me.LV_User.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnGakka, Me.columnGakunen, Me.columnClass, Me.columnNo, Me.columnName, Me.columnFurigana, Me.column_R_No})
        Me.LV_User.FullRowSelect = True
        Me.LV_User.GridLines = True
        Me.LV_User.HideSelection = False
        Me.LV_User.Location = New System.Drawing.Point(12, 48)
        Me.LV_User.MultiSelect = False
        Me.LV_User.Name = "LV_User"
        Me.LV_User.Size = New System.Drawing.Size(616, 300)
        Me.LV_User.TabIndex = 3
        Me.LV_User.UseCompatibleStateImageBehavior = False
        Me.LV_User.View = System.Windows.Forms.View.Details
        '
        'columnGakka
        '
        Me.columnGakka.Text = "学科"
        Me.columnGakka.Width = 90
        '
        'columnGakunen
        '
        Me.columnGakunen.Text = "学年"
        Me.columnGakunen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnGakunen.Width = 50
        '
        'columnClass
        '
        Me.columnClass.Text = "クラス"
        Me.columnClass.Width = 60
        '
        'columnNo
        '
        Me.columnNo.Text = "番号"
        Me.columnNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.columnNo.Width = 50
        '
        'columnName
        '
        Me.columnName.Text = "なまえ"
        Me.columnName.Width = 130
        '
        'columnFurigana
        '
        Me.columnFurigana.Text = "ふりがな"
        Me.columnFurigana.Width = 120
        '
        'column_R_No
        '
        Me.column_R_No.Text = "利用者番号"
        Me.column_R_No.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.column_R_No.Width = 110
        '
        'but_OK
        '
        Me.but_OK.Location = New System.Drawing.Point(420, 358)
        Me.but_OK.Name = "but_OK"
        Me.but_OK.Size = New System.Drawing.Size(100, 32)
        Me.but_OK.TabIndex = 4
        Me.but_OK.Text = "けってい"
        '
        'but_Close
        '
        Me.but_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.but_Close.Location = New System.Drawing.Point(528, 358)
        Me.but_Close.Name = "but_Close"
        Me.but_Close.Size = New System.Drawing.Size(100, 32)
        Me.but_Close.TabIndex = 5
        Me.but_Close.Text = "とじる"
        '
        'frm_Etc_UserSearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.but_Close
        Me.ClientSize = New System.Drawing.Size(640, 400)
        Me.Controls.Add(Me.but_Close)
        Me.Controls.Add(Me.but_OK)
        Me.Controls.Add(Me.LV_User)
        Me.Controls.Add(Me.but_Search)
        Me.Controls.Add(Me.txt_Name)
        Me.Controls.Add(Me.lbl_Name)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_Etc_UserSearch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "利用者けんさく"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents but_Search As System.Windows.Forms.Button
    Friend WithEvents LV_User As System.Windows.Forms.ListView
    Friend WithEvents columnGakka As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnGakunen As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnClass As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnName As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnFurigana As System.Windows.Forms.ColumnHeader
    Friend WithEvents column_R_No As System.Windows.Forms.ColumnHeader
    Friend WithEvents but_OK As System.Windows.Forms.Button
    Friend WithEvents but_Close As System.Windows.Forms.Button
End Class

''' <summary>
''' Wait form: when it loads, it fills its label with a fixed three-line searching message and
''' switches its own cursor to the wait cursor.
''' </summary>
Public Class frm_ProgressBar
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#End Region
    ''--------------------------------------------------------------------------------
    '' frm_ProgressBar_Load
    ''--------------------------------------------------------------------------------
    Private Sub frm_ProgressBar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' vbCrLf splits the text into three lines, so the label needs room for all three.
        Me.lbl_Message.Text = "検索中です..." & vbCrLf & _
                              "この処理にはご使用の環境によって時間がかかります。" & vbCrLf & _
                              "しばらくお待ちください。"
        Me.Cursor = Cursors.WaitCursor
    End Sub

End Class

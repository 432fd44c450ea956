''' <summary>
''' 処理中の進み具合を見せるダイアログ。Show で開き、呼び出し側のループが Value と Msg を進める。
''' キャンセルを押すと DialogResult が Cancel になり、呼び出し側がそれを見てループを抜ける。
''' </summary>
Public Class frm_Ex_Wait

    ''' <summary>
    ''' ダイアログのタイトル。
    ''' </summary>
    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value As String)
            Me.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' 全体の件数 (プログレスバーの最大値)。
    ''' </summary>
    Public Property Max() As Integer
        Get
            Return PB_Progress.Maximum
        End Get
        Set(ByVal Value As Integer)
            PB_Progress.Maximum = Value
        End Set
    End Property

    ''' <summary>
    ''' 処理済みの件数。バーの範囲を越えた値は端に寄せる (件数が Max より多いときもバーは満杯で止まる)。
    ''' </summary>
    Public Property Value() As Integer
        Get
            Return PB_Progress.Value
        End Get
        Set(ByVal Value As Integer)
            PB_Progress.Value = Math.Min(Math.Max(Value, PB_Progress.Minimum), PB_Progress.Maximum)
        End Set
    End Property

    ''' <summary>
    ''' 進み具合の文 (複数行)。
    ''' </summary>
    Public Property Msg() As String
        Get
            Return lbl_Msg.Text
        End Get
        Set(ByVal Value As String)
            lbl_Msg.Text = Value
        End Set
    End Property

    Private Sub but_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Cancel.Click
        ' Show で開いた (モードレスの) フォームは DialogResult を入れても閉じない。閉じるのは呼び出し側。
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class

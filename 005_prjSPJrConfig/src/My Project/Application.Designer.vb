'------------------------------------------------------------------------------
' My アプリケーション フレームワークの設定（スタートアップ フォーム：frm_00_Password）
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = False
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.prjSP_Jr_Config.frm_00_Password
            ' Mono: 隠れたメインフォームが Application.Exit で破棄されると、終了メッセージが破棄済みのウィンドウへ送られて
            ' 失われ、プロセスが残る。メインフォームが破棄されたら外して、終了メッセージが届くようにする（AfterMainFormCloses のとおり）
            AddHandler Me.MainForm.Disposed, Sub(sender, e)
                                                  Me.ApplicationContext.MainForm = Nothing
                                                  Global.System.Windows.Forms.Application.ExitThread()
                                              End Sub
        End Sub

    End Class

End Namespace

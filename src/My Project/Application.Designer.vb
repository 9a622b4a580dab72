Namespace My

    'MyType WindowsForms の起動: メインフォームは mFrmMT2108、閉じたらプログラム終了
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
            Me.MainForm = Global.MT2108.mFrmMT2108
            'Mono: 無効なフォームは Close で閉じず、入力画面の中で閉じたメインフォームでは終了しないため
            Me.MainForm.Enabled = True
            AddHandler Me.MainForm.FormClosed, Sub() Global.System.Windows.Forms.Application.Exit()
        End Sub
    End Class

End Namespace

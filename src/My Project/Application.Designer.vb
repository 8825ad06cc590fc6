'------------------------------------------------------------------------------
' アプリケーションの開始：メインフォームは mFrmKIKAMF_OUT の既定インスタンス
' （帳票が My.Forms.mFrmKIKAMF_OUT から範囲を読むため）
'------------------------------------------------------------------------------
Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.frmKIKAMF_Out.mFrmKIKAMF_OUT
        End Sub

    End Class

End Namespace

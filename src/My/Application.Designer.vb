Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.jp.co.welbetor.[is].UTAConv.MDIParent
        End Sub

    End Class

End Namespace

Namespace My

    Partial Friend Class MyApplication

        'Create the main form of the application framework.
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.DefinitionBuilder.frmMain
        End Sub

    End Class

End Namespace

Namespace My

    'The project's own part of the application framework: it names the form that starts.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ScrRec.MainForm
        End Sub
    End Class

End Namespace

Namespace My

    'Starts the program: the compiler's My.Application runs it and this sets its main form.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            Me.EnableVisualStyles = True
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MIRITRA.Form1
        End Sub
    End Class
End Namespace

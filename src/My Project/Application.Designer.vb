Namespace My

    Partial Friend Class MyApplication

        'Formulario principal de la aplicación
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.BRANEVEL.fMain
        End Sub
    End Class
End Namespace

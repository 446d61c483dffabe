''' <summary>
''' Authoring dialog opened from the main window. It shows the title and version that the
''' assembly itself carries.
''' </summary>
Public Class fAbout

    Private Sub fAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Datos de autoría tomados del propio ensamblado
        LabelTitle.Text = My.Application.Info.Title
        LabelVersion.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

End Class

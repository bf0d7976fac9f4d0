''' <summary>
''' The program's name and version, as run.vb holds them. OK (or Esc) closes it.
''' </summary>
Public Class About

    Private Sub About_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        txt_Tool.Text = run.Tool
        txt_Version.Text = "Version " & run.Version
    End Sub

End Class

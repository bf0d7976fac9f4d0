''' <summary>
''' Registers the licence given by e-mail and code on this computer (run.RegisterLicense), or, when
''' the program is registered, detaches it (run.DetachLicense). It closes once the state changed.
''' </summary>
Public Class LicenseActivation

    Private Sub LicenseActivation_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If run.isRegistered Then
            txt_Info.Text = run.Tool & " " & run.Version & " is registered on this computer. Type the e-mail and the license code to detach the license from it."
            btn_OK.Content = "Detach"
        Else
            txt_Info.Text = run.Tool & " " & run.Version & " is not registered on this computer. Type the e-mail and the license code to register it."
            btn_OK.Content = "Register"
        End If
    End Sub

    Private Sub btn_OK_Click(sender As Object, e As RoutedEventArgs)
        Dim wasRegistered As Boolean = run.isRegistered

        If run.CheckServer() = False Then
            MessageBox.Show("The license server is not available. Try it again later.", "License", MessageBoxButton.OK, MessageBoxImage.Warning)
            Exit Sub
        End If

        If wasRegistered Then
            run.DetachLicense(txt_Email.Text, txt_Code.Text)
        Else
            run.RegisterLicense(txt_Email.Text, txt_Code.Text)
        End If

        If run.isRegistered <> wasRegistered Then Me.Close()
    End Sub

End Class

' Lets the user choose whether forms close automatically by setting the application-wide
' FormAutoClose flag through two radio buttons. Loading the window reflects the current flag;
' Button2 saves the selection and closes, while Button1 closes without changing it.
Partial Public Class Settings_FunctionsWindow

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' IsChecked is a nullable Boolean, so an unset button compares as not True and saves
        ' False.
        If rb_Autoclose_True.IsChecked = True Then
            My.Application.FormAutoClose = True
        Else
            My.Application.FormAutoClose = False
        End If

        Me.Close()
    End Sub

    Private Sub Settings_FunctionsWindow_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If My.Application.FormAutoClose Then
            rb_Autoclose_True.IsChecked = True
        Else
            rb_Autoclose_False.IsChecked = True
        End If
    End Sub

End Class

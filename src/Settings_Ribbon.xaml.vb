' Lets the user choose whether the main window's ribbon is minimized. Loading the dialog selects
' the radio button matching the stored IsRibbonMinimized flag. Button2 stores the choice and
' applies it at once to the live ribbon of MainWindow, then closes; Button1 closes without
' changes.
Imports System.Windows.Input

Partial Public Class Settings_Ribbon

    Private Sub Settings_Ribbon_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If My.Application.IsRibbonMinimized = False Then
            rb_Ribbon_Visible.IsChecked = True
        Else
            rb_Ribbon_Hiden.IsChecked = True
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Any state other than True for the visible button, including unset, falls through to
        ' minimizing the ribbon.
        If rb_Ribbon_Visible.IsChecked = True Then
            My.Application.IsRibbonMinimized = False

            Me.Cursor = Cursors.Wait
            ' The application's main window must be a MainWindow for this assignment to succeed;
            ' the wait cursor applies only to this dialog.
            Dim mw As MainWindow = My.Application.MainWindow
            mw.Ribbon.IsMinimized = False
            Me.Cursor = Cursors.Arrow
        Else
            My.Application.IsRibbonMinimized = True

            Me.Cursor = Cursors.Wait
            Dim mw As MainWindow = My.Application.MainWindow
            mw.Ribbon.IsMinimized = True
            Me.Cursor = Cursors.Arrow
        End If

        Me.Close()
    End Sub

End Class

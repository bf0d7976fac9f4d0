' Shows the application's processing history in a grid and can clear it.
Imports System.Windows.Controls

Public Class MyActualProcesses

    Public Sub Reload()
        ' Clearing the source first makes the grid re-read the same list instance.
        dtGrdHistory.ItemsSource = Nothing
        dtGrdHistory.ItemsSource = My.Application.ProcessingHistory
    End Sub

    Private Sub MyActualProcesses_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        dtGrdHistory.ItemsSource = My.Application.ProcessingHistory

    End Sub

    Private Sub Context_DeleteHistory()
        My.Application.ProcessingHistory.Clear()
        Reload()
    End Sub

End Class

' Fills the text box's item list with command keys when the window loads; Escape closes the
' window, while F5 hides it, passes the typed text to the main window's RozdelovacFunkcii and then
' closes it.
Imports System.Windows.Input
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class ScriptWindow

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ScriptWindow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Me.Hide()
            ' CType throws an InvalidCastException if the application's main window is not a
            ' MainWindow.
            Dim w As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            w.RozdelovacFunkcii(txt.Text)
            Me.Close()
        End If
    End Sub

    Private Sub ScriptWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.Cursor = Cursors.Wait
        Me.LoadAutocomplete()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub LoadAutocomplete()
        txt.ItemsSource = MyFunctions.CommandKeys()
    End Sub

End Class

' WPF user control that builds its XAML content on construction, then runs LoadAutocomplete once
' loaded.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class MyFunctions
    Inherits System.Windows.Controls.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' WPF can raise Loaded again when the control re-enters the visual tree, repeating this call.
    ''' </summary>
    Private Sub MyFunctions_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        LoadAutocomplete()

    End Sub


End Class

' Stand-in for the System.Windows.Controls.Input.Toolkit assembly: AutoCompleteBox, a text box
' that offers the items of ItemsSource that begin with the typed text in a drop-down list.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Namespace Global.System.Windows.Controls

    Public Class AutoCompleteBox
        Inherits TextBox

        Private ReadOnly m_List As New ListBox With {.MaxHeight = 200}
        Private ReadOnly m_Popup As New Popup With {.StaysOpen = False}

        Public Property ItemsSource As IEnumerable

        Public Sub New()
            m_Popup.Child = m_List
            m_Popup.PlacementTarget = Me
            AddHandler m_List.MouseUp, Sub() PickSelected()
        End Sub

        ''' <summary>The items of ItemsSource that begin with the text, ignoring case.</summary>
        Public Function Suggestions() As List(Of String)
            Dim found As New List(Of String)
            If ItemsSource Is Nothing OrElse Text = "" Then Return found
            For Each item As Object In ItemsSource
                If item IsNot Nothing AndAlso item.ToString.StartsWith(Text, StringComparison.OrdinalIgnoreCase) Then found.Add(item.ToString)
            Next
            Return found
        End Function

        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            Dim found As List(Of String) = Suggestions()
            m_List.ItemsSource = found
            m_Popup.MinWidth = ActualWidth
            m_Popup.IsOpen = found.Count > 0 AndAlso Not (found.Count = 1 AndAlso found(0) = Text)
        End Sub

        Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
            If m_Popup.IsOpen AndAlso e.Key = Key.Down Then
                m_List.SelectedIndex = Math.Min(m_List.SelectedIndex + 1, m_List.Items.Count - 1)
                e.Handled = True
            ElseIf m_Popup.IsOpen AndAlso e.Key = Key.Up Then
                m_List.SelectedIndex = Math.Max(m_List.SelectedIndex - 1, 0)
                e.Handled = True
            ElseIf m_Popup.IsOpen AndAlso e.Key = Key.Tab AndAlso m_List.SelectedItem IsNot Nothing Then
                PickSelected()
                e.Handled = True
            End If
            MyBase.OnPreviewKeyDown(e)
        End Sub

        Private Sub PickSelected()
            If m_List.SelectedItem Is Nothing Then Return
            Text = m_List.SelectedItem.ToString
            CaretIndex = Text.Length
            m_Popup.IsOpen = False
        End Sub
    End Class

End Namespace

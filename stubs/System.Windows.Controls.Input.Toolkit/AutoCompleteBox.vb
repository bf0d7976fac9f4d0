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

        ' Set while Up or Down puts the highlighted suggestion into Text: the list stays as it is
        Private m_Browsing As Boolean

        ''' <summary>The suggestions open only while the user types in the box, not when code sets Text.</summary>
        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            If m_Browsing Then Return
            Dim found As List(Of String) = Suggestions()
            m_List.ItemsSource = found
            m_Popup.MinWidth = ActualWidth
            m_Popup.IsOpen = IsKeyboardFocused AndAlso found.Count > 0 AndAlso Not (found.Count = 1 AndAlso found(0) = Text)
        End Sub

        Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
            If m_Popup.IsOpen AndAlso (e.Key = Key.Down Or e.Key = Key.Up) Then
                m_List.SelectedIndex = If(e.Key = Key.Down, Math.Min(m_List.SelectedIndex + 1, m_List.Items.Count - 1), Math.Max(m_List.SelectedIndex - 1, 0))
                m_Browsing = True
                Text = m_List.SelectedItem.ToString
                CaretIndex = Text.Length
                m_Browsing = False
                e.Handled = True
            ElseIf m_Popup.IsOpen AndAlso e.Key = Key.Tab AndAlso m_List.SelectedItem IsNot Nothing Then
                PickSelected()
                e.Handled = True
            ElseIf e.Key = Key.Enter Or e.Key = Key.F5 Then
                ' The window runs the text: the suggestions close, so they take no later click
                m_Popup.IsOpen = False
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

''' <summary>
''' Title bar of a dialog window without its own (WindowStyle None): icon, title and a bottom line.
''' </summary>
Public Class MyWinUI_Title
    Public Property myBorderBrush As Media.Brush
        Get
            Return brd_Title.BorderBrush
        End Get
        Set(value As Media.Brush)
            brd_Title.BorderBrush = value
        End Set
    End Property
    Public Property myBorderThickness As Double
        Get
            ' Only the bottom edge counts. The setter below writes the value to the bottom and
            ' zeroes the other three sides, so the border is one line under the title.
            Return brd_Title.BorderThickness.Bottom
        End Get
        Set(value As Double)
            brd_Title.BorderThickness = New Thickness(0, 0, 0, value)
        End Set
    End Property
    Public Property myTitle As String
        Get
            Return txt_Title.Text
        End Get
        Set(value As String)
            txt_Title.Text = value
        End Set
    End Property
    Public Property myIcon As Media.ImageSource
        Get
            Return img_Icon.Source
        End Get
        Set(value As Media.ImageSource)
            img_Icon.Source = value
        End Set
    End Property
    Private Sub MyWinUI_Title_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        ' A left press anywhere on the bar drags the hosting window, which has no system title bar
        ' of its own.
        Window.GetWindow(Me).DragMove()
    End Sub
End Class

' Applies background styling to the Windows Forms chart held in My.Application.AttachedChart, with
' one ribbon button per setting. Every handler reads that chart again on each click, so a button
' acts on whatever chart is attached at that moment. Each handler writes a single property:
' gradient style, background image path, image alignment, layout, wrap mode, transparent color or
' border color. It then passes an "OK" status and a group tag to Log_Reload. Any exception is
' shown in a message box and its message is passed to Log_Reload with an "Error" status, so no
' handler lets an exception escape.
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow
#Region "Events-handler Buttons"

#Region "Chart.Background.Gradient"
    ''' <summary>
    ''' Sets BackGradientStyle, which makes the chart fill its background with a blend from
    ''' BackColor to BackSecondaryColor in the chosen direction. The next four handlers repeat this
    ''' pattern with a different GradientStyle member.
    ''' </summary>
    Private Sub rb_Back_Gradient_DiagonalLeft_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            ' With no chart attached the assignment is skipped, but control still falls through to
            ' the "OK" log entry below.
            If Not IsNothing(myChart) Then
                myChart.BackGradientStyle = GradientStyle.DiagonalLeft
            End If
            ' The tag names only the group and not the chosen style, so the log line is identical
            ' for all five gradient buttons.
            Log_Reload("OK", "Chart.Background.Gradient")
        Catch ex As Exception
            ' MessageBoxButton and MessageBoxImage are WPF enums, so this is the WPF message box,
            ' even though the chart and the dialogs in this file come from Windows Forms.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the DiagonalLeft handler, with the gradient running along the opposite
    ''' diagonal.
    ''' </summary>
    Private Sub rb_Back_Gradient_DiagonalRight_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackGradientStyle = GradientStyle.DiagonalRight
            End If
            Log_Reload("OK", "Chart.Background.Gradient")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' VerticalCenter places one color along the vertical centre line and blends outward toward the
    ''' left and right edges.
    ''' </summary>
    Private Sub rb_Back_Gradient_VerticalCenter_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackGradientStyle = GradientStyle.VerticalCenter
            End If
            Log_Reload("OK", "Chart.Background.Gradient")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' HorizontalCenter is the same idea turned sideways, blending outward from the horizontal
    ''' centre line toward the top and bottom.
    ''' </summary>
    Private Sub rb_Back_Gradient_HorizontalCenter_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackGradientStyle = GradientStyle.HorizontalCenter
            End If
            Log_Reload("OK", "Chart.Background.Gradient")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' TopBottom runs the blend straight from the top edge to the bottom edge.
    ''' </summary>
    Private Sub rb_Back_Gradient_TopBottom_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackGradientStyle = GradientStyle.TopBottom
            End If
            Log_Reload("OK", "Chart.Background.Gradient")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region

#Region "Chart.Background.Image"
    ''' <summary>
    ''' Lets the user pick an image file and stores its full path in BackImage, from which the chart
    ''' draws its background picture.
    ''' </summary>
    Private Sub rb_Back_Image_Open_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            Dim ofd As New System.Windows.Forms.OpenFileDialog
            ofd.Filter = ""
            ofd.Multiselect = False
            ' DefaultExt only matters when a typed file name has no extension. FilterIndex keeps
            ' its default of 1, so the Windows Bitmap entry is the one preselected, not PNG.
            ofd.DefaultExt = ".png"
            ' The filter text is pairs of display text and pattern, each part separated by "|".
            ' There are eight pairs, so FilterIndex 1 through 8 maps to bmp through tiff in this
            ' order.
            ofd.Filter = "Windows Bitmap (.bmp)|*.bmp|Enhanced Metafile (EMF) image format (.emf)|*.emf|Enhanced Metafile Dual (EMF-dual) image format (.emfdual)|*.emfdual|Enhanced Metafile Plus (EMF-plus) image format (.emfplus)|*.emfplus|GIF image format (.gif)|*.gif|JPEG image format (.jpeg)|*.jpeg|PNG image format (.png)|*.png|TIFF image format (.tiff)|*.tiff"
            ' Only DialogResult.OK counts as a choice. Cancel or closing the dialog leaves
            ' BackImage unchanged, yet the "OK" log entry below is still written.
            Dim bRet As Boolean = ofd.ShowDialog() = System.Windows.Forms.DialogResult.OK
            If bRet = True Then
                ' This handler has no Nothing check. With no chart attached, this assignment
                ' raises after the dialog has closed, and the Catch shows and logs the message.
                myChart.BackImage = ofd.FileName
            End If
            Log_Reload("OK", "Chart.Background.Image")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the background image path at once, with no dialog and no Nothing check. With no
    ''' chart attached, the Catch path runs instead of the log entry.
    ''' </summary>
    Private Sub rb_Back_Image_Clear_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            myChart.BackImage = ""
            Log_Reload("OK", "Chart.Background.Image.Clear")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets where the background image sits inside the chart area. The chart uses
    ''' BackImageAlignment only when BackImageWrapMode is Unscaled, so these nine alignment buttons
    ''' change nothing visible under the tiling or Scaled modes set further down.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_TopLeft_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.TopLeft
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Top places the image at the centre of the top edge.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_Top_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.Top
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_Back_Image_Alignment_TopRight_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.TopRight
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Right places the image at the right edge, vertically centred.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_Right_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.Right
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' BottomRight anchors the image to the lower right corner.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_BottomRight_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.BottomRight
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Bottom places the image at the centre of the bottom edge.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_Bottom_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.Bottom
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_Back_Image_Alignment_BottomLeft_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.BottomLeft
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Left places the image at the left edge, vertically centred.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_Left_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.Left
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Center places the image in the middle of the background, both horizontally and vertically.
    ''' </summary>
    Private Sub rb_Back_Image_Alignment_Center_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageAlignment = ChartImageAlignmentStyle.Center
            End If
            Log_Reload("OK", "Chart.Background.Image.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' BackgroundImageLayout is inherited from the Windows Forms Control class and takes
    ''' System.Windows.Forms.ImageLayout values, not the chart's own ChartImageWrapMode. It is a
    ''' separate property from BackImageWrapMode below, and setting one leaves the other unchanged.
    ''' </summary>
    Private Sub rb_Back_Image_Layout_None_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            End If
            Log_Reload("OK", "Chart.Background.Image.Layout")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Tile repeats the image across the control.
    ''' </summary>
    Private Sub rb_Back_Image_Layout_Tile_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Tile
            End If
            Log_Reload("OK", "Chart.Background.Image.Layout")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Center draws one copy in the middle of the control at its own size.
    ''' </summary>
    Private Sub rb_Back_Image_Layout_Center_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
            End If
            Log_Reload("OK", "Chart.Background.Image.Layout")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The handler name says Stretched, but the value written is ImageLayout.Stretch, which sizes
    ''' the image to the control's bounds.
    ''' </summary>
    Private Sub rb_Back_Image_Layout_Stretched_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
            End If
            Log_Reload("OK", "Chart.Background.Image.Layout")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Zoom enlarges or shrinks the image to fit while keeping its aspect ratio.
    ''' </summary>
    Private Sub rb_Back_Image_Layout_Zoom_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
            End If
            Log_Reload("OK", "Chart.Background.Image.Layout")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' These handlers decide how BackImage fills the background. Tile repeats the image; TileFlipX,
    ''' TileFlipY and TileFlipXY mirror alternate copies; Scaled stretches one copy over the area;
    ''' Unscaled draws one copy at its own size.
    ''' </summary>
    Private Sub rb_Back_Image_WrapMode_Tile_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageWrapMode = ChartImageWrapMode.Tile
            End If
            Log_Reload("OK", "Chart.Background.Image.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' TileFlipX mirrors every other tile horizontally.
    ''' </summary>
    Private Sub rb_Back_Image_WrapMode_TileFlipX_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageWrapMode = ChartImageWrapMode.TileFlipX
            End If
            Log_Reload("OK", "Chart.Background.Image.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' TileFlipY mirrors every other tile vertically.
    ''' </summary>
    Private Sub rb_Back_Image_WrapMode_TileFlipY_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageWrapMode = ChartImageWrapMode.TileFlipY
            End If
            Log_Reload("OK", "Chart.Background.Image.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' TileFlipXY mirrors alternate tiles both horizontally and vertically.
    ''' </summary>
    Private Sub rb_Back_Image_WrapMode_TileFlipXY_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageWrapMode = ChartImageWrapMode.TileFlipXY
            End If
            Log_Reload("OK", "Chart.Background.Image.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scaled covers the whole background with one stretched copy, so any alignment chosen above is
    ''' ignored.
    ''' </summary>
    Private Sub rb_Back_Image_WrapMode_Scaled_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageWrapMode = ChartImageWrapMode.Scaled
            End If
            Log_Reload("OK", "Chart.Background.Image.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Unscaled is the only wrap mode under which the alignment buttons above take effect.
    ''' </summary>
    Private Sub rb_Back_Image_WrapMode_Unscaled_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(myChart) Then
                myChart.BackImageWrapMode = ChartImageWrapMode.Unscaled
            End If
            Log_Reload("OK", "Chart.Background.Image.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a color dialog and, on OK, stores the picked color in BackImageTransparentColor.
    ''' Pixels of that exact color in the background image are then drawn transparent.
    ''' </summary>
    Private Sub rb_Back_Image_TransparentColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyDialog As New System.Windows.Forms.ColorDialog
            ' FullOpen shows the custom-color panel straight away instead of only the basic
            ' palette.
            MyDialog.FullOpen = True
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            ' Preloading the current color means pressing OK without choosing anything writes back
            ' the same value. This line has no Nothing check, so with no chart attached it raises
            ' before the dialog appears.
            MyDialog.Color = myChart.BackImageTransparentColor
            ' Assigning a DialogResult to a String yields the enum's numeric text under VB
            ' conversion rules. For example, OK gives "1" and Cancel gives "2".
            Dim result As String = MyDialog.ShowDialog
            ' The comparison turns the text back into a number, so "1" equals 1 and only OK
            ' proceeds. "2" from Cancel fails the test and leaves the color unchanged.
            If result = 1 Then
                myChart.BackImageTransparentColor = MyDialog.Color
            End If
            Log_Reload("OK", "Chart.Background.Image.TransparentColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region

#Region "Chart.Background.Border"
    ''' <summary>
    ''' Same dialog flow as the transparent-color handler, applied to BorderlineColor, the color of
    ''' the line drawn around the whole chart.
    ''' </summary>
    Private Sub rb_Back_Border_Color_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim MyDialog As New System.Windows.Forms.ColorDialog
            MyDialog.FullOpen = True
            Dim myChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            ' Reading BorderlineColor first gives the dialog the current value as its starting
            ' color. With no chart attached, this read raises before the dialog is shown.
            MyDialog.Color = myChart.BorderlineColor
            Dim result As String = MyDialog.ShowDialog
            ' This is the same string-to-number test as above, so only DialogResult.OK writes the
            ' new color.
            If result = 1 Then
                myChart.BorderlineColor = MyDialog.Color
            End If
            ' This entry is written whether the user pressed OK or Cancel, since it sits outside
            ' the test.
            Log_Reload("OK", "Chart.Background.BorderColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region

#End Region


End Class

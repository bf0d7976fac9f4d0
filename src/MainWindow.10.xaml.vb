' Restyles a chart title from WPF window events. Each handler fetches the current title through
' MyGetTitle and, when that returns an object, sets one appearance property on it: background
' gradient, background image with its wrap mode or transparent color, content alignment, border
' color, dash style or width. The handlers keep no state of their own and need no call order; the
' title reached through MyGetTitle is the only thing they change. Each handler then calls
' Log_Reload with "OK" and a dotted tag for the property group. On an exception it shows the
' message in a WPF error box and logs it under "Error" instead.
Imports System.Windows.Markup
Imports System.Data.OleDb
Imports System.Windows.Threading
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Sets a center gradient on the title background. In the Windows Forms chart library a
    ''' gradient blends BackColor into BackSecondaryColor, so this handler only chooses the
    ''' direction and leaves both colors as they are.
    ''' </summary>
    Private Sub rb_Title_Gradient_Center_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            ' MyGetTitle may return Nothing; the guard then skips the assignment, but control
            ' still reaches the OK log call below.
            If Not IsNothing(objCurrent) Then
                objCurrent.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.Center

            End If
            ' All six gradient handlers log this same tag, so the log records that a gradient
            ' changed but not which style was picked.
            Log_Reload("OK", "Chart.Titles.BackGradient")

        Catch ex As Exception
            ' Any exception from MyGetTitle or a property setter lands here. MessageBox.Show is
            ' modal, so the Error log entry is written only after the user closes the box.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same fetch, check, assign and log sequence as the Center handler, with
    ''' GradientStyle.DiagonalLeft as the value.
    ''' </summary>
    Private Sub rb_Title_Gradient_DiagonalLeft_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.DiagonalLeft

            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Sets GradientStyle.DiagonalRight, the opposite diagonal to the handler above; both colors
    ''' come from the title as already set.
    ''' </summary>
    Private Sub rb_Title_Gradient_DiagonalRight_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.DiagonalRight

            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' HorizontalCenter picks a gradient direction across the title's horizontal center line; only
    ''' the enum member differs from the other gradient handlers.
    ''' </summary>
    Private Sub rb_Title_Gradient_HorizontalCenter_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.HorizontalCenter

            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' TopBottom gives a vertical gradient running from the top edge of the title box to the
    ''' bottom.
    ''' </summary>
    Private Sub rb_Title_Gradient_TopBottom_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.TopBottom

            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' VerticalCenter is the last of the six gradient handlers and, like them, logs OK even when no
    ''' title was found.
    ''' </summary>
    Private Sub rb_Title_Gradient_VerticalCenter_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackGradientStyle = System.Windows.Forms.DataVisualization.Charting.GradientStyle.VerticalCenter

            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' This is the only handler here that first requires My.Application.AttachedChart to be
    ''' non-Nothing. With no attached chart it neither fetches a title nor opens a dialog, yet it
    ''' still logs OK.
    ''' </summary>
    Private Sub rb_Title_OpenImage_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objAttachedChart As System.Windows.Forms.DataVisualization.Charting.Chart = My.Application.AttachedChart
            If Not IsNothing(objAttachedChart) Then
                Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
                If Not IsNothing(objCurrent) Then
                    ' A Windows Forms OpenFileDialog is used from the WPF window; ShowDialog
                    ' blocks until the user picks one file or cancels.
                    Dim oFile As New System.Windows.Forms.OpenFileDialog()
                    oFile.Filter = ""
                    oFile.Multiselect = False
                    ' DefaultExt only applies when a typed name has no extension. The dialog still
                    ' opens on the first filter entry (.bmp), because FilterIndex keeps its
                    ' default of 1.
                    oFile.DefaultExt = ".png"
                    ' Eight description|pattern pairs joined by '|'. Setting Filter throws if the
                    ' pieces stop alternating, and that exception would be caught and shown below.
                    oFile.Filter = "Windows Bitmap (.bmp)|*.bmp|Enhanced Metafile (EMF) image format (.emf)|*.emf|Enhanced Metafile Dual (EMF-dual) image format (.emfdual)|*.emfdual|Enhanced Metafile Plus (EMF-plus) image format (.emfplus)|*.emfplus|GIF image format (.gif)|*.gif|JPEG image format (.jpeg)|*.jpeg|PNG image format (.png)|*.png|TIFF image format (.tiff)|*.tiff"

                    ' On Cancel the title keeps whatever background image it had before.
                    If oFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        ' Only the chosen file path is stored on the title, not the image data;
                        ' the chart resolves the path when it draws.
                        objCurrent.BackImage = oFile.FileName

                    End If
                End If
            End If
            ' Logged whether the user picked a file, cancelled, or no chart was attached.
            Log_Reload("OK", "Chart.Titles.Back.Image.Open")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Overwrites the path stored by rb_Title_OpenImage_Click. Unlike that handler, it does not
    ''' check AttachedChart first.
    ''' </summary>
    Private Sub rb_Title_ClearImage_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImage = ""

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Clear")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Title.Alignment places the title's contents inside its box and takes
    ''' System.Drawing.ContentAlignment values; nine handlers below each set one of the nine
    ''' positions.
    ''' </summary>
    Private Sub rb_Title_Alignment_TopLeft_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.TopLeft

            End If
            ' All nine alignment handlers log this one tag, so the log does not show which
            ' position was chosen.
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' ContentAlignment has no bare edge values, so the handler named Top maps to TopCenter.
    ''' Likewise Right, Bottom, Left and Center map to MiddleRight, BottomCenter, MiddleLeft and
    ''' MiddleCenter.
    ''' </summary>
    Private Sub rb_Title_Alignment_Top_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.TopCenter

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Top-right corner; same guard and logging as the other alignment handlers.
    ''' </summary>
    Private Sub rb_Title_Alignment_TopRight_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.TopRight

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The handler named Right maps to MiddleRight, which centers the contents vertically against
    ''' the right edge.
    ''' </summary>
    Private Sub rb_Title_Alignment_Right_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.MiddleRight

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Bottom-right corner of the title box.
    ''' </summary>
    Private Sub rb_Title_Alignment_BottomRight_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.BottomRight

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The handler named Bottom maps to BottomCenter.
    ''' </summary>
    Private Sub rb_Title_Alignment_Bottom_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.BottomCenter

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Bottom-left corner of the title box.
    ''' </summary>
    Private Sub rb_Title_Alignment_BottomLeft_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.BottomLeft

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The handler named Left maps to MiddleLeft, which centers the contents vertically against the
    ''' left edge.
    ''' </summary>
    Private Sub rb_Title_Alignment_Left_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.MiddleLeft

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The handler named Center maps to MiddleCenter, the middle of the box on both axes.
    ''' </summary>
    Private Sub rb_Title_Alignment_Center_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.Alignment = System.Drawing.ContentAlignment.MiddleCenter

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' BackImageWrapMode controls how the image set by rb_Title_OpenImage_Click fills the title
    ''' box. Tile repeats it at its natural size.
    ''' </summary>
    Private Sub rb_Title_Wrap_Tile_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.Tile

            End If
            ' All six wrap-mode handlers share this tag.
            Log_Reload("OK", "Chart.Titles.Back.Image.WrapMode")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' TileFlipX repeats the image and mirrors alternate tiles horizontally, so neighbouring edges
    ''' meet.
    ''' </summary>
    Private Sub rb_Title_Wrap_TileFlipX_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.TileFlipX

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.WrapMode")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' TileFlipY mirrors alternate tiles vertically instead.
    ''' </summary>
    Private Sub rb_Title_Wrap_TileFlipY_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.TileFlipY

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.WrapMode")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' TileFlipXY mirrors alternate tiles on both axes.
    ''' </summary>
    Private Sub rb_Title_Wrap_TileFlipXY_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.TileFlipXY

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.WrapMode")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Scaled stretches a single copy of the image to fill the title box.
    ''' </summary>
    Private Sub rb_Title_Wrap_Scaled_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.Scaled

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.WrapMode")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Unscaled draws the image once at its original size, without tiling or stretching.
    ''' </summary>
    Private Sub rb_Title_Wrap_Unscaled_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BackImageWrapMode = System.Windows.Forms.DataVisualization.Charting.ChartImageWrapMode.Unscaled

            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.WrapMode")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' The chart draws pixels of the background image that match this color as transparent. Seeding
    ''' the picker with the current value means it opens on that color, and Cancel leaves the
    ''' property untouched.
    ''' </summary>
    Private Sub rb_Title_ImageTransparencyColor_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                Dim oColorPicker As New System.Windows.Forms.ColorDialog()
                ' FullOpen shows the custom-color panel at once, so any RGB value can be picked,
                ' not only the basic palette.
                oColorPicker.FullOpen = True
                oColorPicker.Color = objCurrent.BackImageTransparentColor
                ' The DialogResult is held in a String and compared back to DialogResult.OK
                ' through VB's implicit conversions, which needs Option Strict off for this file
                ' to compile.
                Dim sResult As String = oColorPicker.ShowDialog()
                If sResult = System.Windows.Forms.DialogResult.OK Then
                    objCurrent.BackImageTransparentColor = oColorPicker.Color

                End If
            End If
            Log_Reload("OK", "Chart.Titles.Back.Image.TransparencyColor")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same picker sequence as the transparency handler, applied to the border color.
    ''' </summary>
    Private Sub rb_Title_Border_Color_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then

                Dim oColorPicker As New System.Windows.Forms.ColorDialog()
                oColorPicker.FullOpen = True
                ' Starting from the current border color lets a cancelled dialog leave the border
                ' unchanged.
                oColorPicker.Color = objCurrent.BorderColor
                Dim sResult As String = oColorPicker.ShowDialog()
                If sResult = System.Windows.Forms.DialogResult.OK Then
                    objCurrent.BorderColor = oColorPicker.Color

                End If
            End If

            Log_Reload("OK", "Chart.Titles.Border.Color")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' First of six dash-style handlers; each sets one ChartDashStyle member on BorderDashStyle and
    ''' otherwise runs identical code.
    ''' </summary>
    Private Sub rb_Title_Border_Dash_NotSet_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet

            End If
            ' All six dash handlers log this tag, so the chosen style is not recorded.
            Log_Reload("OK", "Chart.Titles.Border.DashStyle")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Dash draws the border as repeated short strokes.
    ''' </summary>
    Private Sub rb_Title_Border_Dash_Dash_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dash

            End If
            Log_Reload("OK", "Chart.Titles.Border.DashStyle")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' DashDot alternates a dash and a dot along the border.
    ''' </summary>
    Private Sub rb_Title_Border_Dash_DashDot_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDot

            End If
            Log_Reload("OK", "Chart.Titles.Border.DashStyle")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' DashDotDot repeats a dash followed by two dots.
    ''' </summary>
    Private Sub rb_Title_Border_Dash_DashDotDot_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.DashDotDot

            End If
            Log_Reload("OK", "Chart.Titles.Border.DashStyle")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Dot draws the border as a dotted line.
    ''' </summary>
    Private Sub rb_Title_Border_Dash_Dot_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Dot

            End If
            Log_Reload("OK", "Chart.Titles.Border.DashStyle")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Solid draws an unbroken border line.
    ''' </summary>
    Private Sub rb_Title_Border_Dash_Solid_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid

            End If
            Log_Reload("OK", "Chart.Titles.Border.DashStyle")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' This is the only width handler here and sets exactly 0 pixels. If the setter rejects a
    ''' value, its exception is shown and logged by the catch below, like any other failure.
    ''' </summary>
    Private Sub rb_Title_Border_Width_0_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)

        Try
            Dim objCurrent As System.Windows.Forms.DataVisualization.Charting.Title = MyGetTitle()
            If Not IsNothing(objCurrent) Then
                objCurrent.BorderWidth = 0

            End If
            Log_Reload("OK", "Chart.Titles.Border.Width")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)

        End Try
    End Sub

End Class

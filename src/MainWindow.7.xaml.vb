' Ribbon click handlers that restyle the legend of the chart attached to the application:
' background image alignment, wrap mode and transparent color, plus border color, dash style and
' width. Each fixed-value handler first checks that My.Application.AttachedChart casts to a
' non-null Chart, then asks MyGetLegend for the legend to change and writes one enum or integer
' property on it. The two color handlers skip the chart check and rely only on MyGetLegend before
' opening a WinForms color dialog. Every handler ends by passing a status and a property path to
' Log_Reload; any exception is instead shown in a message box and logged with status Error. The
' only state the handlers share is the attached chart and whatever legend MyGetLegend returns for
' it.
Imports Microsoft.Win32
Imports System
Imports System.Management
Imports System.Resources
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Media
Imports System.Windows.Media.Effects

Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Sets the legend's background image to sit at the top edge. In the chart library the
    ''' alignment only takes visible effect while the wrap mode is Unscaled, so the user may also
    ''' need the Unscaled handler further down.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_Top_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' DirectCast on Nothing yields Nothing, so a missing chart falls through to the null
            ' test; an attached object of another type throws InvalidCastException, which the
            ' Catch below reports.
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                ' The chart reference serves only as a guard; the legend to change comes from
                ' MyGetLegend, and when it returns Nothing no property is set.
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.Top
                End If
            End If
            ' This call sits after both If blocks, so an OK entry is logged even when the chart or
            ' legend was missing and nothing changed.
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            ' The user sees the exception text and the same text is logged with status Error; the
            ' OK entry above is skipped because the throw jumps straight here.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same guard, lookup and logging as the Top handler, anchoring the image at the top-right
    ''' corner instead.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_TopRight_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.TopRight
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the image against the right edge of the legend area.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_Right_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.Right
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the image at the bottom-right corner; the log path is the same for every alignment,
    ''' so the log does not record which one was chosen.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_BottomRight_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.BottomRight
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the image against the bottom edge.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_Bottom_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.Bottom
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the image at the bottom-left corner.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_BottomLeft_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.BottomLeft
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Anchors the image against the left edge.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_Left_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.Left
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Places the image in the middle of the legend area; like the other alignments it matters only
    ''' while the wrap mode is Unscaled.
    ''' </summary>
    Private Sub rb_Legend_BackImage_Alignment_Center_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageAlignment = ChartImageAlignmentStyle.Center
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.Alignment")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First of the wrap-mode handlers, which all log under Chart.Legend.BackImage.WrapMode. Tile
    ''' repeats the image at its natural size across the whole legend background.
    ''' </summary>
    Private Sub rb_Legend_WrapMode_Tile_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageWrapMode = ChartImageWrapMode.Tile
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tiles the image with alternate tiles mirrored horizontally.
    ''' </summary>
    Private Sub rb_Legend_WrapMode_TileFlipX_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageWrapMode = ChartImageWrapMode.TileFlipX
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tiles the image with alternate tiles mirrored vertically.
    ''' </summary>
    Private Sub rb_Legend_WrapMode_TileFlipY_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageWrapMode = ChartImageWrapMode.TileFlipY
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tiles the image with alternate tiles mirrored both horizontally and vertically.
    ''' </summary>
    Private Sub rb_Legend_WrapMode_TileFlipXY_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageWrapMode = ChartImageWrapMode.TileFlipXY
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stretches a single copy of the image to fill the legend area, so BackImageAlignment has no
    ''' visible effect in this mode.
    ''' </summary>
    Private Sub rb_Legend_WrapMode_Scaled_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageWrapMode = ChartImageWrapMode.Scaled
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws one copy at its natural size, positioned by the BackImageAlignment value the handlers
    ''' above set.
    ''' </summary>
    Private Sub rb_Legend_WrapMode_Unscaled_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BackImageWrapMode = ChartImageWrapMode.Unscaled
                End If
            End If
            Log_Reload("OK", "Chart.Legend.BackImage.WrapMode")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the color that the chart treats as transparent when drawing the legend's
    ''' background image. Unlike the fixed-value handlers it never consults AttachedChart;
    ''' MyGetLegend alone decides whether the dialog opens.
    ''' </summary>
    Private Sub rb_Legend_Image_TransparencyColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim le = MyGetLegend()
            If Not IsNothing(le) Then
                Dim cd As New System.Windows.Forms.ColorDialog
                ' Opens the dialog with the custom-color panel already expanded, so any color can
                ' be chosen, not only the basic palette.
                cd.FullOpen = True
                ' Seeding the dialog with the current value means pressing OK without a change
                ' writes back the same color.
                cd.Color = le.BackImageTransparentColor
                ' ShowDialog blocks until the dialog closes; its DialogResult is held as a String,
                ' and the next line compares it with DialogResult.OK through Visual Basic's
                ' implicit conversion, so Cancel leaves the legend untouched.
                Dim _x As String = cd.ShowDialog()
                If _x = System.Windows.Forms.DialogResult.OK Then
                    Dim _c = cd.Color
                    ' The dialog's System.Drawing.Color is assigned as is, since the WinForms
                    ' chart legend stores its colors in that same type.
                    le.BackImageTransparentColor = _c
                End If
            End If
            ' Written as OK whether the user confirmed or cancelled the dialog, and also when no
            ' legend was found.
            Log_Reload("OK", "Chart.Legend.BackImage.TransparencyColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the legend border color with the same dialog flow as the transparency handler: seeded
    ''' with the current BorderColor, applied only on OK, logged as OK either way.
    ''' </summary>
    Private Sub rb_Legend_Border_Color_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim le = MyGetLegend()
            If Not IsNothing(le) Then
                Dim cd As New System.Windows.Forms.ColorDialog
                cd.FullOpen = True
                cd.Color = le.BorderColor
                Dim _x As String = cd.ShowDialog()
                If _x = System.Windows.Forms.DialogResult.OK Then
                    Dim _c = cd.Color
                    le.BorderColor = _c
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.Color")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First of six dash-style handlers; each assigns one ChartDashStyle value to the legend border
    ''' behind the same chart and legend guards and logs under Chart.Legend.Border.DashStyle.
    ''' </summary>
    Private Sub rb_Legend_Border_DashStyle_NotSet_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderDashStyle = ChartDashStyle.NotSet
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the border as a dashed line.
    ''' </summary>
    Private Sub rb_Legend_Border_DashStyle_Dash_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderDashStyle = ChartDashStyle.Dash
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the border as alternating dashes and dots.
    ''' </summary>
    Private Sub rb_Legend_Border_DashStyle_DashDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderDashStyle = ChartDashStyle.DashDot
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the border as a dash followed by two dots, repeated.
    ''' </summary>
    Private Sub rb_Legend_Border_DashStyle_DashDotDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderDashStyle = ChartDashStyle.DashDotDot
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the border as a dotted line.
    ''' </summary>
    Private Sub rb_Legend_Border_DashStyle_Dot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderDashStyle = ChartDashStyle.Dot
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the border as a continuous line.
    ''' </summary>
    Private Sub rb_Legend_Border_DashStyle_Solid_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderDashStyle = ChartDashStyle.Solid
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First of three width handlers offering the fixed widths 0, 1 and 2; there is no free entry,
    ''' so no width outside these reaches the legend from here.
    ''' </summary>
    Private Sub rb_Legend_Border_Width_0_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    ' Zero is the smallest width these buttons offer; any exception the legend's
                    ' setter raises would land in the Catch and be logged as Error.
                    le.BorderWidth = 0
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same guards and logging as the zero-width handler, setting a one-pixel border.
    ''' </summary>
    Private Sub rb_Legend_Border_Width_1_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderWidth = 1
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the widest border these handlers offer, two pixels, under the same guards and log path.
    ''' </summary>
    Private Sub rb_Legend_Border_Width_2_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim ac = DirectCast(My.Application.AttachedChart, Chart)
            If Not IsNothing(ac) Then
                Dim le = MyGetLegend()
                If Not IsNothing(le) Then
                    le.BorderWidth = 2
                End If
            End If
            Log_Reload("OK", "Chart.Legend.Border.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

End Class

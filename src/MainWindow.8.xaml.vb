' These ribbon click handlers restyle the legend of the chart held in
' My.Application.AttachedChart, one Legend property per handler. Each handler gets the legend from
' MyGetLegend and checks it for Nothing before changing anything. Fixed-value handlers also
' require an attached chart. Dialog-based handlers ask for the new value through a WinForms
' FontDialog, ColorDialog or InputBox. Every handler then calls Log_Reload with "OK" and a dotted
' property path, or, if an exception is raised, shows its message in a WPF message box and calls
' Log_Reload with "Error" and that message.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Shapes
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports Xceed.Wpf.AvalonDock.Layout
Imports Xceed.Wpf.AvalonDock.Layout.Serialization
Imports Xceed.Wpf.AvalonDock
Imports TS_Editor.MainWindow


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Sets the legend border to a fixed width of 3. The width 4 and width 5 handlers below repeat
    ''' this code and differ only in the number assigned.
    ''' </summary>
    Private Sub rb_Legend_Border_Width_3_Click(sender As Object, e As RoutedEventArgs)
        Try

            ' The attached chart is only tested for Nothing and is not used after that. It acts as
            ' a gate, so with no chart attached this handler changes nothing.
            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                ' MyGetLegend is called only after the chart check. A Nothing result is treated as
                ' "no legend to edit" rather than as an error.
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.BorderWidth = 3
                End If

            End If

            ' The log call sits outside both If blocks. "OK" is therefore recorded even when no
            ' chart or legend was found and no property changed.
            Log_Reload("OK", "Chart.Legend.Border.Width")

        Catch ex As Exception
            ' The message box is shown before the log call, and the exception is not rethrown, so
            ' a failing setter never escapes the click event.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the width 3 handler, with the border width set to 4.
    ''' </summary>
    Private Sub rb_Legend_Border_Width_4_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.BorderWidth = 4
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Border.Width")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the width 3 handler, with the border width set to 5.
    ''' </summary>
    Private Sub rb_Legend_Border_Width_5_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.BorderWidth = 5
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Border.Width")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the legend font in a modal WinForms FontDialog. The chosen
    ''' System.Drawing.Font is then assigned to the legend.
    ''' </summary>
    Private Sub rb_Legend_Font_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    ' The dialog is seeded with the legend's current font, so it opens on the font
                    ' in use. Without this line it would open on its own default.
                    Dim fd As New System.Windows.Forms.FontDialog
                    fd.Font = l.Font
                    Dim fdd As String = fd.ShowDialog
                    ' Only an OK result applies the font. Cancel or closing the dialog leaves the
                    ' legend font as it was, but "OK" is still logged below.
                    If fdd = Forms.DialogResult.OK Then
                        Dim f As System.Drawing.Font = fd.Font
                        l.Font = f
                    End If
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Font")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the fixed-value handlers, this one does not check AttachedChart first. It relies only
    ''' on MyGetLegend returning Nothing when there is no legend.
    ''' </summary>
    Private Sub rb_Legend_ForeColor_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim l As Legend = MyGetLegend()

            If Not IsNothing(l) Then
                Dim cd As New Forms.ColorDialog
                ' FullOpen opens the dialog with the custom-colour section expanded. The user can
                ' then enter any RGB value, not just the basic palette.
                cd.FullOpen = True
                ' Seeding the dialog with the current ForeColor means pressing OK without changes
                ' reassigns the same colour.
                cd.Color = l.ForeColor
                Dim cdd As String = cd.ShowDialog
                If cdd = Forms.DialogResult.OK Then
                    Dim c As System.Drawing.Color = cd.Color
                    l.ForeColor = c
                End If
            End If

            Log_Reload("OK", "Chart.Legend.ForeColor")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the legend title text from a free-text InputBox. Like the colour handlers, it needs
    ''' only a legend, not an attached chart.
    ''' </summary>
    Private Sub rb_Legend_TitleText_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim l As Legend = MyGetLegend()
            If Not IsNothing(l) Then
                ' InputBox returns an empty string when the user cancels, and that value is not
                ' assigned, so Cancel keeps the current title. The box always
                ' proposes "Legend Title", not the current title.
                Dim t As String = InputBox("Type the title of legend.", "Chart Settings", "Legend Title")
                If t <> "" Then
                    l.Title = t
                End If
            End If

            ' Reached after Cancel as well, so a cancelled title edit is still logged as "OK".
            Log_Reload("OK", "Chart.Legend.Title.Text")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same FontDialog flow as the legend font handler, but it reads and writes TitleFont. The
    ''' title font and the item font can therefore differ.
    ''' </summary>
    Private Sub rb_Legend_TitleFont_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    Dim fd As New System.Windows.Forms.FontDialog
                    fd.Font = l.TitleFont
                    Dim fdd As String = fd.ShowDialog
                    ' Only OK replaces TitleFont. Any other dialog result keeps the existing title
                    ' font.
                    If fdd = Forms.DialogResult.OK Then
                        Dim f As System.Drawing.Font = fd.Font
                        l.TitleFont = f
                    End If
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Font")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Aligns the legend title Near, which is the leading side for left-to-right text. The Center
    ''' and Far handlers that follow repeat this code and change only the StringAlignment value.
    ''' </summary>
    Private Sub rb_Legend_TitleAlignment_Near_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleAlignment = System.Drawing.StringAlignment.Near
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Centers the legend title within the legend's width. Otherwise this is the same gate-and-log
    ''' flow as the Near handler.
    ''' </summary>
    Private Sub rb_Legend_TitleAlignment_Center_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleAlignment = System.Drawing.StringAlignment.Center
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Aligns the legend title Far, the trailing side for left-to-right text. Otherwise this is the
    ''' same gate-and-log flow as the Near handler.
    ''' </summary>
    Private Sub rb_Legend_TitleAlignment_Far_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleAlignment = System.Drawing.StringAlignment.Far
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the background colour of the legend title area with the same ColorDialog flow used for
    ''' ForeColor. It also needs only a legend, not an attached chart.
    ''' </summary>
    Private Sub rb_Legend_TitleBackColor_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim l As Legend = MyGetLegend()

            If Not IsNothing(l) Then
                Dim cd As New Forms.ColorDialog
                cd.FullOpen = True
                ' The current TitleBackColor preselects the dialog, so OK without a change leaves
                ' the colour as it was.
                cd.Color = l.TitleBackColor
                Dim cdd As String = cd.ShowDialog
                If cdd = Forms.DialogResult.OK Then
                    Dim c As System.Drawing.Color = cd.Color
                    l.TitleBackColor = c
                End If
            End If

            Log_Reload("OK", "Chart.Legend.Title.BackColor")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the text colour of the legend title. The dialog flow is the same as for the title
    ''' background.
    ''' </summary>
    Private Sub rb_Legend_TitleForeColor_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim l As Legend = MyGetLegend()

            If Not IsNothing(l) Then
                Dim cd As New Forms.ColorDialog
                cd.FullOpen = True
                cd.Color = l.TitleForeColor
                Dim cdd As String = cd.ShowDialog
                ' The title text colour changes only on OK. Cancel leaves it as it was, though
                ' "OK" is still logged.
                If cdd = Forms.DialogResult.OK Then
                    Dim c As System.Drawing.Color = cd.Color
                    l.TitleForeColor = c
                End If
            End If

            Log_Reload("OK", "Chart.Legend.Title.ForeColor")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the separator drawn between the legend title and its items. The following separator
    ''' handlers share this exact flow and differ only in the LegendSeparatorStyle they assign.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_None_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    ' Setting None hides the separator but does not reset TitleSeparatorColor,
                    ' which applies again when another style is chosen.
                    l.TitleSeparator = LegendSeparatorStyle.None
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a plain line separator under the legend title.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_Line_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.Line
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a thick line separator under the legend title.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_ThickLine_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.ThickLine
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a double line separator under the legend title.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_DoubleLine_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.DoubleLine
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a dashed line separator under the legend title.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_DashLine_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.DashLine
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a dotted line separator under the legend title.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_DotLine_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.DotLine
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a gradient line separator under the legend title.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_GradientLine_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.GradientLine
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws a thick gradient line separator under the legend title. This is the last of the
    ''' separator style handlers.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparator_ThickGradientLine_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.TitleSeparator = LegendSeparatorStyle.ThickGradientLine
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Title.Separator")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the colour of the title separator with the shared ColorDialog flow. The colour is
    ''' stored even while the separator style is None.
    ''' </summary>
    Private Sub rb_Legend_TitleSeparatorColor_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim l As Legend = MyGetLegend()

            If Not IsNothing(l) Then
                Dim cd As New Forms.ColorDialog
                cd.FullOpen = True
                cd.Color = l.TitleSeparatorColor
                Dim cdd As String = cd.ShowDialog
                If cdd = Forms.DialogResult.OK Then
                    Dim c As System.Drawing.Color = cd.Color
                    l.TitleSeparatorColor = c
                End If
            End If

            ' Logged under its own path, "Chart.Legend.Title.SeparatorColor", so it stays distinct
            ' from separator style changes.
            Log_Reload("OK", "Chart.Legend.Title.SeparatorColor")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets where the legend sits along the chart edge it is docked to, Near being the start of
    ''' that edge. Center and Far repeat this code with their own StringAlignment value.
    ''' </summary>
    Private Sub rb_Legend_Alignment_Near_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    ' This is Legend.Alignment, which is separate from TitleAlignment. Changing it
                    ' moves the whole legend box, not the title text inside it.
                    l.Alignment = System.Drawing.StringAlignment.Near
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Centers the legend along its docked edge.
    ''' </summary>
    Private Sub rb_Legend_Alignment_Center_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.Alignment = System.Drawing.StringAlignment.Center
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Places the legend at the far end of its docked edge.
    ''' </summary>
    Private Sub rb_Legend_Alignment_Far_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    l.Alignment = System.Drawing.StringAlignment.Far
                End If

            End If

            Log_Reload("OK", "Chart.Legend.Alignment")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Docks the legend to the top edge of the chart. The Docking enum comes from the imported
    ''' Charting namespace. Together with the alignment handlers, it decides where the legend is
    ''' placed.
    ''' </summary>
    Private Sub rb_Legend_Dock_Top_Click(sender As Object, e As RoutedEventArgs)
        Try

            Dim cht As Charting.Chart = My.Application.AttachedChart

            If Not IsNothing(cht) Then
                Dim l As Legend = MyGetLegend()
                If Not IsNothing(l) Then
                    ' Changing Docking keeps the current Alignment value. That value is then
                    ' applied along the new top edge.
                    l.Docking = Docking.Top
                End If

            End If

            ' Logged with the generic path "Chart.Legend.Dock". The log entry does not record
            ' which edge was chosen.
            Log_Reload("OK", "Chart.Legend.Dock")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

End Class

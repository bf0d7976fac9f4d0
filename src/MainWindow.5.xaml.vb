' Ribbon click handlers for the chart window, each changing one look-setting of the axis that
' MyGetAxis returns: minor grid line width, and the major and minor tick marks' visibility,
' interval, colour, dash style, width, mark style and size. Every handler follows the same path:
' fetch the axis, skip the change when none comes back, apply the new value, then report "OK" with
' a setting key to Log_Reload. Any exception, including bad numeric input, is shown in a message
' box and passed to Log_Reload as "Error" with its message, so the ribbon never sees it. The
' handlers share no state of their own; each works only on whatever axis MyGetAxis yields at the
' moment of the click.
Imports System.Security
Imports System.Windows
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Linq.Expressions
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Sets the minor grid line width to 2 on the current axis; the width 3, 4 and 5 handlers below
    ''' differ only in the number assigned.
    ''' </summary>
    Private Sub rb_MinorGrid_LineWidth_2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            ' A missing axis is not an error here: the property is left alone but the "OK" entry
            ' is still logged, so the log cannot tell a skipped change from an applied one.
            If Not IsNothing(ax) Then
                ax.MinorGrid.LineWidth = 2
            End If

            ' The key names only the setting, not the width chosen, so every minor grid width
            ' handler writes the same log entry.
            Log_Reload("OK", "Chart.Axis.Minor.LineWidth")
        Catch ex As Exception
            ' The message box comes before the log call, so the error is logged only after the
            ' user closes the dialog.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 2 handler, assigning 3.
    ''' </summary>
    Private Sub rb_MinorGrid_LineWidth_3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorGrid.LineWidth = 3
            End If

            Log_Reload("OK", "Chart.Axis.Minor.LineWidth")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 2 handler, assigning 4.
    ''' </summary>
    Private Sub rb_MinorGrid_LineWidth_4_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorGrid.LineWidth = 4
            End If

            Log_Reload("OK", "Chart.Axis.Minor.LineWidth")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 2 handler, assigning 5.
    ''' </summary>
    Private Sub rb_MinorGrid_LineWidth_5_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorGrid.LineWidth = 5
            End If

            Log_Reload("OK", "Chart.Axis.Minor.LineWidth")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns major tick marks on; the handler below is its counterpart that turns them off, and
    ''' both log under the same key.
    ''' </summary>
    Private Sub rb_MajorTick_IsEnabled_True_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.Enabled = True
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.IsEnabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hides major tick marks without touching their other settings, so turning them back on
    ''' restores the earlier style, width and size.
    ''' </summary>
    Private Sub rb_MajorTick_IsEnabled_False_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.Enabled = False
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.IsEnabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for a new major tick interval, using the current one as the default text, and
    ''' applies it only when it is positive and different.
    ''' </summary>
    Private Sub rb_MajorTick_SetInterval_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                Dim newINTERVAL As Double
                ' The old value is read before the prompt so it can fill the input box and be
                ' compared with the answer.
                Dim oldINTERVAL As Double = ax.MajorTickMark.Interval
                ' The answer is parsed with CDec, in the current culture, before widening to
                ' Double; for example, typing "2.5" gives 2.5. Cancel or an empty box returns an
                ' empty string, which CDec cannot convert, so the Catch block shows and logs a
                ' conversion error rather than leaving the value as it was silently.
                newINTERVAL = Convert.ToDouble(CDec(InputBox("Set Major Tick Interval.", "Chart Settings", CStr(oldINTERVAL))))
                ' Zero, negative or unchanged entries are ignored without a message; with an old
                ' interval of 1, typing "0" or "1" changes nothing, while "2" sets 2. The "OK"
                ' entry is logged in every one of these cases.
                If newINTERVAL > 0 And newINTERVAL <> oldINTERVAL Then
                    ax.MajorTickMark.Interval = newINTERVAL
                End If
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.SetInterval")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the major tick line colour in a Windows Forms colour dialog, opened from
    ''' this WPF window.
    ''' </summary>
    Private Sub rb_MajorTick_LineColor_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                Dim c1 As New System.Windows.Forms.ColorDialog
                ' FullOpen shows the custom-colour section straight away, so arbitrary colours can
                ' be chosen without an extra click.
                c1.FullOpen = True
                ' Seeding the dialog with the current colour means pressing OK without a change
                ' reapplies the same colour.
                c1.Color = ax.MajorTickMark.LineColor
                ' ShowDialog returns a DialogResult; CInt gives 1 for OK and 2 for Cancel, and
                ' CStr turns that into the text "1" or "2".
                Dim result As String = CStr(CInt(c1.ShowDialog()))
                ' The string is compared with the number 1 through implicit conversion, so only
                ' the OK button, "1", applies the new colour; Cancel leaves the axis unchanged but
                ' is still logged as "OK".
                If result = 1 Then
                    ax.MajorTickMark.LineColor = c1.Color
                End If
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.LineColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' NotSet hands the dash style back to the chart's default instead of naming a pattern; the
    ''' five handlers that follow set Dash, DashDot, DashDotDot, Dot and Solid in the same way.
    ''' </summary>
    Private Sub rb_MajorTick_DashStyle_NotSet_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineDashStyle = ChartDashStyle.NotSet
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives major tick lines a dashed pattern.
    ''' </summary>
    Private Sub rb_MajorTick_DashStyle_Dash_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineDashStyle = ChartDashStyle.Dash
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives major tick lines a dash-dot pattern.
    ''' </summary>
    Private Sub rb_MajorTick_DashStyle_DashDot_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineDashStyle = ChartDashStyle.DashDot
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives major tick lines a dash-dot-dot pattern.
    ''' </summary>
    Private Sub rb_MajorTick_DashStyle_DashDotDot_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineDashStyle = ChartDashStyle.DashDotDot
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives major tick lines a dotted pattern.
    ''' </summary>
    Private Sub rb_MajorTick_DashStyle_Dot_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineDashStyle = ChartDashStyle.Dot
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives major tick lines an unbroken pattern; all six dash style handlers log under one key.
    ''' </summary>
    Private Sub rb_MajorTick_DashStyle_Solid_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineDashStyle = ChartDashStyle.Solid
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Width handlers from 0 to 5 set the major tick line width; they are identical apart from the
    ''' number assigned.
    ''' </summary>
    Private Sub rb_MajorTick_Width_0_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ' Zero is the only width offered for major ticks and not for the minor grid
                ' handlers above.
                ax.MajorTickMark.LineWidth = 0
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 0 handler, assigning 1.
    ''' </summary>
    Private Sub rb_MajorTick_Width_1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineWidth = 1
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 0 handler, assigning 2.
    ''' </summary>
    Private Sub rb_MajorTick_Width_2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineWidth = 2
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 0 handler, assigning 3.
    ''' </summary>
    Private Sub rb_MajorTick_Width_3_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineWidth = 3
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 0 handler, assigning 4.
    ''' </summary>
    Private Sub rb_MajorTick_Width_4_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineWidth = 4
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the width 0 handler, assigning 5.
    ''' </summary>
    Private Sub rb_MajorTick_Width_5_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.LineWidth = 5
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' TickMarkStyle.None stops major tick marks being drawn while leaving Enabled as it is, which
    ''' is a second way to hide them besides the Enabled handlers.
    ''' </summary>
    Private Sub rb_MajorTick_TickMark_None_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.TickMarkStyle = TickMarkStyle.None
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.TickMark")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws major tick marks on the outer side of the chart area.
    ''' </summary>
    Private Sub rb_MajorTick_TickMark_OutsideArea_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.TickMarkStyle = TickMarkStyle.OutsideArea
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.TickMark")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws major tick marks on the inner side of the chart area.
    ''' </summary>
    Private Sub rb_MajorTick_TickMark_InsideArea_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.TickMarkStyle = TickMarkStyle.InsideArea
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.TickMark")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Despite the handler's name, the value assigned is TickMarkStyle.AcrossAxis, which draws each
    ''' mark across the axis line.
    ''' </summary>
    Private Sub rb_MajorTick_TickMark_AcrossArea_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MajorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.TickMark")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for the major tick mark size, following the same parse, check and apply steps as the
    ''' interval prompt.
    ''' </summary>
    Private Sub rb_MajorTick_Size_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                Dim newSIZE As Double
                Dim oldSIZE As Double = ax.MajorTickMark.Size
                ' CDec rejects non-numeric text and the empty string returned on Cancel, so either
                ' case reaches the Catch block as an error.
                newSIZE = Convert.ToDouble(CDec(InputBox("Set Major Tick Size.", "Chart Settings", CStr(oldSIZE))))
                ' Only a positive size that differs from the current one is applied; for example,
                ' with a current size of 1, typing "3" sets 3 and typing "-1" changes nothing.
                If newSIZE > 0 And newSIZE <> oldSIZE Then
                    ax.MajorTickMark.Size = newSIZE
                End If
            End If

            Log_Reload("OK", "Chart.Axis.MajorTick.Size")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns minor tick marks on, the counterpart of the major tick handlers above.
    ''' </summary>
    Private Sub rb_MinorTick_Enabled_True_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorTickMark.Enabled = True
            End If

            Log_Reload("OK", "Chart.Axis.MinorTick.Enabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hides minor tick marks while keeping their other settings.
    ''' </summary>
    Private Sub rb_MinorTick_Enabled_False_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorTickMark.Enabled = False
            End If

            Log_Reload("OK", "Chart.Axis.MinorTick.Enabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same prompt and checks as the major tick interval handler, but reads and writes
    ''' MinorTickMark.Interval.
    ''' </summary>
    Private Sub rb_MinorTick_SetInterval_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                Dim newINTERVAL As Double
                Dim oldINTERVAL As Double = ax.MinorTickMark.Interval
                ' Cancel returns an empty string that CDec cannot convert, so it ends up in the
                ' error path, as with the other prompts.
                newINTERVAL = Convert.ToDouble(CDec(InputBox("Set Minor Tick Interval.", "Chart Settings", CStr(oldINTERVAL))))
                ' Zero, negative or unchanged input leaves the minor interval as it was and is
                ' still logged as "OK".
                If newINTERVAL > 0 And newINTERVAL <> oldINTERVAL Then
                    ax.MinorTickMark.Interval = newINTERVAL
                End If
            End If

            Log_Reload("OK", "Chart.Axis.MinorTick.SetInterval")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same colour dialog steps as for the major ticks, but seeded from and written to the minor
    ''' tick line colour.
    ''' </summary>
    Private Sub rb_MinorTick_LineColor_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                Dim c1 As New System.Windows.Forms.ColorDialog
                c1.FullOpen = True
                c1.Color = ax.MinorTickMark.LineColor
                ' As above, "1" means the user pressed OK; any other result keeps the current
                ' colour.
                Dim result As String = CStr(CInt(c1.ShowDialog()))
                If result = 1 Then
                    ax.MinorTickMark.LineColor = c1.Color
                End If
            End If

            Log_Reload("OK", "Chart.Axis.MinorTick.LineColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the minor tick dash style to the chart default; Dash and DashDot follow below.
    ''' </summary>
    Private Sub rb_MinorTick_DashStyle_NotSet_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorTickMark.LineDashStyle = ChartDashStyle.NotSet
            End If

            Log_Reload("OK", "Chart.Axis.MinorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives minor tick lines a dashed pattern.
    ''' </summary>
    Private Sub rb_MinorTick_DashStyle_Dash_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorTickMark.LineDashStyle = ChartDashStyle.Dash
            End If

            Log_Reload("OK", "Chart.Axis.MinorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Gives minor tick lines a dash-dot pattern.
    ''' </summary>
    Private Sub rb_MinorTick_DashStyle_DashDot_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim ax As Axis = MyGetAxis()
            If Not IsNothing(ax) Then
                ax.MinorTickMark.LineDashStyle = ChartDashStyle.DashDot
            End If

            ' All minor tick dash style handlers share this key, so the log does not record which
            ' pattern was chosen.
            Log_Reload("OK", "Chart.Axis.MinorTick.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

End Class

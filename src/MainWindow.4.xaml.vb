' Handles ribbon commands that restyle one chart axis: its line width, its interlaced banding and
' band color, and the enabled state, interval, color, dash style and line width of its major and
' minor grids. Every handler follows the same path. MyGetAxis supplies the target axis, a Nothing
' result skips the change, and the property is written directly on the axis or on its grid.
' Log_Reload then records an OK entry tagged with the setting's name, and because that call sits
' after the If block, the entry is written even when no axis was returned or a dialog was
' cancelled. Any exception raised during lookup, input or assignment is shown in a message box and
' then logged under the Error tag, so no handler lets an exception escape to the ribbon. The color
' and interval handlers open modal dialogs that start from the axis's current value and apply the
' reply only when it passes their checks.
Imports System
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Resources
Imports System.IO.Ports
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.Activator
Imports System.Management
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles
Imports System.Threading.Thread
Imports Xceed.Wpf.AvalonDock
Imports MessageBox = System.Windows.MessageBox


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow


#Region "Ribbon.Chart.Axis.*"

    ''' <summary>
    ''' Sets a fixed width of 5 on the axis line itself, not on a grid; the width handlers further
    ''' down write to MajorGrid or MinorGrid instead.
    ''' </summary>
    Private Sub rb_Axis_LineWidth_5_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' MyGetAxis decides which axis is edited, and it is called again on every click, so
            ' the target follows whatever that method returns at that moment.
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            ' A Nothing axis turns the click into a no-op, but the OK log call below still runs.
            If Not IsNothing(selectedAxis) Then
                selectedAxis.LineWidth = 5
            End If
            ' This is logged as OK whether or not an axis was found, because the call sits outside
            ' the If block.
            Log_Reload("OK", "Chart.Axis.LineWidth")
        Catch ex As Exception
            ' MessageBox resolves to the WPF class through the import alias, which is why the WPF
            ' MessageBoxButton and MessageBoxImage enums are passed; the box is modal, so the
            ' error is logged only after the user dismisses it.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            ' On the error path the exception message becomes the log text, so the setting name
            ' that the OK path records is not included.
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Turns interlaced banding on; the matching False handler below uses the same log tag, so the
    ''' log does not show which way the setting was switched.
    ''' </summary>
    Private Sub rb_Axis_IsInterelaced_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.IsInterlaced = True
            End If
            Log_Reload("OK", "Chart.Axis.IsInterlaced")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of the handler above; only the assigned value differs.
    ''' </summary>
    Private Sub rb_Axis_IsInterelaced_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.IsInterlaced = False
            End If
            Log_Reload("OK", "Chart.Axis.IsInterlaced")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick the band color used by interlacing; choosing a color does not itself
    ''' switch IsInterlaced on.
    ''' </summary>
    Private Sub rb_Axis_IsInterelacedColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                ' A new WinForms ColorDialog is created on each click, so custom colors defined in
                ' one dialog are not carried over to the next.
                Dim cdl As New ColorDialog()
                ' FullOpen expands the custom-color panel from the start.
                cdl.FullOpen = True
                ' The dialog opens on the current color, so pressing OK without changing anything
                ' writes the same value back.
                cdl.Color = selectedAxis.InterlacedColor
                ' The DialogResult is implicitly converted to a String and then compared with
                ' vbOK; the OK result satisfies the comparison, and any other result, such as
                ' Cancel, leaves the color unchanged.
                Dim answer As String = cdl.ShowDialog()
                If answer = vbOK Then
                    ' The dialog's System.Drawing.Color is assigned directly, because the charting
                    ' axis takes System.Drawing colors rather than WPF colors.
                    selectedAxis.InterlacedColor = cdl.Color()
                End If
            End If
            ' The OK entry is logged even when the dialog was cancelled.
            Log_Reload("OK", "Chart.Axis.InterlacedColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the major grid lines; their spacing comes from MajorGrid.Interval, which the interval
    ''' handler below sets.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_IsEnabled_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.Enabled = True
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.IsEnabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the major grid lines but keeps their interval, color, dash style and width, so
    ''' enabling them again restores the same look.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_IsEnabled_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.Enabled = False
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.IsEnabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for a new major grid spacing with the current value pre-filled, and applies it only
    ''' when it is positive and differs from the current value.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                ' Both locals are Double; the Decimal returned by CDec below is widened back to
                ' Double on assignment.
                Dim new_Interval, CurrentInterval As Double
                CurrentInterval = selectedAxis.MajorGrid.Interval
                ' InputBox returns text, and CDec parses it using the current culture, so the
                ' decimal separator follows the regional settings. Cancel or an empty box returns
                ' an empty string, which CDec rejects with an exception; that exception is
                ' reported through the Catch block rather than being treated as no change.
                new_Interval = CDec(InputBox("Set MajorGrid Interval.", "Chart Settings", CurrentInterval))
                ' Worked example: with a current interval of 10, entering 0 or -5 fails the first
                ' test, entering 10 fails the second, and entering 2.5 sets the interval to 2.5.
                ' And evaluates both sides, which does no harm here because neither side has side
                ' effects.
                If ((new_Interval > 0) And Not (new_Interval = CurrentInterval)) Then
                    selectedAxis.MajorGrid.Interval = new_Interval
                End If
            End If
            ' The OK entry is written even when the check above rejected the entered value.
            Log_Reload("OK", "Chart.Axis.MajorGrid.SetInterval")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same color-dialog flow as the interlaced color handler, applied to the major grid's
    ''' line color.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_LineColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                Dim cdl As New ColorDialog()
                cdl.FullOpen = True
                ' The dialog starts from the grid's current line color.
                cdl.Color = selectedAxis.MajorGrid.LineColor
                Dim answer As String = cdl.ShowDialog()
                ' Only an OK result reaches the assignment below.
                If answer = vbOK Then
                    selectedAxis.MajorGrid.LineColor = cdl.Color()
                End If
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.LineColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First of six major grid dash-style handlers. They all share the DashStyle log tag, so the
    ''' log shows that the style changed but not the value it changed to.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_DashStyle_NotSet_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                ' The enum is reached through the DataVisualization namespace that the
                ' System.Windows.Forms import makes visible.
                selectedAxis.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.NotSet
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dashed major grid line; the structure is the same as the NotSet handler, with only
    ''' the enum member changed.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_DashStyle_Dash_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets alternating dash and dot segments on the major grid.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_DashStyle_DashDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.DashDot
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dash followed by two dots on the major grid.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_DashStyle_DashDotDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.DashDotDot
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dotted major grid line.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_DashStyle_Dot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a continuous major grid line.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_DashStyle_Solid_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First of six major grid width handlers covering 0 through 5; each writes a fixed pixel width
    ''' and differs from the others only in that constant.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_With_0_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                ' Zero is written like any other width, with no special case in this code.
                selectedAxis.MajorGrid.LineWidth = 0
            End If
            ' All six width handlers share the Width tag, so the chosen number is not logged.
            Log_Reload("OK", "Chart.Axis.MajorGrid.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the major grid width to 1.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_With_1_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineWidth = 1
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the major grid width to 2.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_With_2_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineWidth = 2
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the major grid width to 3.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_With_3_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineWidth = 3
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the major grid width to 4.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_With_4_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineWidth = 4
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the major grid width to 5, the same value the axis line handler at the top uses.
    ''' </summary>
    Private Sub rb_Axis_MajorGrid_With_5_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MajorGrid.LineWidth = 5
            End If
            Log_Reload("OK", "Chart.Axis.MajorGrid.Width")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ' MINOR GRID

    Private Sub rb_MinorGrid_IsEnabled_True_Click(sender As Object, e As RoutedEventArgs)
        ' The minor grid handlers mirror the major grid ones, but they log under Chart.Axis.Minor
        ' tags instead of Chart.Axis.MinorGrid.
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                ' Enables the minor grid lines, whose spacing comes from MinorGrid.Interval.
                selectedAxis.MinorGrid.Enabled = True
            End If
            Log_Reload("OK", "Chart.Axis.Minor.IsEnabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the minor grid lines and leaves their other settings untouched.
    ''' </summary>
    Private Sub rb_MinorGrid_IsEnabled_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.Enabled = False
            End If
            Log_Reload("OK", "Chart.Axis.Minor.IsEnabled")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same prompt-and-check flow as the major grid interval, applied to
    ''' MinorGrid.Interval; the positive and changed rules are the same.
    ''' </summary>
    Private Sub rb_MinorGrid_SetInterval_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                Dim new_Interval, CurrentInterval As Double
                CurrentInterval = selectedAxis.MinorGrid.Interval
                ' An empty reply or text that cannot be parsed raises from CDec here and ends in
                ' the Catch block, leaving the interval unchanged.
                new_Interval = CDec(InputBox("Set MinorGrid Interval.", "Chart Settings", CurrentInterval))
                ' Worked example: with a current minor interval of 1, entering 0.5 sets it, while
                ' entering 1 or 0 leaves it as it is.
                If ((new_Interval > 0) And Not (new_Interval = CurrentInterval)) Then
                    selectedAxis.MinorGrid.Interval = new_Interval
                End If
            End If
            ' The OK entry is logged whether or not the interval was changed.
            Log_Reload("OK", "Chart.Axis.Minor.SetInterval")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Color picker for the minor grid lines, opened on their current color.
    ''' </summary>
    Private Sub rb_MinorGrid_LineColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                Dim cdl As New ColorDialog()
                cdl.FullOpen = True
                cdl.Color = selectedAxis.MinorGrid.LineColor
                Dim answer As String = cdl.ShowDialog()
                ' Any result other than OK leaves the minor grid color as it was.
                If answer = vbOK Then
                    selectedAxis.MinorGrid.LineColor = cdl.Color()
                End If
            End If
            Log_Reload("OK", "Chart.Axis.Minor.LineColor")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' First of six minor grid dash-style handlers, which share the Chart.Axis.Minor.DashStyle tag.
    ''' </summary>
    Private Sub rb_MinorGrid_DashStyle_NotSet_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.NotSet
            End If
            Log_Reload("OK", "Chart.Axis.Minor.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dashed minor grid line.
    ''' </summary>
    Private Sub rb_MinorGrid_DashStyle_Dash_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
            End If
            Log_Reload("OK", "Chart.Axis.Minor.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dash-dot pattern on the minor grid.
    ''' </summary>
    Private Sub rb_MinorGrid_DashStyle_DashDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.DashDot
            End If
            Log_Reload("OK", "Chart.Axis.Minor.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dash-dot-dot pattern on the minor grid.
    ''' </summary>
    Private Sub rb_MinorGrid_DashStyle_DashDotDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.DashDotDot
            End If
            Log_Reload("OK", "Chart.Axis.Minor.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a dotted minor grid line.
    ''' </summary>
    Private Sub rb_MinorGrid_DashStyle_Dot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dot
            End If
            Log_Reload("OK", "Chart.Axis.Minor.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets a continuous minor grid line.
    ''' </summary>
    Private Sub rb_MinorGrid_DashStyle_Solid_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Solid
            End If
            Log_Reload("OK", "Chart.Axis.Minor.DashStyle")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The minor grid width handlers here cover only 0 and 1, whereas the major grid has six fixed
    ''' widths.
    ''' </summary>
    Private Sub rb_MinorGrid_LineWidth_0_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineWidth = 0
            End If
            ' Both minor width handlers share this tag, so the log does not show which width was
            ' chosen.
            Log_Reload("OK", "Chart.Axis.Minor.LineWidth")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the minor grid width to 1; it differs from the 0 handler only in that constant.
    ''' </summary>
    Private Sub rb_MinorGrid_LineWidth_1_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim selectedAxis As System.Windows.Forms.DataVisualization.Charting.Axis = MyGetAxis()
            If Not IsNothing(selectedAxis) Then
                selectedAxis.MinorGrid.LineWidth = 1
            End If
            Log_Reload("OK", "Chart.Axis.Minor.LineWidth")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region

End Class

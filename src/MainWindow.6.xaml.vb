' Ribbon click handlers that each change one property of the chart axis returned by MyGetAxis,
' covering minor tick marks, label style and auto-fit, scale options, and title orientation. Every
' handler follows the same path: fetch the axis, skip the edit if it is Nothing, apply either a
' fixed value or a value read from an InputBox, FontDialog or ColorDialog, then call Log_Reload
' with "OK" and a dotted key naming the property. Any exception is caught, shown in a WPF message
' box and passed to Log_Reload as "Error" with its message; this includes a failed text conversion
' after Cancel. No state is kept here between clicks, so each handler acts on whatever axis
' MyGetAxis yields at the moment of the click.
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Imaging


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

#Region "Chart Ribbon"

#Region "Axis Minor Tick Marks"
    ''' <summary>
    ''' Sets the minor tick line to the dash-dot-dot pattern; the Dot and Solid handlers below
    ''' differ only in the ChartDashStyle value they assign.
    ''' </summary>
    Private Sub rb_MinorTick_DashStyle_DashDotDot_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' The axis is fetched on every click rather than cached, so a change of selection
            ' between clicks is picked up.
            Dim BackupAxis As Axis = MyGetAxis()
            ' When MyGetAxis returns Nothing the assignment is skipped, but execution still
            ' reaches the "OK" log entry below.
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineDashStyle = ChartDashStyle.DashDotDot : End If
            ' The key names the property group, not the chosen value, so the three dash-style
            ' handlers write identical log entries.
            Log_Reload("OK", "Chart.Axis.MinorTick.DashStyle")

        Catch ex As Exception
            ' System.Windows is qualified because System.Windows.Forms is also imported, and both
            ' namespaces define a MessageBox.
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            ' The error is logged only after the box is dismissed, because MessageBox.Show blocks
            ' until the user closes it.
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_DashStyle_Dot_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineDashStyle = ChartDashStyle.Dot : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.DashStyle")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_DashStyle_Solid_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineDashStyle = ChartDashStyle.Solid : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.DashStyle")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Handlers 0 through 5 each write a fixed integer to MinorTickMark.LineWidth; they share one
    ''' log key, so the log does not record which width was picked.
    ''' </summary>
    Private Sub rb_MinorTick_Width_0_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineWidth = 0 : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Width")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_Width_1_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineWidth = 1 : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Width")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_Width_2_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineWidth = 2 : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Width")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_Width_3_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineWidth = 3 : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Width")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_Width_4_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineWidth = 4 : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Width")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Five is the widest fixed choice among these width handlers.
    ''' </summary>
    Private Sub rb_MinorTick_Width_5_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.LineWidth = 5 : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Width")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for the minor tick length, pre-filled with the current size.
    ''' </summary>
    Private Sub rb_MinorTick_Size_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                ' The current size is read before the prompt so it can serve both as the default
                ' text and as the value an unchanged entry is compared against.
                Dim BackupValue As Double = BackupAxis.MinorTickMark.Size
                ' Cancel returns an empty string, which CDec cannot convert, so Cancel ends in the
                ' Catch block and shows an error instead of quietly doing nothing. The text is
                ' parsed with the current culture's decimal separator.
                Dim Value As Double = CDec(InputBox("Set Minor Tick Size.", "Chart Settings", CStr(BackupValue)))
                ' Only positive values that differ from the current size are applied: with a size
                ' of 1, entering 2.5 sets 2.5, while 0, -1 or 1 leave it unchanged and still log
                ' "OK". The value is narrowed to Single because that is the property's type.
                If Value > 0 And Value <> BackupValue Then : BackupAxis.MinorTickMark.Size = CSng(Value) : End If
            End If
            Log_Reload("OK", "Chart.Axis.MinorTick.Size")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The tick mark style handlers choose where minor ticks are drawn relative to the axis line;
    ''' None hides them while leaving their width, dash style and size as they were.
    ''' </summary>
    Private Sub rb_MinorTick_TickMark_None_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.TickMarkStyle = TickMarkStyle.None : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.TickMark")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' OutsideArea draws the minor ticks outward, away from the plot area.
    ''' </summary>
    Private Sub rb_MinorTick_TickMark_OutsideArea_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.TickMarkStyle = TickMarkStyle.OutsideArea : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.TickMark")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' InsideArea draws the minor ticks into the plot area.
    ''' </summary>
    Private Sub rb_MinorTick_TickMark_InsideArea_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.TickMarkStyle = TickMarkStyle.InsideArea : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.TickMark")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_MinorTick_TickMark_AcrossArea_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            ' Assigns TickMarkStyle.AcrossAxis, so the ticks are drawn straddling the axis line on
            ' both sides.
            If IsNothing(BackupAxis) = False Then : BackupAxis.MinorTickMark.TickMarkStyle = TickMarkStyle.AcrossAxis : End If
            Log_Reload("OK", "Chart.Axis.MinorTick.TickMark")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region
#Region "Axis Labels"
#Region "Visibility"
    ''' <summary>
    ''' The visibility toggles write LabelStyle.Enabled directly; hiding the labels keeps their
    ''' font, color and angle for when they are shown again.
    ''' </summary>
    Private Sub rb_AxisLabel_Enabled_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.LabelStyle.Enabled = True : End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.Enabled")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_AxisLabel_Enabled_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.LabelStyle.Enabled = False : End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.Enabled")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' IsLabelAutoFit lets the chart adjust label font size and layout to fit; the min and max font
    ''' size handlers below bound that adjustment and matter only while it is on.
    ''' </summary>
    Private Sub rb_AxisLabel_IsAutoFit_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsLabelAutoFit = True : End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.IsAutoFit")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_AxisLabel_IsAutofit_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsLabelAutoFit = False : End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.IsAutoFit")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Prompts for the smallest font size that auto-fit may reduce the labels to.
    ''' </summary>
    Private Sub rb_AxisLabel_MinFontSize_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                Dim BackupValue As Integer = BackupAxis.LabelAutoFitMinFontSize
                ' CInt rounds a fractional entry to a whole number, so 7.6 becomes 8; Cancel or
                ' non-numeric text throws and is reported through the Catch block.
                Dim Value As Integer = CInt(InputBox("Set Label Min Font Size.", "Chart Settings", CStr(BackupValue)))
                ' The entry is accepted only when it is positive and differs from the current
                ' value. It is not checked against LabelAutoFitMaxFontSize, so a minimum above the
                ' maximum is passed to the axis as entered.
                If Value > 0 And Value <> BackupValue Then : BackupAxis.LabelAutoFitMinFontSize = Value : End If
            End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.MinFontSize")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Counterpart of the minimum prompt, for the largest auto-fit font size, with the same
    ''' conversion and the same positive-and-changed test.
    ''' </summary>
    Private Sub rb_AxisLabel_MaxFontSize_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                Dim BackupValue As Integer = BackupAxis.LabelAutoFitMaxFontSize
                Dim Value As Integer = CInt(InputBox("Set Label Max Font Size.", "Chart Settings", CStr(BackupValue)))
                ' This entry is not compared with LabelAutoFitMinFontSize either.
                If Value > 0 And Value <> BackupValue Then : BackupAxis.LabelAutoFitMaxFontSize = Value : End If
            End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.MaxFontSize")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prompts for the label rotation in degrees, pre-filled with the current angle.
    ''' </summary>
    Private Sub rb_AxisLabel_Angle_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                Dim BackupValue As Integer = BackupAxis.LabelStyle.Angle
                ' The current Angle is already an integer, so the default text converts back
                ' without rounding if the user just presses OK.
                Dim Value As Integer = CInt(InputBox("Set Label Angle.", "Chart Settings", CStr(BackupValue)))
                ' Accepts whole numbers from -90 to 90 inclusive that differ from the current
                ' angle: 45 is applied, while 120 or -91 is ignored and still logged as "OK". Zero
                ' passes, unlike the positive-only tests above.
                If Value <> BackupValue And Value <= 90 And Value >= -90 Then : BackupAxis.LabelStyle.Angle = Value : End If
            End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.Angle")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region
#Region "Visuals"
    ''' <summary>
    ''' Opens a WinForms font picker preset to the label's current font and assigns the chosen font
    ''' when the user clicks OK.
    ''' </summary>
    Private Sub rb_AxisLabel_Font_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                Dim dlg_font As New System.Windows.Forms.FontDialog()
                dlg_font.Font = BackupAxis.LabelStyle.Font
                ' The DialogResult is converted to text before it is compared with DialogResult.OK
                ' below.
                Dim result As String = CStr(dlg_font.ShowDialog())

                ' Only an OK close replaces the font; Cancel leaves the label font unchanged, but
                ' the handler still logs "OK".
                If result = System.Windows.Forms.DialogResult.OK Then
                    Dim fnt As Drawing.Font = dlg_font.Font()
                    BackupAxis.LabelStyle.Font = fnt
                End If
            End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.Font")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the font picker, applied to the label text color.
    ''' </summary>
    Private Sub rb_AxisLabel_ForeColor_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                Dim dlg_Color As New System.Windows.Forms.ColorDialog()
                ' FullOpen shows the custom-color section already expanded when the dialog opens.
                dlg_Color.FullOpen = True
                ' Because the dialog is preset with the current color, clicking OK without changes
                ' reassigns the same color.
                dlg_Color.Color = BackupAxis.LabelStyle.ForeColor
                Dim result As String = CStr(dlg_Color.ShowDialog())

                If result = System.Windows.Forms.DialogResult.OK Then
                    Dim BackupColor As Drawing.Color = dlg_Color.Color
                    BackupAxis.LabelStyle.ForeColor = BackupColor
                End If
            End If
            Log_Reload("OK", "Chart.Axis.AxisLabel.ForeColor")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region
#End Region
#Region "Axis"
#Region "Settings"
    ''' <summary>
    ''' Switches the axis between linear and logarithmic scale; the Minimum and Maximum prompts
    ''' below read IsLogarithmic to decide whether non-positive bounds are accepted.
    ''' </summary>
    Private Sub rb_Axis_IsLogarithmic_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsLogarithmic = True : End If
            Log_Reload("OK", "Chart.Axis.IsLogarithmic")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_Axis_IsLogarithmic_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsLogarithmic = False : End If
            Log_Reload("OK", "Chart.Axis.IsLogarithmic")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Reversing flips the direction in which values increase along the axis.
    ''' </summary>
    Private Sub rb_Axis_IsReversed_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsReversed = True : End If
            Log_Reload("OK", "Chart.Axis.IsReversed")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_Axis_IsReversed_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsReversed = False : End If
            Log_Reload("OK", "Chart.Axis.IsReversed")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' IsStartedFromZero decides whether automatic scaling includes zero in the range; it does not
    ''' affect bounds set explicitly through the Minimum and Maximum prompts.
    ''' </summary>
    Private Sub rb_Axis_IsStartedFromZero_True_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsStartedFromZero = True : End If
            Log_Reload("OK", "Chart.Axis.IsStartedFromZero")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    Private Sub rb_Axis_IsStartedFromZero_False_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then : BackupAxis.IsStartedFromZero = False : End If
            Log_Reload("OK", "Chart.Axis.IsStartedFromZero")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Sets a fixed lower bound for the axis from a typed value.
    ''' </summary>
    Private Sub rb_Axis_Minimum_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                ' While the axis scales automatically, the library reports Minimum as NaN, so the
                ' prompt can open with that text instead of a number.
                Dim BackupValue As Double = BackupAxis.Minimum
                ' Cancel returns an empty string, which CDbl cannot convert, so it lands in the
                ' Catch block instead of leaving the bound as it was.
                Dim Value As Double = CDbl(InputBox("Set Mimimum in Selected Axis.", "Chart Settings", CStr(BackupValue)))
                ' Values that differ from the current one are applied. On a logarithmic axis only
                ' positive values are applied; 0 or -5 is ignored there and still logged as "OK".
                ' The entry is not compared with Maximum.
                If Value <> BackupValue And (Value > 0 Or Not BackupAxis.IsLogarithmic) Then : BackupAxis.Minimum = Value : End If
            End If
            Log_Reload("OK", "Chart.Axis.Minimum")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sets a fixed upper bound for the axis; it pairs with the minimum handler above.
    ''' </summary>
    Private Sub rb_Axis_Maximum_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            If IsNothing(BackupAxis) = False Then
                Dim BackupValue As Double = BackupAxis.Maximum
                ' Uses the same rules as the minimum: positive values only on a logarithmic axis,
                ' unchanged values skipped, and Cancel or non-numeric text reported through the Catch block.
                Dim Value As Double = CDbl(InputBox("Set Maximum in Selected Axis.", "Chart Settings", CStr(BackupValue)))
                If Value <> BackupValue And (Value > 0 Or Not BackupAxis.IsLogarithmic) Then : BackupAxis.Maximum = Value : End If
            End If
            ' Logged as "OK" even when a non-positive entry on a logarithmic axis was ignored.
            Log_Reload("OK", "Chart.Axis.Maximum")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region
#End Region
#Region "Axis Title"
#Region "Visibility"
#End Region
    ''' <summary>
    ''' Returns the axis title's text orientation to automatic, so the chart chooses it from where
    ''' the axis sits; it is the only Axis Title handler here.
    ''' </summary>
    Private Sub rb_AxisTitle_Orientation_Auto_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim BackupAxis As Axis = MyGetAxis()
            ' TextOrientation is set on the Axis itself, and it governs how the axis title text is
            ' drawn.
            If IsNothing(BackupAxis) = False Then : BackupAxis.TextOrientation = TextOrientation.Auto : End If
            Log_Reload("OK", "Chart.Axis.Title.Orientation")

        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
#End Region

#End Region

End Class

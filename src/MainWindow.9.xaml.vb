' Ribbon click handlers that edit one chart title at a time, all reached from the window's Titles
' ribbon group. Each handler asks MyGetTitle for the title to edit, and when one comes back it
' changes a single property of it. That change is either a fixed enumeration value or a value the
' user picks in an InputBox, FontDialog or ColorDialog. Every handler then writes an "OK" entry to
' Log_Reload, keyed by the property path. Any exception is caught in the same handler, shown in a
' WPF message box and logged as "Error" with the exception text, so no failure escapes the ribbon
' event.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

#Region "Titles events"

    ''' <summary>
    ''' Asks for new title text, offering the current text as the default answer. Cancel and an
    ''' empty entry both come back from InputBox as an empty string, and either one leaves the
    ''' title text as it was.
    ''' </summary>
    Private Sub rb_Titles_TypeText_Click(sender As Object, e As Windows.RoutedEventArgs)
        ' The Try covers the lookup, the prompt and the assignment, so a failure at any of these
        ' steps ends in the same message box and log entry.
        Try
            ' MyGetTitle chooses which title the ribbon acts on and may return Nothing, for
            ' example when there is no title to edit; every handler guards against that before
            ' touching the title.
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' The current text is read first so the prompt opens showing it; pressing OK
                ' without editing assigns the same text back.
                Dim v = tit.Text
                Dim typed As String = InputBox("Type Title Text", "Chart Settings", v)
                If typed <> "" Then
                    tit.Text = typed
                End If
            End If

            ' The OK entry is written even when no title was found or the user cancelled, so it
            ' records that the command ran, not that the text changed.
            Log_Reload("OK", "Chart.Titles.Text")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            ' On failure the log gets the exception message in place of the property path, so the
            ' entry does not say which command failed.
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one also requires an attached chart; ch is used only as that
    ''' extra guard, and the font is still read from and written to the title MyGetTitle returns.
    ''' </summary>
    Private Sub rb_Titles_Font_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim ch As Chart = My.Application.AttachedChart

            If Not IsNothing(ch) Then
                Dim tit As Title = MyGetTitle()

                If Not IsNothing(tit) Then
                    ' FontDialog is the Windows Forms dialog, shown modally over this WPF ribbon
                    ' window.
                    Dim dlg As New FontDialog()

                    ' Seeding the dialog with the title's current font makes it open on that face,
                    ' size and style.
                    dlg.Font = tit.Font

                    'if user press cancel then result is 2 else is 1
                    Dim result As String = dlg.ShowDialog()

                    ' The String holding the dialog result is compared numerically with
                    ' DialogResult.OK, so only an OK answer copies the chosen font to the title
                    ' and Cancel leaves it as it was.
                    If result = Forms.DialogResult.OK Then
                        tit.Font = dlg.Font
                    End If

                End If
            End If

            ' Logged as OK whether or not a font was chosen.
            Log_Reload("OK", "Chart.Titles.Font")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the font handler, but with a ColorDialog and no attached-chart check.
    ''' </summary>
    Private Sub rb_Titles_ForeColor_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                Dim dlg As New ColorDialog()

                ' FullOpen shows the custom colour section at once, so colours other than the
                ' basic swatches can be picked without an extra click.
                dlg.FullOpen = True
                ' Seeding with the current fore colour lets the user see and keep the present
                ' colour.
                dlg.Color = tit.ForeColor

                'if user press cancel then result is 2 else is 1
                Dim result As String = dlg.ShowDialog()

                ' Only OK writes the colour back; Cancel returns a different result and the title
                ' keeps its colour.
                If result = Forms.DialogResult.OK Then
                    tit.ForeColor = dlg.Color
                End If
            End If

            Log_Reload("OK", "Chart.Titles.ForeColor")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The five TextOrientation handlers differ only in the enumeration value they assign, and all
    ''' five log the same key, so the log does not show which orientation was picked.
    ''' </summary>
    Private Sub rb_TextOrientation_Auto_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Auto leaves the choice of orientation to the chart control rather than fixing
                ' one.
                tit.TextOrientation = TextOrientation.Auto
            End If
            Log_Reload("OK", "Chart.Titles.TextOrientation")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fixed left-to-right text, whatever side the title is docked to.
    ''' </summary>
    Private Sub rb_TextOrientation_Horizontal_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextOrientation = TextOrientation.Horizontal
            End If
            Log_Reload("OK", "Chart.Titles.TextOrientation")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rotated90 and Rotated270 turn the text a quarter turn in opposite directions, which suits
    ''' titles docked to the left or right edge.
    ''' </summary>
    Private Sub rb_TextOrientation_Rotated90_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextOrientation = TextOrientation.Rotated90
            End If
            Log_Reload("OK", "Chart.Titles.TextOrientation")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same handler shape as Rotated90, with the opposite rotation.
    ''' </summary>
    Private Sub rb_TextOrientation_Rotated270_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextOrientation = TextOrientation.Rotated270
            End If
            Log_Reload("OK", "Chart.Titles.TextOrientation")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stacked places the characters one under another instead of rotating the whole string.
    ''' </summary>
    Private Sub rb_TextOrientation_Stacked_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextOrientation = TextOrientation.Stacked
            End If
            Log_Reload("OK", "Chart.Titles.TextOrientation")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The five TextStyle handlers each assign one fixed drawing style; Default removes any shadow,
    ''' emboss, embed or frame effect set by the others.
    ''' </summary>
    Private Sub rb_TextStyle_Default_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextStyle = TextStyle.Default
            End If
            Log_Reload("OK", "Chart.Titles.TextStyle")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shadow, Emboss, Embed and Frame replace one another, since TextStyle holds a single value.
    ''' </summary>
    Private Sub rb_TextStyle_Shadow_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextStyle = TextStyle.Shadow
            End If
            Log_Reload("OK", "Chart.Titles.TextStyle")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same guard and logging as the other TextStyle handlers.
    ''' </summary>
    Private Sub rb_TextStyle_Emboss_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextStyle = TextStyle.Emboss
            End If
            Log_Reload("OK", "Chart.Titles.TextStyle")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same guard and logging as the other TextStyle handlers.
    ''' </summary>
    Private Sub rb_TextStyle_Embed_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextStyle = TextStyle.Embed
            End If
            Log_Reload("OK", "Chart.Titles.TextStyle")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Last of the TextStyle handlers; all of them share the TextStyle log key.
    ''' </summary>
    Private Sub rb_TextStyle_Frame_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.TextStyle = TextStyle.Frame
            End If
            Log_Reload("OK", "Chart.Titles.TextStyle")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The nine Alignment handlers use System.Drawing.ContentAlignment values, which place the text
    ''' inside the title's own area rather than moving the title within the chart; docking controls
    ''' that.
    ''' </summary>
    Private Sub rb_Alignment_TopLeft_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Top row of the grid: TopLeft, TopCenter and TopRight differ only in horizontal
                ' position.
                tit.Alignment = ContentAlignment.TopLeft
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_TopCenter_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' TopCenter centres the text horizontally along the top of the title area.
                tit.Alignment = ContentAlignment.TopCenter
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_TopRight_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Same guard and log key as the other Alignment handlers.
                tit.Alignment = ContentAlignment.TopRight
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_MiddleLeft_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Middle row: the text is centred vertically within the title area.
                tit.Alignment = ContentAlignment.MiddleLeft
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_MiddleCenter_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' MiddleCenter centres the text both ways.
                tit.Alignment = ContentAlignment.MiddleCenter
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_MiddleRight_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Same guard and log key as the other Alignment handlers.
                tit.Alignment = ContentAlignment.MiddleRight
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_BottomLeft_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Bottom row: the text sits at the bottom edge of the title area.
                tit.Alignment = ContentAlignment.BottomLeft
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_BottomCenter_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Same guard and log key as the other Alignment handlers.
                tit.Alignment = ContentAlignment.BottomCenter
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Alignment_BottomRight_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Last of the nine Alignment handlers; all share one log key.
                tit.Alignment = ContentAlignment.BottomRight
            End If
            Log_Reload("OK", "Chart.Titles.Alignment")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The four Docking handlers choose which edge the title attaches to; the offset handler below
    ''' moves it along from that position.
    ''' </summary>
    Private Sub rb_Title_Docking_Top_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                tit.Docking = Docking.Top
            End If
            Log_Reload("OK", "Chart.Titles.Docking")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Title_Docking_Right_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' A title docked right or left is usually paired with a Rotated90 or Rotated270
                ' orientation from the handlers above, but this handler does not change the
                ' orientation.
                tit.Docking = Docking.Right
            End If
            Log_Reload("OK", "Chart.Titles.Docking")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Title_Docking_Bottom_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Only Docking changes here; alignment, orientation and offset keep their current
                ' values.
                tit.Docking = Docking.Bottom
            End If
            Log_Reload("OK", "Chart.Titles.Docking")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Title_Docking_Left_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Same guard and log key as the other Docking handlers.
                tit.Docking = Docking.Left
            End If
            Log_Reload("OK", "Chart.Titles.Docking")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the text prompt, this handler has no empty-entry check before assigning.
    ''' </summary>
    Private Sub rb_Title_Docking_Offset_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' The current integer offset becomes the InputBox default, converted to text for
                ' display.
                Dim v = tit.DockingOffset
                ' The typed text is converted to the integer DockingOffset on assignment; text
                ' that is not a number, including the empty string InputBox returns on Cancel,
                ' raises an exception that the Catch reports.
                tit.DockingOffset = InputBox("Type Title Docking Offset", "Chart Settings", v)
            End If

            Log_Reload("OK", "Chart.Titles.DockingOffset")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' IsDockedInsideChartArea takes effect only when the title is docked to a chart area through
    ''' DockedToChartArea, which these handlers do not set.
    ''' </summary>
    Private Sub rb_Title_Inside_True_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' True draws the title within the chart area's bounds instead of outside them.
                tit.IsDockedInsideChartArea = True
            End If
            Log_Reload("OK", "Chart.Titles.Inside")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    Private Sub rb_Title_Inside_False_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' False places the title outside the chart area it is docked to.
                tit.IsDockedInsideChartArea = False
            End If
            Log_Reload("OK", "Chart.Titles.Inside")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same ColorDialog pattern as the fore colour handler, applied to the title background.
    ''' </summary>
    Private Sub rb_Title_BackColor_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                Dim dlg As New ColorDialog()

                dlg.FullOpen = True
                ' The current back colour seeds the dialog so OK with no change keeps the same
                ' colour.
                dlg.Color = tit.BackColor

                'if user press cancel then result is 2 else is 1
                Dim result As String = dlg.ShowDialog()

                If result = Forms.DialogResult.OK Then
                    tit.BackColor = dlg.Color
                End If
            End If

            Log_Reload("OK", "Chart.Titles.BackColor")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' BackSecondaryColor is the end colour of a background gradient, so changing it shows no
    ''' effect while the gradient style is None.
    ''' </summary>
    Private Sub rb_Title_BackSecondColor_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                Dim dlg As New ColorDialog()

                dlg.FullOpen = True
                ' The dialog opens on the existing secondary colour.
                dlg.Color = tit.BackSecondaryColor

                'if user press cancel then result is 2 else is 1
                Dim result As String = dlg.ShowDialog()

                ' Cancel leaves the secondary colour unchanged.
                If result = Forms.DialogResult.OK Then
                    tit.BackSecondaryColor = dlg.Color
                End If
            End If

            Log_Reload("OK", "Chart.Titles.BackSecondaryColor")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' None turns off the gradient, so only BackColor fills the title background;
    ''' BackSecondaryColor is kept but not used.
    ''' </summary>
    Private Sub rb_Title_Gradient_None_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' Both gradient handlers share the BackGradient log key.
                tit.BackGradientStyle = GradientStyle.None
            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' LeftRight blends from BackColor on the left to BackSecondaryColor on the right, so both
    ''' colours set by the handlers above are used.
    ''' </summary>
    Private Sub rb_Title_Gradient_LeftRight_Click(sender As Object, e As Windows.RoutedEventArgs)
        Try
            Dim tit As Title = MyGetTitle()

            If Not IsNothing(tit) Then
                ' The colours are not changed here; if both are equal, the gradient looks like a
                ' solid fill.
                tit.BackGradientStyle = GradientStyle.LeftRight
            End If
            Log_Reload("OK", "Chart.Titles.BackGradient")
        Catch ex As Exception
            System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

#End Region

End Class

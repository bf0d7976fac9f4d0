' Builds a new time series from an existing one at a different, user-chosen time step, then
' registers it as a new document and opens it in the docking panel. The four day, hour, minute and
' second boxes feed RecalculateSpan, which puts the resulting TimeSpan into lbl_ResultTimeSpan.
' Choosing a document puts the source step, the gap between its first two dates, into
' lbl_OldTimeStep. Button1_Click, also reached through F5, reads both labels back, resamples the
' source rows by the selected method, and updates the application-wide lists of documents and
' processing history. The two labels carry the values between the handlers, so Button1_Click
' depends on what the other handlers last wrote into them.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class myWin_Edit_Transform_UserDefined

    ''' <summary>
    ''' Closes the window without creating a document.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a typed number replace the old value instead of being
    ''' inserted into it; the same is done on keyboard focus and for the other three boxes.
    ''' </summary>
    Private Sub txt_Span_D_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_D.GotFocus
        If Me.txt_Span_D.IsFocused Then
            Me.txt_Span_D.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard focus, for example from Tab, arrives through this event; the IsFocused check limits
    ''' the selection to when this box holds logical focus.
    ''' </summary>
    Private Sub txt_Span_D_GotKeyboardFocus(sender As Object, e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_D.GotKeyboardFocus
        If Me.txt_Span_D.IsFocused Then
            Me.txt_Span_D.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Every key release recomputes the step, so the result label follows each keystroke.
    ''' </summary>
    Private Sub txt_Span_D_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles txt_Span_D.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' WPF reports one wheel notch as a Delta of 120, so each notch adds or subtracts one day. A
    ''' result that would be zero or below is set to 0: with 2 in the box, one notch down gives 1,
    ''' and the next notch down reaches 0 through the Else branch.
    ''' </summary>
    Private Sub txt_Span_D_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles txt_Span_D.MouseWheel
        If CInt(txt_Span_D.Text) + (e.Delta / 120) > 0 Then
            txt_Span_D.Text = CInt(txt_Span_D.Text) + (e.Delta / 120)
        Else
            txt_Span_D.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_H_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_H.GotFocus
        If Me.txt_Span_H.IsFocused Then
            Me.txt_Span_H.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_H_GotKeyboardFocus(sender As Object, e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_H.GotKeyboardFocus
        If Me.txt_Span_H.IsFocused Then
            Me.txt_Span_H.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_H_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles txt_Span_H.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Same wheel rule as for days, applied to hours.
    ''' </summary>
    Private Sub txt_Span_H_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles txt_Span_H.MouseWheel
        If CInt(txt_Span_H.Text) + (e.Delta / 120) > 0 Then
            txt_Span_H.Text = CInt(txt_Span_H.Text) + (e.Delta / 120)
        Else
            txt_Span_H.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_M_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_M.GotFocus
        If Me.txt_Span_M.IsFocused Then
            Me.txt_Span_M.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_M_GotKeyboardFocus(sender As Object, e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_M.GotKeyboardFocus
        If Me.txt_Span_M.IsFocused Then
            Me.txt_Span_M.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_M_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles txt_Span_M.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Same wheel rule, applied to minutes.
    ''' </summary>
    Private Sub txt_Span_M_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        If CInt(txt_Span_M.Text) + (e.Delta / 120) > 0 Then
            txt_Span_M.Text = CInt(txt_Span_M.Text) + (e.Delta / 120)
        Else
            txt_Span_M.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_S.GotFocus
        If Me.txt_Span_S.IsFocused Then
            Me.txt_Span_S.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_S_GotKeyboardFocus(sender As Object, e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus
        If Me.txt_Span_S.IsFocused Then
            Me.txt_Span_S.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_S_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles txt_Span_S.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' This preview event runs before the KeyUp handler above. Digits, editing keys and navigation
    ''' keys trigger a recalculation. Any other key calls Undo, which takes back the box's most
    ''' recent edit. For the allowed keys, RecalculateSpan runs a second time from txt_Span_S_KeyUp.
    ''' </summary>
    Private Sub txt_Span_S_PreviewKeyUp(sender As Object, e As Input.KeyEventArgs) Handles txt_Span_S.PreviewKeyUp
        If (e.Key >= Input.Key.D0 And e.Key <= Input.Key.D9) Or (e.Key >= Input.Key.NumPad0 And e.Key <= Input.Key.NumPad9) Or e.Key = Input.Key.Back Or e.Key = Input.Key.Delete Or e.Key = Input.Key.Tab Or e.Key = Input.Key.Home Or e.Key = Input.Key.End Or e.Key = Input.Key.Left Or e.Key = Input.Key.Right Or e.Key = Input.Key.Up Or e.Key = Input.Key.Down Then
            RecalculateSpan()
        Else
            txt_Span_S.Undo()
        End If
    End Sub

    ''' <summary>
    ''' Same wheel rule, applied to seconds.
    ''' </summary>
    Private Sub txt_Span_S_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        If CInt(txt_Span_S.Text) + (e.Delta / 120) > 0 Then
            txt_Span_S.Text = CInt(txt_Span_S.Text) + (e.Delta / 120)
        Else
            txt_Span_S.Text = 0
        End If
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Reads the four boxes into the TimeSpan that Button1_Click later uses as the new step. Each
    ''' box that is not numeric is reported and reset to 0 first, so the conversion below receives
    ''' numbers. Example: 1 day, 2 hours, 0 minutes and 30 seconds give 1.02:00:30 in
    ''' lbl_ResultTimeSpan.
    ''' </summary>
    Public Sub RecalculateSpan()
        If Not IsNumeric(txt_Span_H.Text) Then
            MessageBox.Show("An error in textbox of Hours has occurred.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Span_H.Text = 0
        End If
        If Not IsNumeric(txt_Span_S.Text) Then
            MessageBox.Show("An error in textbox of Seconds has occurred.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Span_S.Text = 0
        End If
        If Not IsNumeric(txt_Span_M.Text) Then
            MessageBox.Show("An error in textbox of Minutes has occurred.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Span_M.Text = 0
        End If
        If Not IsNumeric(txt_Span_D.Text) Then
            MessageBox.Show("An error in textbox of Days has occurred.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Span_D.Text = 0
        End If

        Try
            ' CInt rounds fractional text, and the constructor carries parts that exceed their
            ' unit, so 90 minutes becomes 01:30:00. Values too large for Integer or TimeSpan throw
            ' and are shown by the Catch, which leaves the label at its previous step.
            Dim pomTimeSpan As New TimeSpan(CInt(txt_Span_D.Text), CInt(txt_Span_H.Text), CInt(txt_Span_M.Text), CInt(txt_Span_S.Text))
            lbl_ResultTimeSpan.Content = pomTimeSpan
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Escape closes the window and F5 runs the transformation. Button1_Click never reads its
    ''' arguments, so passing Nothing works.
    ''' </summary>
    Private Sub myWin_Edit_Transform_UserDefined_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            Me.Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Only documents flagged as series are offered. They are listed by name, and the later lookups
    ''' match on that name.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim pomListD As New List(Of String)
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(i).IsSeries Then pomListD.Add(My.Application.MyDocuments.Item(i).DocumentName)
        Next
        cmb_SelectedDocument.ItemsSource = pomListD
    End Sub

    ''' <summary>
    ''' Finds the first document whose name equals the selection and shows its step, which is read
    ''' from its first two rows only.
    ''' </summary>
    Private Sub cmb_SelectedDocument_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_SelectedDocument.SelectionChanged
        Dim pomDoc As MyDataClass.MyDocumentClass
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(i).DocumentName = cmb_SelectedDocument.SelectedItem Then
                pomDoc = My.Application.MyDocuments.Item(i)
                Exit For
            End If
        Next

        ' The step is the difference between the dates in rows 0 and 1; for example, rows at 00:00
        ' and 01:00 give 01:00:00.
        Dim pomTimeStep As TimeSpan = pomDoc.Document.Rows(1).Item(0) - pomDoc.Document.Rows(0).Item(0)
        lbl_OldTimeStep.Content = pomTimeStep
    End Sub

    ''' <summary>
    ''' Validates the selection, the method and both steps. It then builds a Date/Value table that
    ''' starts with the source's first row, adds one row per new step up to the source's last date,
    ''' and publishes the table as a new document. The index of cmb_DataTransformation selects the
    ''' method in the Select Case below: 0 interpolation, 1 min, 2 max, 3 sum, 4 mean, 5 first value
    ''' of the interval.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        If cmb_SelectedDocument.SelectedIndex < 0 Then
            MessageBox.Show("Select a document to a time transformation.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If cmb_DataTransformation.SelectedIndex < 0 Then
            MessageBox.Show("Select the transformation method.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Dim pomTimeStep As TimeSpan
        ' The old step is read back from the label's text. If the text does not parse, TryParse
        ' leaves pomTimeStep at zero and the check below stops the run, before the wait cursor is
        ' set.
        TimeSpan.TryParse(lbl_OldTimeStep.Content.ToString, pomTimeStep)
        If Not pomTimeStep.TotalSeconds > 0 Then
            MessageBox.Show("Define the time step for a new time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait
        Dim pomMainWin As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        Dim pomDoc As MyDataClass.MyDocumentClass
        ' This loop has no Exit For, unlike the lookup in the selection handler, so with duplicate
        ' names the last matching document is used.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(i).DocumentName = cmb_SelectedDocument.SelectedItem Then
                pomDoc = My.Application.MyDocuments.Item(i)
            End If
        Next

        Dim pomNewDocument As New DataTable()
        Dim pomName As String = ""
        Dim pomSource As String = ""
        Dim pomCurrentRow As Integer = -1
        Dim pomRowD1 As Integer
        Dim pomRowD2 As Integer

        ' The columns are typed DateTime and Decimal, matching the dates and Decimal results
        ' written into them below.
        pomNewDocument = New DataTable("Series")

        Dim dc1 As DataColumn = New DataColumn("Date")
        dc1.DataType = Type.GetType("System.DateTime")
        pomNewDocument.Columns.Add(dc1)
        Dim dc2 As DataColumn = New DataColumn("Value")
        dc2.DataType = Type.GetType("System.Decimal")
        pomNewDocument.Columns.Add(dc2)

        ' If no document matches, the table stays empty and the block at the end adds nothing.
        If Not IsNothing(pomDoc) Then
            If pomDoc.IsSeries Then
                pomName = pomDoc.DocumentName
                pomSource = pomDoc.DocumentSource

                ' The new step is unboxed from the label content that RecalculateSpan set. A zero
                ' or negative step stops the run, and the cursor is restored first.
                Dim pomNewTimeStep As TimeSpan = lbl_ResultTimeSpan.Content
                If Not pomNewTimeStep.TotalSeconds > 0 Then
                    MessageBox.Show("Define the time step for a new time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If

                ' Min, max and sum need at least three source steps per new step. Example: with an
                ' hourly source, a new step of 2 hours is rejected (0.083 days < 0.125 days) and 3
                ' hours is accepted. Interpolation, mean and first value have no such limit.
                If cmb_DataTransformation.SelectedIndex = 1 Or cmb_DataTransformation.SelectedIndex = 2 Or cmb_DataTransformation.SelectedIndex = 3 Then
                    If pomNewTimeStep.TotalDays < pomTimeStep.TotalDays * 3 Then
                        MessageBox.Show("If you select this method for values processing, the new time step must be three times >= than the time step in a current document.", "Erorr", MessageBoxButton.OK, MessageBoxImage.Error)
                        Me.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                End If

                'start data
                Dim pomRowS As DataRow
                ' The new series always starts with the source's first date and value, so the
                ' first generated date lies one new step after it.
                pomRowS = pomNewDocument.NewRow
                pomRowS.Item(0) = pomDoc.Document.Rows(0).Item(0)
                pomRowS.Item(1) = pomDoc.Document.Rows(0).Item(1)
                pomNewDocument.Rows.Add(pomRowS)

                'data
                Dim pomCurrentDate As Date = pomDoc.Document.Rows(0).Item(0)
                Dim pomNextDate As Date = pomCurrentDate + pomNewTimeStep
                Dim pomLastDate As Date = pomDoc.Document.Rows(pomDoc.Document.Rows.Count - 1).Item(0)

                Dim pomRowN As DataRow

                ' Emits one row per new step while the date is on or before the last source date,
                ' so a partial step past the end is not produced. Example: a source from 00:00 to
                ' 10:00 with a 3-hour step gives 00:00, 03:00, 06:00 and 09:00.
                While pomNextDate <= pomLastDate
                    pomRowN = pomNewDocument.NewRow()
                    pomRowN.Item(0) = pomNextDate

                    ' pomRowD1 and pomRowD2 are declared outside the loop, so each For below
                    ' resumes at the row where the previous target's search stopped. This
                    ' forward-only scan relies on ascending source dates and on targets growing by
                    ' a positive step. pomCD1 and pomCD2 are reset by their initializers on each
                    ' pass.
                    Select Case cmb_DataTransformation.SelectedIndex
                        Case 0 'interpolation
                            Dim pomCD1 As Integer = 0
                            Dim pomCD2 As Integer = 0
                            Dim pomD1 As Date
                            Dim pomD2 As Date
                            ' pomCD1 becomes the row at the target date or, when a later date is
                            ' met first, the row before it; in that case pomD1 is moved back to
                            ' that earlier date.
                            For pomRowD1 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD1 = pomDoc.Document.Rows(pomRowD1).Item(0)
                                If pomD1 = pomNextDate Then
                                    pomCD1 = pomRowD1
                                    Exit For
                                ElseIf pomD1 > pomNextDate Then
                                    pomCD1 = pomRowD1 - 1
                                    pomD1 = pomDoc.Document.Rows(pomRowD1 - 1).Item(0)
                                    Exit For
                                End If
                            Next
                            ' pomCD2 is the first row at or after the target, searched from where
                            ' the first search stopped. On an exact match, both searches land on
                            ' the same row.
                            For pomRowD2 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD2 = pomDoc.Document.Rows(pomRowD2).Item(0)
                                If pomD2 >= pomNextDate Then
                                    pomCD2 = pomRowD2
                                    Exit For
                                End If
                            Next
                            If Not IsNothing(pomCD1) And Not IsNothing(pomCD2) Then
                                Dim pomTimeSinceX1 As New TimeSpan
                                Dim pomTimeSinceX2 As New TimeSpan
                                Dim pomStartX As New Decimal
                                Dim pomValueN1 As New Decimal
                                Dim pomValueN2 As New Decimal
                                Dim pomResult As New Decimal

                                pomTimeSinceX1 = pomD2 - pomD1
                                pomTimeSinceX2 = pomNextDate - pomD1

                                pomValueN1 = CDec(pomDoc.Document.Rows(pomCD1).Item(1))
                                pomValueN2 = CDec(pomDoc.Document.Rows(pomCD2).Item(1))

                                ' An exact date match copies the source value, which also avoids
                                ' dividing by a zero gap when pomD1 equals pomD2.
                                If pomD2 = pomNextDate Then
                                    pomRowN.Item(1) = pomValueN2
                                ElseIf pomD1 = pomNextDate Then
                                    pomRowN.Item(1) = pomValueN1
                                Else
                                    ' pomStartX stays 0, so this is v1 + t·(v2 − v1)/T, with t the
                                    ' seconds from D1 to the target and T the seconds from D1 to
                                    ' D2. Example: 10 at 00:00, 20 at 01:00 and a target of 00:15
                                    ' give t = 900, T = 3600 and 10 + 9000/3600 = 12.5.
                                    pomResult = pomValueN1 + ((pomTimeSinceX2.TotalSeconds - pomStartX) * pomValueN2 - (pomTimeSinceX2.TotalSeconds - pomStartX) * pomValueN1) / (pomTimeSinceX1.TotalSeconds - pomStartX)
                                    pomRowN.Item(1) = pomResult
                                End If
                            End If
                        ' Min, max, sum and mean use a window centered on the new date, from half
                        ' a step before it (inclusive) to half a step after it (exclusive). pomCD1
                        ' is the first row at or after the lower bound.
                        Case 1 'min
                            Dim pomCD1 As Integer = 0
                            Dim pomCD2 As Integer = pomDoc.Document.Rows.Count - 1
                            Dim pomD1 As Date
                            Dim pomD2 As Date
                            For pomRowD1 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD1 = pomDoc.Document.Rows(pomRowD1).Item(0)
                                If pomD1 >= pomNextDate.AddDays(-pomNewTimeStep.TotalDays / 2) Then
                                    pomCD1 = pomRowD1
                                    Exit For
                                End If
                            Next
                            ' The window ends on the row just before the first date at or past the
                            ' upper bound, or on the last source row when no date reaches it.
                            For pomRowD2 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD2 = pomDoc.Document.Rows(pomRowD2).Item(0)
                                If pomD2 >= pomNextDate.AddDays(pomNewTimeStep.TotalDays / 2) Then
                                    pomCD2 = pomRowD2 - 1
                                    Exit For
                                End If
                            Next
                            If IsNothing(pomCD1) Or IsNothing(pomCD2) Then
                            Else
                                ' Starts from the window's first value and keeps the smallest.
                                ' When the window is empty (pomCD2 < pomCD1), the loop does not
                                ' run and the value of row pomCD1 is used.
                                Dim pomResulValue As Decimal = pomDoc.Document.Rows(pomCD1).Item(1)
                                For k As Integer = pomCD1 To pomCD2
                                    If pomResulValue > pomDoc.Document.Rows(k).Item(1) Then
                                        pomResulValue = pomDoc.Document.Rows(k).Item(1)
                                    End If
                                Next
                                pomRowN.Item(1) = pomResulValue
                            End If
                        ' Same centered window as min, but keeps the largest value.
                        Case 2 'max
                            Dim pomCD1 As Integer = 0
                            Dim pomCD2 As Integer = pomDoc.Document.Rows.Count - 1
                            Dim pomD1 As Date
                            Dim pomD2 As Date
                            For pomRowD1 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD1 = pomDoc.Document.Rows(pomRowD1).Item(0)
                                If pomD1 >= pomNextDate.AddDays(-pomNewTimeStep.TotalDays / 2) Then
                                    pomCD1 = pomRowD1
                                    Exit For
                                End If
                            Next
                            For pomRowD2 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD2 = pomDoc.Document.Rows(pomRowD2).Item(0)
                                If pomD2 >= pomNextDate.AddDays(pomNewTimeStep.TotalDays / 2) Then
                                    pomCD2 = pomRowD2 - 1
                                    Exit For
                                End If
                            Next
                            If IsNothing(pomCD1) Or IsNothing(pomCD2) Then
                            Else
                                Dim pomResulValue As Decimal = pomDoc.Document.Rows(pomCD1).Item(1)
                                For k As Integer = pomCD1 To pomCD2
                                    If pomResulValue < pomDoc.Document.Rows(k).Item(1) Then
                                        pomResulValue = pomDoc.Document.Rows(k).Item(1)
                                    End If
                                Next
                                pomRowN.Item(1) = pomResulValue
                            End If
                        ' Example: with an hourly source, a 1-day step and a target of 00:00 on
                        ' day 2, the window runs from 12:00 on day 1 to 11:00 on day 2, and its 24
                        ' values are added. An empty window gives 0.
                        Case 3 'sum
                            Dim pomCD1 As Integer = 0
                            Dim pomCD2 As Integer = pomDoc.Document.Rows.Count - 1
                            Dim pomD1 As Date
                            Dim pomD2 As Date
                            For pomRowD1 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD1 = pomDoc.Document.Rows(pomRowD1).Item(0)
                                If pomD1 >= pomNextDate.AddDays(-pomNewTimeStep.TotalDays / 2) Then
                                    pomCD1 = pomRowD1
                                    Exit For
                                End If
                            Next
                            For pomRowD2 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD2 = pomDoc.Document.Rows(pomRowD2).Item(0)
                                If pomD2 >= pomNextDate.AddDays(pomNewTimeStep.TotalDays / 2) Then
                                    pomCD2 = pomRowD2 - 1
                                    Exit For
                                End If
                            Next
                            If IsNothing(pomCD1) Or IsNothing(pomCD2) Then
                            Else
                                Dim pomResulValue As Decimal = 0
                                For k As Integer = pomCD1 To pomCD2
                                    pomResulValue += pomDoc.Document.Rows(k).Item(1)
                                Next
                                pomRowN.Item(1) = pomResulValue
                            End If
                        Case 4 'mean
                            Dim pomCD1 As Integer = 0
                            Dim pomCD2 As Integer = pomDoc.Document.Rows.Count - 1
                            Dim pomD1 As Date
                            Dim pomD2 As Date
                            For pomRowD1 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD1 = pomDoc.Document.Rows(pomRowD1).Item(0)
                                If pomD1 >= pomNextDate.AddDays(-pomNewTimeStep.TotalDays / 2) Then
                                    pomCD1 = pomRowD1
                                    Exit For
                                End If
                            Next
                            For pomRowD2 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD2 = pomDoc.Document.Rows(pomRowD2).Item(0)
                                If pomD2 >= pomNextDate.AddDays(pomNewTimeStep.TotalDays / 2) Then
                                    pomCD2 = pomRowD2 - 1
                                    Exit For
                                End If
                            Next
                            If IsNothing(pomCD1) Or IsNothing(pomCD2) Then
                            Else
                                Dim pomResulValue As Decimal = 0
                                For k As Integer = pomCD1 To pomCD2
                                    pomResulValue += pomDoc.Document.Rows(k).Item(1)
                                Next
                                ' The sum is divided by the number of rows in the window, 24 in
                                ' the sum example. For an empty window the sum, 0, is stored.
                                If pomCD2 >= pomCD1 Then
                                    pomRowN.Item(1) = pomResulValue / (pomCD2 - pomCD1 + 1)
                                Else
                                    pomRowN.Item(1) = pomResulValue
                                End If
                            End If
                        ' Takes the value of the first source row at or after half a step before
                        ' the new date, without combining it with any other rows.
                        Case 5 'first value of the interval
                            Dim pomCD1 As Integer = 0
                            Dim pomD1 As Date
                            For pomRowD1 = pomRowD1 To pomDoc.Document.Rows.Count - 1
                                pomD1 = pomDoc.Document.Rows(pomRowD1).Item(0)
                                If pomD1 >= pomNextDate.AddDays(-pomNewTimeStep.TotalDays / 2) Then
                                    pomCD1 = pomRowD1
                                    Exit For
                                End If
                            Next
                            pomRowN.Item(1) = pomDoc.Document.Rows(pomCD1).Item(1)
                    End Select
                    ' Rows are appended in date order, and the target then moves one new step
                    ' forward.
                    pomNewDocument.Rows.Add(pomRowN)
                    pomNextDate += pomNewTimeStep
                End While

            Else
                ' A document that is not a series gets a message and a log entry, and the empty
                ' table means no document is added.
                MessageBox.Show("(Edit.Transform.UserDefined) Selected document (" & pomDoc.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                pomMainWin.Log_Reload("Error", "(Edit.Transform.UserDefined) Selected document (" & pomDoc.DocumentName & ") is not time series.")
            End If
        End If

        ' The table has rows only when a series was processed without an early exit, because its
        ' first row is always added.
        If pomNewDocument.Rows.Count > 0 Then
            'Add new document
            Dim pomDID As Integer = My.Application.PocitadloDocumentov + 1
            ' The application-wide counter supplies the new document's ID and is raised so the
            ' next document gets a different one.
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

            Dim pomNewDocumentName As String = ""
            Dim DotParts() As String = pomName.Split(".")
            ' The name keeps the source name up to its first dot and appends the new ID; for
            ' example, Flow.3 with ID 7 gives Flow.7. A name without a dot is kept whole.
            pomNewDocumentName = DotParts(0) & "." & pomDID

            Dim pomType As String = ""

            ' The type label comes from the new step, which is also the gap between the new rows
            ' when there are two or more. 7 days means Weekly and 1 day means Daily. Every other
            ' step, including 1 hour, is labelled Hourly.
            Dim pomDT As TimeSpan = lbl_ResultTimeSpan.Content
            If pomDT.TotalDays = 7 Then
                pomType = "Weekly"
            ElseIf pomDT.TotalDays = 1 Then
                pomType = "Daily"
            ElseIf pomDT.TotalHours = 1 Then
                pomType = "Hourly"
            Else
                pomType = "Hourly"
            End If

            'MyDocuments
            Dim pomMyDocument As New MyDataClass.MyDocumentClass(pomDID, False, "Created", True, pomType, pomNewDocumentName, pomSource, "Edit.Transform.UserDefined", "", Date.Now, "", pomName, pomNewDocument)
            ' The document and its history record are added before the lists are reloaded at the
            ' end, so the reloads include them.
            My.Application.MyDocuments.Add(pomMyDocument)
            'History
            Dim pomNewRecord As New MyDataClass.MyProcessingClass(pomDID, pomName, "Edit.Transform.UserDefined", pomMyDocument.DocumentName)
            My.Application.ProcessingHistory.Add(pomNewRecord)

            'Log
            pomMainWin.Log_Reload("OK", "Edit.Transform.UserDefined")

            'DockingPanel
            Dim pomContentD As New WindowContent()
            ' Both the content and the dock tab carry the document ID as Tag, which links the tab
            ' to its entry in MyDocuments.
            pomContentD.Tag = pomMyDocument.DocumentID

            Dim pomDockD As New AvalonDock.DocumentContent()
            pomDockD.Title = pomMyDocument.DocumentName
            pomDockD.Tag = pomMyDocument.DocumentID

            ' The icon follows DocumentType: Opened gets the open-document picture, and any other
            ' type gets the created-document picture.
            If pomMyDocument.DocumentType = "Opened" Then
                pomDockD.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
            Else
                pomDockD.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            End If

            pomDockD.Content = pomContentD
            ' The tab is shown in the main window's dock panel before ZobrazData is called with
            ' the new ID, and is then focused.
            pomDockD.Show(pomMainWin.myDockPanel)
            pomContentD.ZobrazData(pomMyDocument.DocumentID)
            pomDockD.Focus()

            ' Close the menu of changes
            AddHandler pomDockD.Closing, AddressOf pomMainWin.RibbonCommand_Window_CloseContextual
            AddHandler pomDockD.IsActiveDocumentChanged, AddressOf pomMainWin.RibbonCommand_Window_CloseContextual
            AddHandler pomDockD.Initialized, AddressOf pomMainWin.RibbonCommand_Window_CloseContextual

            'Update the documents and history lists
            pomMainWin.DocumentList.Reload()
            pomMainWin.ProcessesHistory.Reload()
        End If
        ' The cursor is restored on every path that reaches this line, including when no document
        ' was created.
        Me.Cursor = Cursors.Arrow

        ' When FormAutoClose is off, the window stays open, so further transformations can be run
        ' with the same settings.
        If My.Application.FormAutoClose = True Then Me.Close()
    End Sub
End Class

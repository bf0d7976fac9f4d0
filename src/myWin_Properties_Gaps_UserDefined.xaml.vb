' Finds gaps longer than a user-entered time span in each selected time-series document and opens
' each result as a new document. Four text boxes for days, hours, minutes and seconds feed
' RecalculateSpan, which stores the combined TimeSpan in lbl_ResultTimeSpan. Button1_Click reads
' that label back as its threshold, so the label is the only state shared between editing and
' processing. For each selected document, consecutive timestamps in its first column are compared,
' and every pair further apart than the span becomes a row holding the gap start, optionally its
' end, and the count of skipped steps. Each non-empty result is added to the application's
' document list and processing history, shown in a new docking pane, and the main window's lists
' are reloaded.
Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports AvalonDock

Public Class myWin_Properties_Gaps_UserDefined

    ''' <summary>
    ''' Closes the dialog without creating anything, since no state is committed outside
    ''' Button1_Click.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles each selected document in turn. A document that is not a series, or that has no
    ''' gaps, shows a message and is logged, but the remaining selections are still processed.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Cursor = Cursors.Wait

        ' The label's Content holds the TimeSpan object stored by RecalculateSpan, and it is
        ' converted back here.
        Dim TimeSpan As TimeSpan = lbl_ResultTimeSpan.Content
        ' Comparing against Nothing means comparing against a zero TimeSpan, so a span of zero or
        ' less is rejected the same way as one that was never entered.
        If TimeSpan > Nothing Then

            Dim KontrolaOtvoreniDokumenti As New List(Of Integer)
            Dim SelectedIDs As New List(Of Integer)

            Dim MainOkno As MainWindow = Application.Current.MainWindow
            ' The IDs are collected before any document is created because the loop below appends
            ' to MyDocuments, so the set of documents processed is fixed at this point.
            For A = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(A).IsSelected Then
                    SelectedIDs.Add(My.Application.MyDocuments(A).DocumentID)
                End If
            Next

            Dim PovodnyDok As MyDataClass.MyDocumentClass = Nothing

            For S = 0 To SelectedIDs.Count - 1
                Dim NewData As New DataTable
                Dim NewDataName As String = ""
                Dim NewDataSource As String = ""
                Dim SourceIndex As Integer = -1

                ' Index 0 builds GapStart, GapEnd and TimeSteps columns. Any other index builds
                ' only GapStart and TimeSteps, and it also switches the constructor argument used
                ' when the document is created.
                If cmb_ResultType.SelectedIndex = 0 Then

                    NewData = New DataTable("Series")
                    Dim NewData_GapStart As New DataColumn("GapStart")
                    NewData_GapStart.DataType = System.Type.GetType("System.DateTime")
                    NewData.Columns.Add(NewData_GapStart)
                    Dim NewData_GapEnd As New DataColumn("GapEnd")
                    NewData_GapEnd.DataType = Type.GetType("System.DateTime")
                    NewData.Columns.Add(NewData_GapEnd)
                    Dim NewData_Timesteps As New DataColumn("TimeSteps")
                    NewData_Timesteps.DataType = Type.GetType("System.Int32")
                    NewData.Columns.Add(NewData_Timesteps)

                    ' Finds the source document by ID, keeping both the object and its position.
                    For A = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(A).DocumentID = SelectedIDs(S) Then
                            PovodnyDok = My.Application.MyDocuments(A)
                            SourceIndex = A
                            Exit For
                        End If
                    Next

                    If Not IsNothing(PovodnyDok) Then
                        If PovodnyDok.IsSeries = True Then
                            NewDataName = PovodnyDok.DocumentName
                            NewDataSource = PovodnyDok.DocumentSource

                            Dim Date1 As Date
                            Dim Date2 As Date
                            Dim NewData_TimeSpan As TimeSpan = lbl_ResultTimeSpan.Content
                            ' Stops at Count - 2 so that R + 1 is the last row. A document with
                            ' zero or one row yields no pairs and therefore no gaps. Column 0 of
                            ' every row is read as a Date.
                            For R = 0 To PovodnyDok.Document.Rows.Count - 2
                                Date1 = PovodnyDok.Document.Rows(R).Item(0)
                                Date2 = PovodnyDok.Document.Rows(R + 1).Item(0)
                                ' The comparison is strict, so a step exactly equal to the span
                                ' counts as regular, not as a gap.
                                If Date2 - Date1 > NewData_TimeSpan Then
                                    Dim NewData_TimeSpanTmp As Date = Date1
                                    NewData_TimeSpanTmp = NewData_TimeSpanTmp.AddSeconds(NewData_TimeSpan.TotalSeconds)
                                    Dim Pocitadlo As Integer = 0
                                    ' Counts the multiples of the span after Date1 that fall
                                    ' strictly before Date2, which are the missing steps. Example
                                    ' with a one-hour span, Date1 10:00 and Date2 13:00: the probe
                                    ' at 11:00 gives 1, 12:00 gives 2, and 13:00 is not before
                                    ' 13:00, so the count is 2. With Date2 at 13:30, the 13:00
                                    ' probe also counts, giving 3.
                                    While NewData_TimeSpanTmp < Date2
                                        NewData_TimeSpanTmp = NewData_TimeSpanTmp.AddSeconds(NewData_TimeSpan.TotalSeconds)
                                        Pocitadlo += 1
                                    End While

                                    Dim NewRow As DataRow = NewData.NewRow
                                    NewRow.Item(0) = Date1
                                    NewRow.Item(1) = Date2
                                    NewRow.Item(2) = Pocitadlo
                                    NewData.Rows.Add(NewRow)
                                End If
                            Next

                            ' An empty table means no pair exceeded the span. The error is
                            ' reported, and the Rows.Count check further down then skips document
                            ' creation for this selection.
                            If NewData.Rows.Count = 0 Then
                                MessageBox.Show("(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") does not contain any gaps.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                                MainOkno.Log_Reload("Error", "(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") does not contain any gaps.")
                            End If
                        Else
                            ' Documents that are not series are reported and produce no output.
                            MessageBox.Show("(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                            MainOkno.Log_Reload("Error", "(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") is not time series.")
                        End If
                    End If
                Else

                    ' Uses the same scan as the first branch, but each gap row stores only its
                    ' start and its step count.
                    NewData = New DataTable("Series")
                    Dim NewData_GapStart As New DataColumn("GapStart")
                    NewData_GapStart.DataType = System.Type.GetType("System.DateTime")
                    NewData.Columns.Add(NewData_GapStart)
                    Dim NewData_Timesteps As New DataColumn("TimeSteps")
                    NewData_Timesteps.DataType = Type.GetType("System.Int32")
                    NewData.Columns.Add(NewData_Timesteps)

                    For A = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(A).DocumentID = SelectedIDs(S) Then
                            PovodnyDok = My.Application.MyDocuments(A)
                            SourceIndex = A
                            Exit For
                        End If
                    Next

                    If Not IsNothing(PovodnyDok) Then
                        If PovodnyDok.IsSeries = True Then
                            NewDataName = PovodnyDok.DocumentName
                            NewDataSource = PovodnyDok.DocumentSource

                            Dim Date1 As Date
                            Dim Date2 As Date
                            Dim NewData_TimeSpan As TimeSpan = lbl_ResultTimeSpan.Content
                            For R = 0 To PovodnyDok.Document.Rows.Count - 2
                                Date1 = PovodnyDok.Document.Rows(R).Item(0)
                                Date2 = PovodnyDok.Document.Rows(R + 1).Item(0)
                                If Date2 - Date1 > NewData_TimeSpan Then
                                    Dim NewData_TimeSpanTmp As Date = Date1
                                    NewData_TimeSpanTmp = NewData_TimeSpanTmp.AddSeconds(NewData_TimeSpan.TotalSeconds)
                                    Dim Pocitadlo As Integer = 0
                                    While NewData_TimeSpanTmp < Date2
                                        NewData_TimeSpanTmp = NewData_TimeSpanTmp.AddSeconds(NewData_TimeSpan.TotalSeconds)
                                        Pocitadlo += 1
                                    End While

                                    Dim NewRow As DataRow = NewData.NewRow
                                    NewRow.Item(0) = Date1
                                    ' Index 1 is TimeSteps here because this table has no GapEnd
                                    ' column.
                                    NewRow.Item(1) = Pocitadlo
                                    NewData.Rows.Add(NewRow)
                                End If
                            Next

                            If NewData.Rows.Count = 0 Then
                                MessageBox.Show("(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") do not contain any gap.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                                MainOkno.Log_Reload("Error", "(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") do not contain any gap.")
                            End If
                        Else
                            MessageBox.Show("(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                            MainOkno.Log_Reload("Error", "(Properties.Gaps.UserDefined) Selected document (" & PovodnyDok.DocumentName & ") is not time series.")
                        End If
                    End If
                End If

                ' Only non-empty results become documents.
                If NewData.Rows.Count > 0 Then

                    ' The application-wide counter is incremented once per created document, and
                    ' the new value serves as both the document ID and the name suffix. Example:
                    ' with the counter at 7 and a source name of Flow.3, the ID is 8 and the name
                    ' is Flow.8. A name without a dot is used whole.
                    Dim PocetOpenedDocuments As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1
                    Dim NewDataNameNew As String = ""
                    Dim DataName() As String = NewDataName.Split(".")
                    NewDataNameNew = DataName(0) & "." & PocetOpenedDocuments

                    Dim NewDocument As MyDataClass.MyDocumentClass
                    If cmb_ResultType.SelectedIndex = 0 Then
                        ' The two constructor calls differ only in the fourth argument, chosen by
                        ' result type. Both pass the source document's name alongside the new
                        ' name.
                        NewDocument = New MyDataClass.MyDocumentClass(PocetOpenedDocuments, False, "Created", False, Nothing, NewDataNameNew, NewDataSource, "Properties.Gaps.UserDefined", "", Date.Now(), "", NewDataName, NewData)
                    Else
                        NewDocument = New MyDataClass.MyDocumentClass(PocetOpenedDocuments, False, "Created", True, Nothing, NewDataNameNew, NewDataSource, "Properties.Gaps.UserDefined", "", Date.Now(), "", NewDataName, NewData)
                    End If
                    My.Application.MyDocuments.Add(NewDocument)

                    ' The history record links the source name to the new document's name under
                    ' this operation's label.
                    Dim NewProcessRec As New MyDataClass.MyProcessingClass(PocetOpenedDocuments, NewDataName, "Properties.Gaps.UserDefined", NewDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(NewProcessRec)

                    MainOkno.Log_Reload("OK", "Properties.Gaps.UserDefined")

                    ' The content and the pane are both tagged with the document ID.
                    Dim Content As New WindowContent

                    Content.Tag = NewDocument.DocumentID

                    Dim DockingNewContent As New DocumentContent()
                    DockingNewContent.Title = NewDocument.DocumentName
                    DockingNewContent.Tag = NewDocument.DocumentID

                    ' The pane icon is chosen from the new document's DocumentType.
                    If NewDocument.DocumentType = "Opened" Then
                        DockingNewContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        DockingNewContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If

                    DockingNewContent.Content = Content
                    ' The pane is shown in the main window's dock panel before ZobrazData is
                    ' called with the new document's ID.
                    DockingNewContent.Show(MainOkno.myDockPanel)
                    Content.ZobrazData(NewDocument.DocumentID)

                    DockingNewContent.Focus()

                    ' Closing, activation changes and initialization of the new pane all invoke
                    ' the same main-window command.
                    AddHandler DockingNewContent.Closing, Sub() MainOkno.RibbonCommand_Window_CloseContextual()
                    AddHandler DockingNewContent.IsActiveDocumentChanged, Sub() MainOkno.RibbonCommand_Window_CloseContextual()
                    AddHandler DockingNewContent.Initialized, Sub() MainOkno.RibbonCommand_Window_CloseContextual()

                    ' Both main-window lists are reloaded after every created document, not once
                    ' at the end.
                    MainOkno.DocumentList.Reload()
                    MainOkno.ProcessesHistory.Reload()
                End If
            Next

            Me.Cursor = Cursors.Arrow

            ' With FormAutoClose set, the dialog closes after all selections are handled.
            ' Otherwise it stays open for another run.
            If My.Application.FormAutoClose Then
                Me.Close()
            End If
        Else
            ' Reached when the span is zero, as with all four boxes at 0.
            MessageBox.Show("Define time span.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)

        End If
        ' Restores the cursor on both branches of the span check.
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Selecting all text on focus lets a typed value replace the old one. Every span box handles
    ''' GotFocus and GotKeyboardFocus this same way.
    ''' </summary>
    Private Sub txt_Span_D_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_D.GotFocus
        If txt_Span_D.IsFocused Then
            txt_Span_D.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_D_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_D.GotKeyboardFocus
        If txt_Span_D.IsFocused Then
            txt_Span_D.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Every key release recomputes the span, so the label always reflects the boxes.
    ''' </summary>
    Private Sub txt_Span_D_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_D.KeyUp
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_D_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_D.MouseWheel
        ' Each wheel notch reports a Delta of 120, so one notch changes the value by one, and a
        ' result of zero or below is clamped to 0. Example: 3 with one notch up gives 4, and 0
        ' with one notch down gives 0.
        If CInt(txt_Span_D.Text) + (e.Delta / 120) > 0 Then
            txt_Span_D.Text = CInt(txt_Span_D.Text) + (e.Delta / 120)
        Else
            txt_Span_D.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_H_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_H.GotFocus
        If txt_Span_H.IsFocused Then
            txt_Span_H.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_H_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_H.GotKeyboardFocus
        If txt_Span_H.IsFocused Then
            txt_Span_H.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_H_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_H.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Uses the same wheel stepping and clamping as the days box.
    ''' </summary>
    Private Sub txt_Span_H_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_H.MouseWheel
        If CInt(txt_Span_H.Text) + (e.Delta / 120) > 0 Then
            txt_Span_H.Text = CInt(txt_Span_H.Text) + (e.Delta / 120)
        Else
            txt_Span_H.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_M_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_M.GotFocus
        If txt_Span_M.IsFocused Then
            txt_Span_M.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_M_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_M.GotKeyboardFocus
        If txt_Span_M.IsFocused Then
            txt_Span_M.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_M_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_M.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Uses the same wheel stepping and clamping as the days box.
    ''' </summary>
    Private Sub txt_Span_M_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        If CInt(txt_Span_M.Text) + (e.Delta / 120) > 0 Then
            txt_Span_M.Text = CInt(txt_Span_M.Text) + (e.Delta / 120)
        Else
            txt_Span_M.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_S.GotFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_S_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_S_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_S.KeyUp
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_PreviewKeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_S.PreviewKeyUp
        ' Any key other than a top-row or numpad digit, Backspace, Delete, Tab or a navigation key
        ' reverts the last edit, so typed non-digits do not stay in the seconds box. The other
        ' boxes rely only on the IsNumeric checks in RecalculateSpan.
        If (e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Back Or e.Key = Key.Delete Or e.Key = Key.Tab Or e.Key = Key.Home Or e.Key = Key.End Or e.Key = Key.Left Or e.Key = Key.Right Or e.Key = Key.Up Or e.Key = Key.Down Then
            RecalculateSpan()
        Else
            txt_Span_S.Undo()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same wheel stepping and clamping as the days box, and the result is not subject to
    ''' the key filter above.
    ''' </summary>
    Private Sub txt_Span_S_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        If CInt(txt_Span_S.Text) + (e.Delta / 120) > 0 Then
            txt_Span_S.Text = CInt(txt_Span_S.Text) + (e.Delta / 120)
        Else
            txt_Span_S.Text = 0
        End If
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Any box that is not numeric is reset to 0 after a message, checked in the order hours,
    ''' seconds, minutes, days. The span is then built from all four boxes. Values beyond their
    ''' usual range carry over, so 0 days and 25 hours give one day and one hour.
    ''' </summary>
    Sub RecalculateSpan()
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

        ' If construction throws, the message is shown and the label keeps its previous span,
        ' which Button1_Click would still use.
        Try
            Dim TimeSpan As New TimeSpan(txt_Span_D.Text, txt_Span_H.Text, txt_Span_M.Text, txt_Span_S.Text)
            lbl_ResultTimeSpan.Content = TimeSpan
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub myWin_Properties_Gaps_UserDefined_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the dialog, and F5 runs the same processing as Button1.
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Passing Nothing is harmless because Button1_Click reads neither argument.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

End Class

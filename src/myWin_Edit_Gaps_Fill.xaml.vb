' Fills gaps in the selected time-series documents by inserting rows at a user-chosen time step,
' and turns each filled series into a new document. The day, hour, minute and second boxes feed
' RecalculateSpan, which stores the combined step as a TimeSpan object in lbl_ResultTimeSpan.
' Button1_Click later reads the step back from that label, so the label is the only state shared
' between input and fill. cb_FillMethod picks the value each inserted row gets: index 0 is linear
' interpolation limited by the count in txt_Data, 1 is no value, 2 is zero and 3 is the number
' typed in txt_Data. Window_Loaded seeds the label with a zero step so the fill can read it before
' any box is edited.
Imports System.Windows
Imports System.Windows.Input
Imports System.Data


Public Class myWin_Edit_Gaps_Fill

#Region "Controls"
    ''' <summary>
    ''' Selecting the whole text on focus lets a typed number replace the old one instead of being
    ''' appended to it; each of the four boxes repeats this pattern.
    ''' </summary>
    Private Sub txt_Span_D_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_D.GotFocus
        If txt_Span_D.IsFocused Then txt_Span_D.SelectAll()
    End Sub
    ''' <summary>
    ''' Keyboard focus is handled as well as logical focus, and IsFocused guards both so the text is
    ''' selected only while the box holds focus.
    ''' </summary>
    Private Sub txt_Span_D_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_D.GotKeyboardFocus
        If txt_Span_D.IsFocused Then txt_Span_D.SelectAll()
    End Sub
    Private Sub txt_Span_D_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_D.KeyUp
        ' Recalculating after every key keeps the label in step with all four boxes, not just this
        ' one.
        RecalculateSpan()
    End Sub
    Private Sub txt_Span_D_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_D.MouseWheel
        ' One standard wheel notch reports a Delta of 120, so each notch adds or subtracts one
        ' unit. A result at or below zero is pinned to 0: text 1 scrolled down gives 0, and text 0
        ' scrolled down stays 0. The text must already be numeric for CInt.
        If CInt(txt_Span_D.Text) + e.Delta / 120 > 0 Then
            txt_Span_D.Text = CInt(txt_Span_D.Text) + e.Delta / 120
        Else
            txt_Span_D.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_H_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_H.GotFocus
        If txt_Span_H.IsFocused Then txt_Span_H.SelectAll()
    End Sub
    Private Sub txt_Span_H_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_H.GotKeyboardFocus
        If txt_Span_H.IsFocused Then txt_Span_H.SelectAll()
    End Sub
    Private Sub txt_Span_H_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_H.KeyUp
        RecalculateSpan()
    End Sub
    Private Sub txt_Span_H_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_H.MouseWheel
        ' The hours box follows the same one-unit-per-notch rule as the days box, with a floor of
        ' 0.
        If CInt(txt_Span_H.Text) + e.Delta / 120 > 0 Then
            txt_Span_H.Text = CInt(txt_Span_H.Text) + e.Delta / 120
        Else
            txt_Span_H.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_M_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_M.GotFocus
        If txt_Span_M.IsFocused Then txt_Span_M.SelectAll()
    End Sub
    Private Sub txt_Span_M_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_M.GotKeyboardFocus
        If txt_Span_M.IsFocused Then txt_Span_M.SelectAll()
    End Sub
    Private Sub txt_Span_M_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_M.KeyUp
        RecalculateSpan()
    End Sub
    Private Sub txt_Span_M_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        ' The minutes box follows the same one-unit-per-notch rule, with a floor of 0.
        If CInt(txt_Span_M.Text) + e.Delta / 120 > 0 Then
            txt_Span_M.Text = CInt(txt_Span_M.Text) + e.Delta / 120
        Else
            txt_Span_M.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_S.GotFocus
        If txt_Span_S.IsFocused Then txt_Span_S.SelectAll()
    End Sub
    Private Sub txt_Span_S_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus
        If txt_Span_S.IsFocused Then txt_Span_S.SelectAll()
    End Sub
    Private Sub txt_Span_S_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_S.KeyUp
        RecalculateSpan()
    End Sub
    Private Sub txt_Span_S_PreviewKeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txt_Span_S.PreviewKeyUp
        ' Only the seconds box has this check. Any key other than a digit or an editing or
        ' navigation key undoes the last edit.
        If (e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Back Or e.Key = Key.Delete Or e.Key = Key.Tab Or e.Key = Key.Home Or e.Key = Key.End Or e.Key = Key.Left Or e.Key = Key.Right Or e.Key = Key.Up Or e.Key = Key.Down Then
            RecalculateSpan()
        Else
            ' Undo reverts the text change made by the rejected key, so letters or signs do not
            ' stay in the seconds box.
            txt_Span_S.Undo()
        End If
    End Sub
    Private Sub txt_Span_S_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        ' The seconds box follows the same one-unit-per-notch rule, with a floor of 0.
        If CInt(txt_Span_S.Text) + e.Delta / 120 > 0 Then
            txt_Span_S.Text = CInt(txt_Span_S.Text) + e.Delta / 120
        Else
            txt_Span_S.Text = 0
        End If
        RecalculateSpan()
    End Sub
    ''' <summary>
    ''' Each box whose text is not numeric is reported and reset to 0 before the TimeSpan is built,
    ''' so the constructor only sees convertible text. The TimeSpan constructor normalizes
    ''' overflowing parts: 0 days, 0 hours, 90 minutes and 0 seconds become 01:30:00. Values too
    ''' large for Int32 or for TimeSpan end in the Catch, which shows the message and leaves the
    ''' label at its previous step.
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
        Try
            ' CInt rounds fractional text to the nearest even integer, so "2.5" hours counts as 2.
            Dim time As New TimeSpan(CInt(txt_Span_D.Text), CInt(txt_Span_H.Text), CInt(txt_Span_M.Text), CInt(txt_Span_S.Text))
            ' The label holds the TimeSpan object itself, not its text, and Button1_Click casts it
            ' straight back.
            lbl_ResultTimeSpan.Content = time
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()

    End Sub
    ''' <summary>
    ''' Only indices 0 and 3 need txt_Data, so only they show stck_Data, each with its own prompt;
    ''' indices 1 and 2 hide it. These indices must match the FillMethod branches in Button1_Click.
    ''' </summary>
    Private Sub cb_FillMethod_SelectionChanged(sender As Object, e As Controls.SelectionChangedEventArgs) Handles cb_FillMethod.SelectionChanged
        If cb_FillMethod.SelectedIndex = 0 Then
            stck_Data.Visibility = System.Windows.Visibility.Visible
            lbl_Fill_Data.Content = "Max interpolated range as the count of time steps"
        ElseIf cb_FillMethod.SelectedIndex = 1 Then
            stck_Data.Visibility = System.Windows.Visibility.Collapsed
        ElseIf cb_FillMethod.SelectedIndex = 2 Then
            stck_Data.Visibility = System.Windows.Visibility.Collapsed
        ElseIf cb_FillMethod.SelectedIndex = 3 Then
            stck_Data.Visibility = System.Windows.Visibility.Visible
            lbl_Fill_Data.Content = "Write the user defined value"
        End If
    End Sub
#End Region

#Region "Window"
    Private Sub myWin_Edit_Gaps_Fill_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            ' F5 runs the same fill as Button1, and because the handler ignores its arguments,
            ' Nothing is passed.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Selecting index 0 raises SelectionChanged, which shows the interpolation range box on
        ' first display.
        cb_FillMethod.SelectedIndex = 0
        ' A zero TimeSpan lets the fill cast the label before any box is edited; the fill then
        ' rejects that zero step.
        lbl_ResultTimeSpan.Content = New TimeSpan
    End Sub
#End Region

#Region "Button 1 - Fill selected gaps"
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Dim DocX As MyDataClass.MyDocumentClass

        ' The step comes from the label, not from the boxes, so it is whatever RecalculateSpan
        ' last produced.
        Dim TimeStep As TimeSpan = lbl_ResultTimeSpan.Content
        Dim FillMethod As Integer = cb_FillMethod.SelectedIndex

        Dim count_Int As Integer
        ' An empty or non-integer txt_Data leaves count_Int at 0, which later means no limit on
        ' interpolation. For method 3 the same box holds the user value, and count_Int has no
        ' effect there.
        Integer.TryParse(txt_Data.Text, count_Int)

        ' A zero or negative step must be rejected here. Otherwise actDate never moves forward and
        ' the fill loop below never ends.
        If TimeStep.TotalDays <= 0 Then
            MessageBox.Show("Define the time step for filling the gaps in the time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If FillMethod = 3 AndAlso Not IsNumeric(txt_Data.Text) Then
            MessageBox.Show("Write the user defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        If Not TimeStep = TimeSpan.Zero Then

            '1. Najst dokumenty
            Dim myDocNameID As New List(Of Integer)()
            ' The IDs are gathered before any new document is added during the passes below, so
            ' documents created by this fill are not themselves filled in the same run.
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).IsSelected Then
                    myDocNameID.Add(My.Application.MyDocuments(i).DocumentID)
                End If
            Next

            '2. Spravit tabulku(y) zvlast
            For DocXO = 0 To myDocNameID.Count - 1

                Dim TabX As New System.Data.DataTable
                Dim DocNazov As String = ""
                Dim DocSource As String = ""
                Dim DocumentIndex As Integer = -1

                ' The output table has a DateTime Date column and a Decimal Value column; the
                ' source rows are copied into it with the inserted rows placed between them.
                Dim Tbl0 As New System.Data.DataTable("Series")
                Dim Col_Date1 As New System.Data.DataColumn("Date") : Col_Date1.DataType = Type.GetType("System.DateTime")
                Tbl0.Columns.Add(Col_Date1)
                Dim Col_Val1 As New System.Data.DataColumn("Value") : Col_Val1.DataType = Type.GetType("System.Decimal")
                Tbl0.Columns.Add(Col_Val1)

                ' The document is looked up again by its ID to get both the object and its
                ' position.
                For DocClass = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(DocClass).DocumentID = myDocNameID.Item(DocXO) Then
                        DocX = My.Application.MyDocuments(DocClass)
                        DocumentIndex = DocClass
                        Exit For
                    End If
                Next

                If Not IsNothing(DocX) Then
                    If DocX.IsSeries Then

                        DocNazov = DocX.DocumentName
                        DocSource = DocX.DocumentSource

                        Dim time As TimeSpan = lbl_ResultTimeSpan.Content
                        Dim ts As TimeSpan = time
                        Dim roz As TimeSpan
                        Dim DatumBase As DateTime
                        Dim DatumNext As DateTime
                        ' The loop stops at the second-to-last row because each row is paired with
                        ' the next one to measure the gap; the last row is appended after the
                        ' loop. Rows are taken in stored order, so a next date that is not later
                        ' than the base inserts nothing.
                        For XDate As Integer = 0 To DocX.Document.Rows.Count - 2
                            DatumBase = CDate(DocX.Document.Rows(XDate).Item(0))
                            Dim row0 As DataRow = Tbl0.NewRow
                            row0.Item(0) = DatumBase
                            row0.Item(1) = DocX.Document.Rows(XDate).Item(1)
                            Tbl0.Rows.Add(row0)

                            DatumNext = CDate(DocX.Document.Rows(XDate + 1).Item(0))
                            roz = DatumNext - DatumBase
                            ' Only a gap strictly longer than one step gets new rows. With a 1 h
                            ' step, 00:00 to 03:00 inserts 01:00 and 02:00, and the While loop
                            ' stops before 03:00 so the existing row is not duplicated. A 2.5 h
                            ' gap also inserts 01:00 and 02:00, leaving a shorter final interval.
                            If roz > ts Then
                                Dim actDate As DateTime = DatumBase
                                actDate = actDate.AddSeconds(ts.TotalSeconds)
                                Dim rowsCount As Integer = 0
                                Dim flagFill As Boolean = True
                                ' With no limit every gap is interpolated. Otherwise the gap
                                ' length in steps is compared with the limit: a 3 h gap at a 1 h
                                ' step gives 3, so a limit of 2 turns interpolation off and the
                                ' two rows are added without a value.
                                If count_Int = 0 Or String.IsNullOrEmpty(txt_Data.Text) Then
                                    flagFill = True
                                Else
                                    If (DatumNext - DatumBase).TotalDays / ts.TotalDays > count_Int Then flagFill = False
                                End If
                                While actDate < DatumNext
                                    Dim newRow As DataRow = Tbl0.NewRow
                                    newRow.Item(0) = actDate

                                    ' Method 1 sets no value, so the inserted row keeps a null
                                    ' Value.
                                    If FillMethod = 1 Then
                                    ElseIf FillMethod = 2 Then
                                        newRow.Item(1) = 0
                                    ElseIf FillMethod = 3 Then
                                        ' The user value is converted once per generated row. Its
                                        ' text was checked before the fill started.
                                        newRow.Item(1) = CDec(txt_Data.Text)
                                    ElseIf FillMethod = 0 Then
                                        If flagFill Then
                                            ' rowsCount numbers the inserted rows within the
                                            ' current gap, starting at 1, and sets how far along
                                            ' the gap each row lies.
                                            rowsCount += 1
                                            Dim Val1, Val2 As Decimal
                                            Dim x0 As Decimal = 0
                                            Dim tx1 As TimeSpan = DocX.Document.Rows(XDate + 1).Item(0) - DocX.Document.Rows(XDate).Item(0)
                                            Val1 = 0
                                            Dim x2 As Decimal = CDec(DocX.Document.Rows(XDate).Item(1))
                                            Dim x1 As Decimal = CDec(DocX.Document.Rows(XDate + 1).Item(1))
                                            ' Val1 is the number of days elapsed since the base
                                            ' row. With x0 at 0, the formula reduces to x2 + Val1
                                            ' * (x1 - x2) / gap length in days, a straight line
                                            ' between the two neighbouring values. Example: 10 at
                                            ' 00:00 and 16 at 03:00 with a 1 h step give a gap of
                                            ' 0.125 days. The first row has Val1 = 1/24 and gets
                                            ' 10 + (1/24)*6/0.125 = 12; the second row gets 14.
                                            Val1 = Val1 + TimeSpan.FromDays(TimeStep.TotalDays * rowsCount).TotalDays
                                            Val2 = x2 + ((Val1 - x0) * x1 - (Val1 - x0) * x2) / (tx1.TotalDays - x0)
                                            newRow.Item(1) = Val2
                                        End If
                                    End If

                                    Tbl0.Rows.Add(newRow)
                                    actDate = actDate.AddSeconds(ts.TotalSeconds)
                                End While
                            End If
                        Next
                        ' The final source row is copied here because the loop never reaches it as
                        ' a base row; with a single source row, this is the only row written.
                        If DocX.Document.Rows.Count > 0 Then
                            Dim rowLast As DataRow = Tbl0.NewRow
                            rowLast.Item(0) = CDate(DocX.Document.Rows(DocX.Document.Rows.Count - 1).Item(0))
                            rowLast.Item(1) = DocX.Document.Rows(DocX.Document.Rows.Count - 1).Item(1)
                            Tbl0.Rows.Add(rowLast)
                        End If
                    Else
                        'chyba
                        System.Windows.MessageBox.Show("(Edit.Gaps.Fill) Selected document (" & DocX.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        ' A non-series document leaves Tbl0 empty, so no new document is created
                        ' for it below.
                        CType(System.Windows.Application.Current.MainWindow, MainWindow).Log_Reload("Error", "(Edit.Gaps.Fill) Selected document (" & DocX.DocumentName & ") is not time series.")
                    End If
                End If

                '3. pridanie do My.project.Documents()
                If Tbl0.Rows.Count > 0 Then
                    ' A document is created only when Tbl0 has rows, which skips empty sources and
                    ' non-series documents. The counter is raised first, and its new value becomes
                    ' the ID of the new document.
                    Dim DocCount As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim ChildNameProces As String = ""
                    Dim dNames() As String = DocNazov.Split("."c)
                    ' The new name keeps the source name up to its first dot and appends the new
                    ' ID: Flow.3 with ID 7 becomes Flow.7. A name without a dot is used whole.
                    ChildNameProces = dNames(0) + "." + CStr(DocCount)

                    ' The new document is built around Tbl0 and receives the source name, the
                    ' source, and the operation name Edit.Gaps.Fill.
                    Dim DocXXX As New MyDataClass.MyDocumentClass(DocCount, False, "Created", True, Nothing, ChildNameProces, DocSource, "Edit.Gaps.Fill", "", DateTime.Now, "", DocNazov, Tbl0)
                    My.Application.MyDocuments.Add(DocXXX)
                    ' The history entry links the source name to the new document under the same
                    ' ID.
                    Dim ObjProc As New MyDataClass.MyProcessingClass(DocCount, DocNazov, "Edit.Gaps.Fill", DocXXX.DocumentName)
                    My.Application.ProcessingHistory.Add(ObjProc)

                    CType(System.Windows.Application.Current.MainWindow, MainWindow).Log_Reload("OK", "Edit.Gaps.Fill")

                    Dim TabData As New WindowContent
                    ' The new ID is stored in both the content's Tag and the tab's Tag, which ties
                    ' the tab to its document.
                    TabData.Tag = DocXXX.DocumentID
                    Dim myDoc As New AvalonDock.DocumentContent
                    myDoc.Title = DocXXX.DocumentName
                    myDoc.Tag = DocXXX.DocumentID
                    If DocXXX.DocumentType = "Opened" Then
                        myDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        myDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If
                    myDoc.Content = TabData
                    ' The tab is shown in the main window's dock panel before its content is
                    ' loaded with the document's data and focused.
                    myDoc.Show(CType(System.Windows.Application.Current.MainWindow, MainWindow).myDockPanel)
                    TabData.ZobrazData(DocXXX.DocumentID)
                    myDoc.Focus()

                    ' All three tab events are routed to the same main-window handler.
                    AddHandler myDoc.Closing, AddressOf CType(System.Windows.Application.Current.MainWindow, MainWindow).RibbonCommand_Window_CloseContextual
                    AddHandler myDoc.IsActiveDocumentChanged, AddressOf CType(System.Windows.Application.Current.MainWindow, MainWindow).RibbonCommand_Window_CloseContextual
                    AddHandler myDoc.Initialized, AddressOf CType(System.Windows.Application.Current.MainWindow, MainWindow).RibbonCommand_Window_CloseContextual
                    'Aktualizacia
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).DocumentList.Reload()
                    ' Together with the document list reload above, this refreshes the panes so
                    ' the new document and its history entry appear.
                    CType(System.Windows.Application.Current.MainWindow, MainWindow).ProcessesHistory.Reload()
                End If
            Next
            Me.Cursor = Cursors.Arrow
            ' With FormAutoClose set, the window closes once every selected document has been
            ' processed; otherwise it stays open for another fill.
            If My.Application.FormAutoClose Then
                Me.Close()
            End If

        Else
            MessageBox.Show("Define the time step for filling the gaps in the time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region

End Class

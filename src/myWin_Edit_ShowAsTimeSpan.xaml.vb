' Edits a time span in four boxes for days, hours, minutes and seconds, then uses it to turn each
' selected time-series document into a new document whose first column is elapsed time. Every edit
' of a box, by key or by mouse wheel, calls RecalculateSpan, which stores the resulting TimeSpan
' in lbl_ResultTimeSpan. Button1_Click later reads that label back, so the label is the state
' shared between editing and running. Running builds one table for each selected series, registers
' it as a new document with a processing-history entry, and opens it in a docked window of the
' main window.
Imports System.Data
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class myWin_Edit_ShowAsTimeSpan

    ''' <summary>
    ''' Selecting the whole value on focus lets the next keystroke replace it instead of adding to
    ''' it. The hour, minute and second boxes repeat this same pattern.
    ''' </summary>
    Private Sub txt_Span_D_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txt_Span_D.GotFocus
        If txt_Span_D.IsFocused Then
            txt_Span_D.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_D_GotKeyboardFocus(ByVal sender As Object, ByVal e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_D.GotKeyboardFocus
        If txt_Span_D.IsFocused Then
            txt_Span_D.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Each key release rebuilds the span, so the result label follows the typing as it happens.
    ''' </summary>
    Private Sub txt_Span_D_KeyUp(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles txt_Span_D.KeyUp
        RecalculateSpan()
    End Sub
    ''' <summary>
    ''' One wheel notch reports a Delta of 120, so each notch moves the value by one. For example, 5
    ''' turned two notches down (Delta -240) becomes 3. Any result of 0 or below is stored as 0, so
    ''' the box never goes negative.
    ''' </summary>
    Private Sub txt_Span_D_MouseWheel(ByVal sender As Object, ByVal e As Input.MouseWheelEventArgs) Handles txt_Span_D.MouseWheel
        If CInt(txt_Span_D.Text) + e.Delta / 120 > 0 Then
            txt_Span_D.Text = CInt(txt_Span_D.Text) + e.Delta / 120
        Else
            txt_Span_D.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_H_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txt_Span_H.GotFocus
        If txt_Span_H.IsFocused Then
            txt_Span_H.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_H_GotKeyboardFocus(ByVal sender As Object, ByVal e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_H.GotKeyboardFocus
        If txt_Span_H.IsFocused Then
            txt_Span_H.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_H_KeyUp(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles txt_Span_H.KeyUp
        RecalculateSpan()
    End Sub
    ''' <summary>
    ''' Uses the same one-per-notch stepping and the same lower bound of 0 as the days box.
    ''' </summary>
    Private Sub txt_Span_H_MouseWheel(ByVal sender As Object, ByVal e As Input.MouseWheelEventArgs) Handles txt_Span_H.MouseWheel
        If CInt(txt_Span_H.Text) + e.Delta / 120 > 0 Then
            txt_Span_H.Text = CInt(txt_Span_H.Text) + e.Delta / 120
        Else
            txt_Span_H.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_M_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txt_Span_M.GotFocus
        If txt_Span_M.IsFocused Then
            txt_Span_M.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_M_GotKeyboardFocus(ByVal sender As Object, ByVal e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_M.GotKeyboardFocus
        If txt_Span_M.IsFocused Then
            txt_Span_M.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_M_KeyUp(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles txt_Span_M.KeyUp
        RecalculateSpan()
    End Sub
    Private Sub txt_Span_M_MouseWheel(ByVal sender As Object, ByVal e As Input.MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        If CInt(txt_Span_M.Text) + e.Delta / 120 > 0 Then
            txt_Span_M.Text = CInt(txt_Span_M.Text) + e.Delta / 120
        Else
            txt_Span_M.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_GotFocus(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles txt_Span_S.GotFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_S_GotKeyboardFocus(ByVal sender As Object, ByVal e As Input.KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_S_KeyUp(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles txt_Span_S.KeyUp
        RecalculateSpan()
    End Sub
    Private Sub txt_Span_S_PreviewKeyUp(ByVal sender As Object, ByVal e As Input.KeyEventArgs) Handles txt_Span_S.PreviewKeyUp
        ' PreviewKeyUp runs before KeyUp; any key other than a digit or an editing or navigation
        ' key undoes the last edit of the Seconds box.
        If (e.Key >= Input.Key.D0 And e.Key <= Input.Key.D9) Or (e.Key >= Input.Key.NumPad0 And e.Key <= Input.Key.NumPad9) _
            Or e.Key = Input.Key.Back Or e.Key = Input.Key.Delete Or e.Key = Input.Key.Tab Or e.Key = Input.Key.Home Or e.Key = Input.Key.End Or (e.Key >= Input.Key.Left And e.Key <= Input.Key.Down) Then     'Vstup je v poriadku
            ' For accepted keys the span is rebuilt here, and the KeyUp handler that follows
            ' rebuilds it again with the same result.
            RecalculateSpan()
        Else                                                                'Je znak, TextBox 'Prazdny, pribudla medzera, zadal sa novy riadok atd...
            ' Undo returns the text to its value before the rejected key, so letters, spaces and
            ' new lines do not stay in the seconds box.
            txt_Span_S.Undo()
        End If
    End Sub
    Private Sub txt_Span_S_MouseWheel(ByVal sender As Object, ByVal e As Input.MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        If CInt(txt_Span_S.Text) + e.Delta / 120 > 0 Then
            txt_Span_S.Text = CInt(txt_Span_S.Text) + e.Delta / 120
        Else
            txt_Span_S.Text = 0
        End If
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Public, and the only writer of lbl_ResultTimeSpan in this window. The four checks run before
    ''' any CInt conversion, so the TimeSpan below is built only from numeric text.
    ''' </summary>
    Public Sub RecalculateSpan()
        ' A non-numeric field is reported and reset to 0 before the TimeSpan below is built.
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
            ' Hours, minutes and seconds need not stay within clock ranges, because TimeSpan
            ' carries the excess upward. For example, 0 days, 25 hours, 0 minutes and 90 seconds
            ' gives 1.01:01:30.
            Dim span As New TimeSpan(CInt(txt_Span_D.Text), CInt(txt_Span_H.Text), CInt(txt_Span_M.Text), CInt(txt_Span_S.Text))
            lbl_ResultTimeSpan.Content = span
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' The span comes from the label, not from the boxes, so it is the one from the last
        ' successful RecalculateSpan.
        Dim shiftTime As TimeSpan = CType(lbl_ResultTimeSpan.Content, TimeSpan)
        ' The combo index picks the unit of the output time column: 0 for days, 1 for hours, 2 for
        ' minutes, 3 for seconds.
        Dim direction As Integer = cmb_ShiftDirection.SelectedIndex
        Me.Cursor = Cursors.Wait
        Dim doc_IDLst As New List(Of Integer)
        Dim doc_SelectedList As New List(Of Integer)
        Dim myWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        ' IDs of the selected documents are gathered first because the loop below appends new
        ' documents to MyDocuments, and those new documents must not be processed.
        For I = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(I).IsSelected Then doc_SelectedList.Add(My.Application.MyDocuments(I).DocumentID)
        Next

        For i = 0 To doc_SelectedList.Count - 1
            'Pre kazdy selected dokument
            Dim oTbl As New DataTable
            Dim oTbl_Name As String = ""
            Dim oTbl_Source As String = ""
            Dim oDoc_Index As Integer = -1

            Dim originalDoc As MyDataClass.MyDocumentClass
            oTbl = New DataTable("Series")
            Dim column1 = New DataColumn("TimeSpan")
            column1.DataType = Type.GetType("System.Decimal")

            oTbl.Columns.Add(column1)
            Dim column2 = New DataColumn("Value")
            column2.DataType = Type.GetType("System.Decimal")

            oTbl.Columns.Add(column2)
            Dim lastDate As Date
            Dim lastTimeSpan As TimeSpan
            For D = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(D).DocumentID = doc_SelectedList(i) Then
                    originalDoc = My.Application.MyDocuments(D)
                    oDoc_Index = D
                    Exit For
                End If
            Next
            If Not IsNothing(originalDoc) Then
                If originalDoc.IsSeries Then             'Ak je vybrany dokument aj Series,...
                    oTbl_Name = originalDoc.DocumentName
                    oTbl_Source = originalDoc.DocumentSource
                    ' The first row's date is the zero point, so each row's offset is measured
                    ' from the start of the series.
                    lastDate = CDate(originalDoc.Document.Rows(0)(0))
                    lastTimeSpan = CType(lbl_ResultTimeSpan.Content, TimeSpan)
                    For R = 0 To originalDoc.Document.Rows.Count - 1
                        Dim r_sum As DataRow = oTbl.NewRow
                        Dim currentDate As Date = CDate(originalDoc.Document.Rows(R)(0))
                        Dim ts As New TimeSpan
                        ' The offset is the elapsed time plus the chosen shift. With a 1-day shift
                        ' and rows at 10:00 and 16:00 on the same date, the hours unit gives 24
                        ' and 30.
                        ts = shiftTime + (currentDate - lastDate)
                        ' Any other index leaves the time cell unset, so that row holds a null in
                        ' its first column.
                        If direction = 0 Then
                            r_sum(0) = ts.TotalDays
                        ElseIf direction = 1 Then
                            r_sum(0) = ts.TotalHours
                        ElseIf direction = 2 Then
                            r_sum(0) = ts.TotalMinutes
                        ElseIf direction = 3 Then
                            r_sum(0) = ts.TotalSeconds
                        End If
                        ' The value column is copied unchanged; only the time column is converted.
                        r_sum(1) = originalDoc.Document.Rows(R)(1)
                        oTbl.Rows.Add(r_sum)
                    Next
                Else
                    ' A document that is not a series is reported both in a dialog and in the main
                    ' window's log, and its table stays empty.
                    MessageBox.Show("(Edit.ShowAsTimeSpan) Selected document (" & originalDoc.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWindow.Log_Reload("Error", "(Edit.ShowAsTimeSpan) Selected document (" & originalDoc.DocumentName & ") is not time series.")
                End If
            End If

            ' Only a table that received rows becomes a new document, so skipped selections create
            ' nothing.
            If oTbl.Rows.Count > 0 Then
                ' The global document counter is advanced here, and its new value becomes the ID
                ' of the created document.
                Dim nextID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1

                Dim docName As String = ""
                ' Keeps only the text before the first dot of the source name and appends the new
                ' ID. For example, Temp.3 with ID 7 becomes Temp.7.
                Dim tmpArr() As String = oTbl_Name.Split("."c)
                docName = tmpArr(0) & "." & nextID
                Dim myDoc As New MyDataClass.MyDocumentClass(nextID, False, "Created", False, Nothing, docName, oTbl_Source, "Edit.ShowAsTimeSpan", "", Now, "", oTbl_Name, oTbl)
                My.Application.MyDocuments.Add(myDoc)

                ' The history entry links the new ID and name to the source document's name under
                ' this operation's label.
                Dim myProc As New MyDataClass.MyProcessingClass(nextID, oTbl_Name, "Edit.ShowAsTimeSpan", myDoc.DocumentName)
                My.Application.ProcessingHistory.Add(myProc)
                myWindow.Log_Reload("OK", "Edit.ShowAsTimeSpan")


                'Open new window with data,...
                Dim contentWin2 As New WindowContent
                ' The same document ID is stored in both Tags and passed to ZobrazData, which ties
                ' the view to the new document.
                contentWin2.Tag = myDoc.DocumentID
                Dim contentDoc2 As New AvalonDock.DocumentContent
                contentDoc2.Title = myDoc.DocumentName
                contentDoc2.Tag = myDoc.DocumentID
                ' The icon is chosen by the document's type; any type other than Opened gets the
                ' created-document icon.
                If myDoc.DocumentType = "Opened" Then
                    contentDoc2.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else                                          'Created
                    contentDoc2.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If
                contentDoc2.Content = contentWin2
                contentDoc2.Show(myWindow.myDockPanel)
                contentWin2.ZobrazData(myDoc.DocumentID)
                contentDoc2.Focus()

                ' All three events call the main window's RibbonCommand_Window_CloseContextual.
                AddHandler contentDoc2.Closing, Sub(sendere, ee) myWindow.RibbonCommand_Window_CloseContextual()
                AddHandler contentDoc2.IsActiveDocumentChanged, Sub(sendere, ee) myWindow.RibbonCommand_Window_CloseContextual()
                AddHandler contentDoc2.Initialized, Sub(sendere, ee) myWindow.RibbonCommand_Window_CloseContextual()
                ' Refreshes the main window's document list and history list so the new entries
                ' appear there.
                myWindow.DocumentList.Reload()
                myWindow.ProcessesHistory.Reload()
            End If
        Next
        Me.Cursor = Cursors.Arrow

        ' With FormAutoClose set, the window closes after a run; otherwise it stays open for
        ' another shift.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' F5 runs the conversion directly. Button1_Click reads neither of its arguments, so passing
    ''' Nothing works.
    ''' </summary>
    Private Sub myWin_Edit_ShowAsTimeSpan_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()                          'Escape close form
        ElseIf e.Key = Input.Key.F5 Then
            Button1_Click(Nothing, Nothing)     'F5 run
        End If
    End Sub
End Class

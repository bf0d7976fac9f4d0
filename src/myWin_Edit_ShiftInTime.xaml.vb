' Lets the user build a time span from day, hour, minute and second text boxes, then copies each
' selected time-series document into a new document whose dates are moved by that span. Each box
' selects its text on focus and recalculates on key release or mouse wheel. RecalculateSpan stores
' the resulting TimeSpan in lbl_ResultTimeSpan, which is where Button1_Click reads the span from.
' Button1_Click walks the application's document list and builds a Date/Value table for each
' selected series. It registers each shifted copy as a new document with a processing-history
' entry and opens it in the main window's dock panel.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AvalonDock
Public Class myWin_Edit_ShiftInTime


    ''' <summary>
    ''' Selecting all on focus lets a typed value replace the old one instead of being added to it.
    ''' The IsFocused test limits this to when the box itself holds logical focus.
    ''' </summary>
    Private Sub txt_Span_D_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_D.GotFocus

        If txt_Span_D.IsFocused = True Then
            txt_Span_D.SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' Repeats the select-all for keyboard focus, so tabbing into the box behaves like clicking it.
    ''' </summary>
    Private Sub txt_Span_D_GotKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs) Handles txt_Span_D.GotKeyboardFocus

        If txt_Span_D.IsFocused = True Then
            txt_Span_D.SelectAll()
        End If

    End Sub

    ''' <summary>
    ''' Every key release recomputes the span, so lbl_ResultTimeSpan follows typing without a
    ''' separate confirm step.
    ''' </summary>
    Private Sub txt_Span_D_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_D.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' One wheel notch reports a Delta of 120, so each notch moves the value by one. With "3" and a
    ''' Delta of -120 the sum is 2 and the box shows 2. With "1" the sum is 0, which is not above
    ''' zero, so the else branch writes 0. Turning the wheel therefore never takes a value below
    ''' zero.
    ''' </summary>
    Private Sub txt_Span_D_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles txt_Span_D.MouseWheel
        If CInt(txt_Span_D.Text) + (e.Delta / 120) > 0 Then
            txt_Span_D.Text = CInt(txt_Span_D.Text) + (e.Delta / 120)
        Else
            txt_Span_D.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_H_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_H.GotFocus

        If txt_Span_H.IsFocused = True Then
            txt_Span_H.SelectAll()
        End If

    End Sub

    Private Sub txt_Span_H_GotKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs) Handles txt_Span_H.GotKeyboardFocus

        If txt_Span_H.IsFocused = True Then
            txt_Span_H.SelectAll()
        End If

    End Sub

    Private Sub txt_Span_H_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_H.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Same wheel rule as the days box: "5" with a Delta of 240 becomes 7.
    ''' </summary>
    Private Sub txt_Span_H_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles txt_Span_H.MouseWheel
        If CInt(txt_Span_H.Text) + (e.Delta / 120) > 0 Then
            txt_Span_H.Text = CInt(txt_Span_H.Text) + (e.Delta / 120)
        Else
            txt_Span_H.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_M_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_M.GotFocus

        If txt_Span_M.IsFocused = True Then
            txt_Span_M.SelectAll()
        End If

    End Sub

    Private Sub txt_Span_M_GotKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs) Handles txt_Span_M.GotKeyboardFocus

        If txt_Span_M.IsFocused = True Then
            txt_Span_M.SelectAll()
        End If

    End Sub

    Private Sub txt_Span_M_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_M.KeyUp
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Minutes are not capped at 59 here; RecalculateSpan lets TimeSpan carry any excess into
    ''' hours.
    ''' </summary>
    Private Sub txt_Span_M_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        If CInt(txt_Span_M.Text) + (e.Delta / 120) > 0 Then
            txt_Span_M.Text = CInt(txt_Span_M.Text) + (e.Delta / 120)
        Else
            txt_Span_M.Text = 0
        End If
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_S.GotFocus

        If txt_Span_S.IsFocused = True Then
            txt_Span_S.SelectAll()
        End If

    End Sub

    Private Sub txt_Span_S_GotKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus

        If txt_Span_S.IsFocused = True Then
            txt_Span_S.SelectAll()
        End If

    End Sub

    Private Sub txt_Span_S_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_S.KeyUp
        RecalculateSpan()
    End Sub

    Private Sub txt_Span_S_PreviewKeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_S.PreviewKeyUp
        ' Digit keys on the main row or the keypad, Backspace, Delete, Tab and the navigation keys
        ' keep an edit in the seconds box. Releasing any other key calls Undo on that box.
        If (e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Back Or e.Key = Key.Delete Or e.Key = Key.Tab Or e.Key = Key.Home Or e.Key = Key.End Or e.Key = Key.Left Or e.Key = Key.Right Or e.Key = Key.Up Or e.Key = Key.Down Then
            RecalculateSpan()
        Else
            ' Undo reverts the box's last text change, so a letter typed into the seconds box is
            ' removed before the KeyUp handler recomputes the span.
            txt_Span_S.Undo()
        End If

    End Sub

    Private Sub txt_Span_S_MouseWheel(sender As Object, e As MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        If CInt(txt_Span_S.Text) + (e.Delta / 120) > 0 Then
            txt_Span_S.Text = CInt(txt_Span_S.Text) + (e.Delta / 120)
        Else
            txt_Span_S.Text = 0
        End If
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' Checks hours, seconds, minutes and days in that order. Any box whose text IsNumeric rejects
    ''' gets a message and is reset to 0 before the span is built, so the CInt calls below receive
    ''' numbers.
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

        ' The TimeSpan constructor normalises fields beyond their usual range: 0 days, 25 hours, 0
        ' minutes and 90 seconds give 1.01:01:30. A total too large for TimeSpan, or a number too
        ' large for Integer, raises an exception. The exception is shown in a message box and the
        ' label keeps its previous content.
        Try
            Dim tSpan As New TimeSpan(CInt(txt_Span_D.Text), CInt(txt_Span_H.Text), CInt(txt_Span_M.Text), CInt(txt_Span_S.Text))
            ' The label holds the TimeSpan object itself, not just its text; Button1_Click casts
            ' Content back to TimeSpan.
            lbl_ResultTimeSpan.Content = tSpan
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the window without shifting anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shifts every selected series by the span in lbl_ResultTimeSpan and opens each shifted copy
    ''' as a new document. The source documents' rows are only read.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click


        'change time
        Dim TimeSpan As TimeSpan = lbl_ResultTimeSpan.Content
        ' Index 0 of the direction combo subtracts the span from each date; any other index adds
        ' it.
        Dim myDirection As Integer = cmb_ShiftDirection.SelectedIndex

        'check if any time difference has been set
        If TimeSpan.TotalDays = 0 Then
            MessageBox.Show("Define the time span for shifting the values.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        If TimeSpan <> New TimeSpan(0) Then

            Dim SeriesNumber, DocumentNumber As New List(Of Integer)


            Dim myMainWindow As MainWindow = Application.Current.MainWindow
            'find selected series
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).IsSelected Then DocumentNumber.Add(My.Application.MyDocuments(i).DocumentID)
            Next


            For i As Integer = 0 To DocumentNumber.Count - 1
                ' Each document gets a fresh two-column table, Date then Value, which becomes the
                ' data of the new document.
                Dim Table As New System.Data.DataTable
                Dim SeriesName As String = ""
                Dim SeriesSource As String = ""
                Dim SeriesLocationIndex As Integer = -1

                'create new table
                Table = New DataTable("Series")

                Dim col As DataColumn
                col = New DataColumn("Date")
                col.DataType = Type.GetType("System.DateTime")
                Table.Columns.Add(col)

                col = New DataColumn("Value")
                col.DataType = Type.GetType("System.Decimal")
                Table.Columns.Add(col)

                Dim mySeries As MyDataClass.MyDocumentClass

                'get the index of document/series
                For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(j).DocumentID = DocumentNumber(i) Then
                        'find series
                        mySeries = My.Application.MyDocuments(j)
                        'find xyz position
                        SeriesLocationIndex = j
                        Exit For
                    End If
                Next

                If Not IsNothing(mySeries) Then
                    If mySeries.IsSeries Then
                        SeriesName = mySeries.DocumentName
                        SeriesSource = mySeries.DocumentSource

                        'process at series
                        Dim StartTimeSpan As New TimeSpan
                        ' Reads the span from the label again for each document; it is the same
                        ' value checked above.
                        StartTimeSpan = CType(lbl_ResultTimeSpan.Content, TimeSpan)

                        'get data from selected rows - in two loops
                        For k As Integer = 0 To mySeries.Document.Rows.Count - 1
                            Dim r As DataRow = Table.NewRow
                            ' Column 0 of each source row must convert to a date, and column 1 is
                            ' copied unchanged as the value. With index 0 and a span of
                            ' 0.01:30:00, a row at 12:00 becomes 10:30 the same day.
                            Dim dateValue As Date = mySeries.Document.Rows(k).Item(0)
                            'add time span
                            'up
                            If myDirection = 0 Then
                                r(0) = dateValue - StartTimeSpan
                            Else
                                'down
                                r(0) = dateValue + StartTimeSpan
                            End If
                            r(1) = mySeries.Document.Rows(k).Item(1)
                            Table.Rows.Add(r)
                        Next


                    Else
                        ' A non-series document is reported in a message box and in the main
                        ' window log. It is then skipped because its table stays empty.
                        MessageBox.Show("(Edit.ShiftInTime) Selected document (" & mySeries.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        myMainWindow.Log_Reload("Error", "(Edit.ShiftInTime) Selected document (" & mySeries.DocumentName & ") is not time series.")
                    End If
                End If


                ' Only a document that produced rows gets a new entry, so an empty series or a
                ' non-series document creates nothing.
                If Table.Rows.Count > 0 Then
                    'create temp series
                    Dim Counter As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim TempSname As String = ""
                    ' The new name keeps the source name up to its first dot and appends the
                    ' counter. With counter 7, both "Rain.3" and "Rain" give "Rain.7".
                    TempSname = SeriesName.Split(".")(0) & "." & CInt(Counter)
                    ' The new document records the source name and "Edit.ShiftInTime" as the
                    ' operation, alongside the shifted table.
                    Dim TempSeries As New MyDataClass.MyDocumentClass(Counter, False, "Created", True, Nothing, TempSname, SeriesSource, "Edit.ShiftInTime", "", DateTime.Now, "", SeriesName, Table)
                    My.Application.MyDocuments.Add(TempSeries)

                    ' Links the new document to its source in the processing history that
                    ' ProcessesHistory displays.
                    Dim myProcess As New MyDataClass.MyProcessingClass(Counter, SeriesName, "Edit.ShiftInTime", TempSeries.DocumentName)
                    My.Application.ProcessingHistory.Add(myProcess)

                    myMainWindow.Log_Reload("OK", "Edit.ShiftInTime")

                    ' Both the inner content and the dock tab carry the DocumentID in Tag, tying
                    ' the view back to its document.
                    Dim myWinContent As New WindowContent
                    myWinContent.Tag = TempSeries.DocumentID

                    Dim myWinDocContent As New DocumentContent

                    myWinDocContent.Title = TempSeries.DocumentName
                    myWinDocContent.Tag = TempSeries.DocumentID

                    ' The tab icon follows DocumentType, so opened and created documents look
                    ' different in the dock.
                    If TempSeries.DocumentType = "Opened" Then
                        myWinDocContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        myWinDocContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If

                    myWinDocContent.Content = myWinContent

                    ' Show docks the tab into myDockPanel before ZobrazData is called with the new
                    ' document's ID.
                    myWinDocContent.Show(myMainWindow.myDockPanel)

                    myWinContent.ZobrazData(TempSeries.DocumentID)
                    myWinDocContent.Focus()

                    ' Each of these three events calls RibbonCommand_Window_CloseContextual on the
                    ' main window.
                    AddHandler myWinDocContent.Closing, Sub() myMainWindow.RibbonCommand_Window_CloseContextual()

                    AddHandler myWinDocContent.IsActiveDocumentChanged, Sub() myMainWindow.RibbonCommand_Window_CloseContextual()

                    AddHandler myWinDocContent.Initialized, Sub() myMainWindow.RibbonCommand_Window_CloseContextual()

                    ' Refreshes the document list and process history once per created document,
                    ' so both show the new entries.
                    myMainWindow.DocumentList.Reload()
                    myMainWindow.ProcessesHistory.Reload()
                End If
            Next


            ' Restores the cursor; FormAutoClose then decides whether the window closes after a
            ' run.
            Me.Cursor = Cursors.Arrow

            If My.Application.FormAutoClose = True Then
                Me.Close()
            End If
        Else
            MessageBox.Show("Define the time span for shifting the series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts for the whole window: Escape closes it and F5 runs the shift.
    ''' </summary>
    Private Sub myWin_Edit_ShiftInTime_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Button1_Click ignores its sender and event arguments, so Nothing is passed for both.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
End Class

' Turns each selected daily time series into a new hourly series and opens it in a docked window.
' The user picks a fill method in cmb_ResultType, where index 3 needs a numeric value in
' txt_UserDefined, and a time-of-day offset from the hour, minute and second combos. Button1 or F5
' runs the conversion. For each selected document the click handler builds a Date/Value table,
' registers it as a new document with a processing-history entry, shows it, and refreshes the main
' window's lists.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class myWin_Edit_Transform_Daily_ToHourly

    Private Sub cmb_ResultType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_ResultType.SelectionChanged
        ' The text box is hidden first so that it is visible only while the user-defined method
        ' (index 3) is selected.
        txt_UserDefined.Visibility = Windows.Visibility.Hidden
        If cmb_ResultType.SelectedIndex = 3 Then
            txt_UserDefined.Visibility = Windows.Visibility.Visible
        End If
    End Sub
    Private Sub txt_UserDefined_LostFocus(sender As Object, e As RoutedEventArgs) Handles txt_UserDefined.LostFocus
        ' The check runs only for the user-defined method, so non-numeric text left in the hidden
        ' box is ignored for other methods.
        If (cmb_ResultType.SelectedIndex = 3) And Not IsNumeric(txt_UserDefined.Text) Then
            MessageBox.Show("Type the number as a user-defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            ' The integer 0 is converted to the text "0", so the field holds a numeric value that
            ' the later checks accept.
            txt_UserDefined.Text = 0
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Takes no values from sender or e, which is why the F5 handler can call it with Nothing for
    ''' both.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click

        'Select transformation type
        If (cmb_ResultType.SelectedIndex < 0) Then
            MessageBox.Show("Select the transformation type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' The empty check comes before the numeric check so the user gets the more specific
        ' message.
        If (cmb_ResultType.SelectedIndex = 3) And (txt_UserDefined.Text = "") Then
            MessageBox.Show("Write the user defined value..", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If (cmb_ResultType.SelectedIndex = 3) And Not IsNumeric(txt_UserDefined.Text) Then
            MessageBox.Show("Type the number as user defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        Dim selectDocumentList As New List(Of Integer)

        Dim myMain As MainWindow = Application.Current.MainWindow

        ' Indices are gathered before any work starts, because the loop below appends new
        ' documents to MyDocuments and those must not be treated as input.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected = True Then
                selectDocumentList.Add(i)
            End If
        Next

        For i = 0 To selectDocumentList.Count - 1
            Dim transformData As New DataTable
            Dim MyDocumentItem As MyDataClass.MyDocumentClass
            Dim myDatetime As DateTime
            Dim dsColumn As DataColumn
            Dim dsRow As DataRow
            Dim myTimeSpan As TimeSpan

            MyDocumentItem = My.Application.MyDocuments.Item(selectDocumentList(i))

            Dim sourceDocName As String = ""
            Dim sourceDocSource As String = ""
            Dim sourceDocPeriod As Integer = -1

            ' Each selected document gets its own fresh table with a DateTime "Date" column and a
            ' Decimal "Value" column.
            transformData = New DataTable("Series")
            dsColumn = New DataColumn("Date")
            dsColumn.DataType = Type.GetType("System.DateTime")
            transformData.Columns.Add(dsColumn)
            dsColumn = New DataColumn("Value")
            dsColumn.DataType = Type.GetType("System.Decimal")
            transformData.Columns.Add(dsColumn)

            ' A missing document is skipped with no message; a non-series or non-daily one gets an
            ' error and leaves the table empty, so no result is created for it.
            If Not IsNothing(MyDocumentItem) Then
                If MyDocumentItem.IsSeries = True Then
                    If MyDocumentItem.SeriesType = "Pictures/MyData/Daily.png" Then
                        sourceDocName = MyDocumentItem.DocumentName
                        sourceDocSource = MyDocumentItem.DocumentSource
                        For j = 0 To MyDocumentItem.Document.Rows.Count - 1

                            dsRow = transformData.NewRow
                            myDatetime = MyDocumentItem.Document.Rows(j).Item(0)
                            ' The offset equals the combo indexes, e.g. hour index 6 and minute
                            ' index 30 turn midnight into 06:30 for this day and for all 23 rows
                            ' filled after it.
                            myDatetime = myDatetime.AddHours(cmb_Hour.SelectedIndex)
                            myDatetime = myDatetime.AddMinutes(cmb_Minute.SelectedIndex)
                            myDatetime = myDatetime.AddSeconds(cmb_Second.SelectedIndex)
                            dsRow(0) = myDatetime
                            dsRow(1) = MyDocumentItem.Document.Rows(j).Item(1)
                            transformData.Rows.Add(dsRow)

                            ' The last daily row has no next row, so it produces a single hourly
                            ' value with no fill after it.
                            If j < MyDocumentItem.Document.Rows.Count - 1 Then
                                myTimeSpan = MyDocumentItem.Document.Rows(j + 1).Item(0) - MyDocumentItem.Document.Rows(j).Item(0)
                                ' Filling happens only when the next row is exactly one day later;
                                ' after a gap of two or more days the series keeps just the daily
                                ' row, with no hours in between.
                                If myTimeSpan.TotalDays = 1 Then

                                    ' Hours 1 to 23 follow the day's own row, giving 24 hourly
                                    ' rows per day.
                                    For zz = 1 To 23
                                        dsRow = transformData.NewRow
                                        dsRow(0) = myDatetime.AddHours(zz)
                                        Dim ll As Decimal
                                        Select Case cmb_ResultType.SelectedIndex
                                            Case 0 'Linear Interpolation
                                                Dim zac As Decimal = 0
                                                Dim kon As Decimal = 24
                                                ll = zz
                                                Dim v1 As Decimal
                                                Dim v2 As Decimal
                                                v1 = MyDocumentItem.Document.Rows(j).Item(1)
                                                v2 = MyDocumentItem.Document.Rows(j + 1).Item(1)
                                                Dim v3 As Decimal
                                                ' This reduces to v1 + zz*(v2 - v1)/24; for v1 = 10,
                                                ' v2 = 34 and zz = 6 the value is 10 + 144/24 = 16.
                                                v3 = v1 + (((ll - zac) * v2) - ((ll - zac) * v1)) / (kon - zac)
                                                dsRow(1) = v3
                                            Case 1 'Cubic Spnes


                                            Case 2 'Zero Hold
                                                dsRow(1) = 0
                                            Case 3 'User
                                                ' The text was checked as numeric before the loop,
                                                ' and the DataRow converts it into the Decimal
                                                ' column.
                                                dsRow(1) = txt_UserDefined.Text
                                            Case 4 'Constant
                                                ' Each filled hour repeats the day's value, a step
                                                ' function until the next day.
                                                dsRow(1) = MyDocumentItem.Document.Rows(j).Item(1)
                                        End Select
                                        transformData.Rows.Add(dsRow)
                                    Next

                                End If
                            End If

                        Next

                    Else
                        MessageBox.Show("(Edit.Transform.Daily.ToHourly) Selected document (" & MyDocumentItem.DocumentName & ") is not a daily type of time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        myMain.Log_Reload("Error", "(Edit.Transform.Daily.ToHourly) Selected document (" & MyDocumentItem.DocumentName & ") is a not daily type of time series.")
                    End If
                Else
                    MessageBox.Show("(Edit.Transform.Daily.ToHourly) Selected document (" & MyDocumentItem.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myMain.Log_Reload("Error", "(Edit.Transform.Daily.ToHourly) Selected document (" & MyDocumentItem.DocumentName & ") is not time series.")
                End If
            End If

            ' An empty table means nothing was converted for this document, so no result document,
            ' history entry or window is made.
            If transformData.Rows.Count > 0 Then
                'Target document
                Dim resultDocID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim resultDocName As String = ""
                ' The name is the source name up to its first dot plus the new ID, e.g. "Rain.3"
                ' with ID 7 gives "Rain.7".
                resultDocName = sourceDocName.Split(".")(0) & "." & resultDocID
                Dim resultDoc As New MyDataClass.MyDocumentClass(resultDocID, False, "Created", True, "Hourly", resultDocName, sourceDocSource, "Edit.Transform.Daily.ToHourly", "", DateTime.Now, "", sourceDocName, transformData)
                My.Application.MyDocuments.Add(resultDoc)

                ' Links the new document to its source so the main window's processing history can
                ' show where it came from.
                Dim ProcessHistoryItem As New MyDataClass.MyProcessingClass(resultDocID, sourceDocName, "Edit.Transform.Daily.ToHourly", resultDoc.DocumentName)
                My.Application.ProcessingHistory.Add(ProcessHistoryItem)
                myMain.Log_Reload("OK", "Edit.Transform.Daily.ToHourly")

                Dim myChildCalendar As New WindowContent
                myChildCalendar.Tag = resultDoc.DocumentID

                Dim myCalendar As New AvalonDock.DocumentContent
                myCalendar.Title = resultDoc.DocumentName
                myCalendar.Tag = resultDoc.DocumentID
                ' The tab icon depends on the document's type.
                If resultDoc.DocumentType = "Opened" Then
                    myCalendar.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    myCalendar.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If
                myCalendar.Content = myChildCalendar
                ' The content is shown in the dock panel before ZobrazData is called with the new
                ' document's ID.
                myCalendar.Show(myMain.myDockPanel)
                myChildCalendar.ZobrazData(resultDoc.DocumentID)
                myCalendar.Focus()
                ' The same main-window handler is attached to closing, activation change and
                ' initialization of the new tab.
                AddHandler myCalendar.Closing, AddressOf myMain.RibbonCommand_Window_CloseContextual
                AddHandler myCalendar.IsActiveDocumentChanged, AddressOf myMain.RibbonCommand_Window_CloseContextual
                AddHandler myCalendar.Initialized, AddressOf myMain.RibbonCommand_Window_CloseContextual
                ' Both lists are reloaded after the document and history entry were added, so they
                ' include the new result.
                myMain.DocumentList.Reload()
                myMain.ProcessesHistory.Reload()
            End If
        Next

        Me.Cursor = Cursors.Arrow

        ' The window stays open for another run unless the application setting asks for it to
        ' close.
        If My.Application.FormAutoClose = True Then
            Me.Close()
        End If

    End Sub
    Private Sub myWin_Edit_Transform_Daily_ToHourly_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        Else
            If e.Key = Key.F5 Then
                ' F5 repeats the conversion with the current settings, running the same checks as
                ' Button1.
                Call Button1_Click(Nothing, Nothing)
            End If
        End If
    End Sub

End Class

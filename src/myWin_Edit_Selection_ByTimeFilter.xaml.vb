' Filters the rows of the selected time-series documents by parts of their timestamps and creates
' a new document for each source that keeps at least one row. Each criterion checkbox only shows,
' hides, enables or disables its controls; the filtering reads the checkbox states when OK runs.
' Window_Loaded fills the range lists and builds the year list from the documents selected in the
' main window's document list. btn_OK_Click (also reached with F5) reads the criteria, then adds
' the new documents to My.Application.MyDocuments, the processing history and the dock panel, and
' uses the shared document counter for new IDs.
Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports AvalonDock
Imports System.Windows.Media.Imaging


Public Class myWin_Edit_Selection_ByTimeFilter

    ''' <summary>
    ''' Each Checked/Unchecked pair below only changes the visibility of its panel. Hiding a panel
    ''' does not reset its selections, and btn_OK_Click decides from IsChecked, not from visibility.
    ''' </summary>
    Private Sub chk_Month_Checked(sender As Object, e As RoutedEventArgs) Handles chk_Month.Checked
        wrp_Month.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_Month_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_Month.Unchecked
        wrp_Month.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_DayOfYear_Checked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfYear.Checked
        stk_DayofYear.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_DayOfYear_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfYear.Unchecked
        stk_DayofYear.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_DayOfMonth_Checked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfMonth.Checked
        stk_DayOfMonth.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_DayOfMonth_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfMonth.Unchecked
        stk_DayOfMonth.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_DayOfWeek_Checked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfWeek.Checked
        stk_DayOfWeek.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_DayOfWeek_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfWeek.Unchecked
        stk_DayOfWeek.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_HoursRange_Checked(sender As Object, e As RoutedEventArgs) Handles chk_HoursRange.Checked
        stk_HoursRange.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_HoursRange_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_HoursRange.Unchecked
        stk_HoursRange.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_SecondsRange_Checked(sender As Object, e As RoutedEventArgs) Handles chk_SecondsRange.Checked
        stk_SecondsRange.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_SecondsRange_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_SecondsRange.Unchecked
        stk_SecondsRange.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_MinutesRange_Checked(sender As Object, e As RoutedEventArgs) Handles chk_MinutesRange.Checked
        stk_MinutesRange.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub chk_MinutesRange_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_MinutesRange.Unchecked
        stk_MinutesRange.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Closes without creating any document.
    ''' </summary>
    Private Sub btn_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape behaves like Cancel. F5 runs the same code as OK. btn_OK_Click reads neither sender
    ''' nor e, so passing Nothing for both works.
    ''' </summary>
    Private Sub myWin_Edit_Selection_ByTimeFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            btn_OK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Holds 60 entries, 0 to 59, because VB array bounds are inclusive. The minute and second
        ' combos share this one array.
        Dim order_HR(59) As Integer
        For i As Integer = 0 To 59
            order_HR(i) = i
        Next
        ' Holds 24 entries, 0 to 23, for the hour combos.
        Dim order_HR24(23) As Integer
        For i As Integer = 0 To 23
            order_HR24(i) = i
        Next
        stk_HoursRange_End.ItemsSource = order_HR24
        stk_HoursRange_Start.ItemsSource = order_HR24

        stk_MinutesRange_End.ItemsSource = order_HR
        stk_MinutesRange_Start.ItemsSource = order_HR

        stk_SecondsRange_End.ItemsSource = order_HR
        stk_SecondsRange_Start.ItemsSource = order_HR

        ' The defaults cover the full range, so checking a criterion without touching its combos
        ' keeps every row. Selecting by the boxed Integer works because the item is matched by
        ' value.
        stk_HoursRange_End.SelectedItem = 23
        stk_HoursRange_Start.SelectedItem = 0

        stk_MinutesRange_End.SelectedItem = 59
        stk_MinutesRange_Start.SelectedItem = 0

        stk_SecondsRange_End.SelectedItem = 59
        stk_SecondsRange_Start.SelectedItem = 0

        ' Bounds 0 to 365 give 366 entries with values 1 to 366, so the leap day 31 December
        ' (DayOfYear 366) can be chosen.
        Dim order_DOY(365) As Integer
        For i As Integer = 0 To 365
            order_DOY(i) = i + 1
        Next

        stk_DayofYearEnd.ItemsSource = order_DOY
        stk_DayofYearStart.ItemsSource = order_DOY

        stk_DayofYearEnd.SelectedItem = 366
        stk_DayofYearStart.SelectedItem = 1


        ' Holds 31 entries, 1 to 31, matching DateTime.Day.
        Dim order_DOM(30) As Integer
        For i As Integer = 0 To 30
            order_DOM(i) = i + 1
        Next

        stk_DayOfMonthEnd.ItemsSource = order_DOM
        stk_DayOfMonthStart.ItemsSource = order_DOM

        stk_DayOfMonthEnd.SelectedItem = 31
        stk_DayOfMonthStart.SelectedItem = 1

        ' Values 1 to 7 match Weekday(..., FirstDayOfWeek.Monday) in btn_OK_Click, where 1 is
        ' Monday and 7 is Sunday.
        Dim order_DOW(6) As Integer
        For i As Integer = 0 To 6
            order_DOW(i) = i + 1
        Next

        stk_DayOfWeekEnd.ItemsSource = order_DOW
        stk_DayOfWeekStart.ItemsSource = order_DOW

        stk_DayOfWeekEnd.SelectedItem = 7
        stk_DayOfWeekStart.SelectedItem = 1


        Dim aW As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        'Get Year list
        Dim YearList As New List(Of Integer)

        ' These are sentinels that any real year replaces. If no document is selected, the loop
        ' does not run, maxYear - minYear is -10000, the loop at 162 adds nothing, and the year
        ' list is empty.
        Dim minYear As Integer = 5000
        Dim maxYear As Integer = -5000
        Dim tmpDate As DateTime

        ' The code takes the first row's date as the earliest and the last row's date as the
        ' latest, so it relies on rows being in date order in column 0. Example: documents
        ' spanning 2001–2003 and 1999–2000 give minYear 1999 and maxYear 2003.
        For i As Integer = 0 To aW.DocumentList.DocumentList.SelectedItems.Count - 1 Step 1
            Dim MDC As MyDataClass.MyDocumentClass = CType(aW.DocumentList.DocumentList.SelectedItems.Item(i), MyDataClass.MyDocumentClass)
            tmpDate = MDC.Document.Rows(0).Item(0)
            If minYear > tmpDate.Year Then
                minYear = tmpDate.Year
            End If
            tmpDate = MDC.Document.Rows(MDC.Document.Rows.Count - 1).Item(0)
            If maxYear < tmpDate.Year Then
                maxYear = tmpDate.Year
            End If
        Next

        ' Builds one contiguous list of years from minYear to maxYear, including years that have
        ' no rows in any document. In the example above the list is 1999, 2000, 2001, 2002, 2003.
        For i As Integer = 0 To maxYear - minYear Step 1
            YearList.Add(minYear + i)
        Next

        year_lst_YearSelection.ItemsSource = YearList

    End Sub

    ''' <summary>
    ''' Selects every listed year at once for the Year criterion.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        year_lst_YearSelection.SelectAll()
    End Sub

    Private Sub btn_OK_Click(sender As Object, e As RoutedEventArgs) Handles btn_OK.Click

        'Check input
        If chk_DayOfMonth.IsChecked = False And chk_DayOfWeek.IsChecked = False And chk_DayOfYear.IsChecked = False And _
           chk_HoursRange.IsChecked = False And chk_MinutesRange.IsChecked = False And chk_Month.IsChecked = False And _
           chk_SecondsRange.IsChecked = False And chk_Year.IsChecked = False Then
            ' Reached only when every criterion is unchecked, so no document is created.
            MessageBox.Show("No filter has been chosen.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' The wait cursor stays until every selected document has been processed (restored at
        ' 441).
        Me.Cursor = Cursors.Wait
        'Get checked documents
        Dim checkedDocuments As New List(Of Integer)
        Dim aW As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        ' Selection is read from each document's IsSelected flag, not from the list the year range
        ' was built from. Storing IDs first fixes the set to process, so documents added to
        ' MyDocuments inside the loop below are not processed in the same run.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected Then
                checkedDocuments.Add(My.Application.MyDocuments(i).DocumentID)
            End If
        Next

        'Compute edits and postprocessing for checked documents
        For idDoc As Integer = 0 To checkedDocuments.Count - 1
            'Inicialization of variables
            Dim NewData As New System.Data.DataTable
            ' These are reset for each source document. If its ID is not found or it is not a
            ' series, NewData stays empty and the check at 388 skips creating a document.
            Dim SourceName As String = ""
            Dim SourcePath As String = ""
            Dim ParentIndex As Integer = -1

            'Create default Column Datatype
            NewData = New System.Data.DataTable("Series")
            ' The result has two columns: Date as DateTime and Value as Decimal, filled from
            ' columns 0 and 1 of the source.
            Dim dateColumnData As New System.Data.DataColumn("Date")
            dateColumnData.DataType = System.Type.GetType("System.DateTime")
            NewData.Columns.Add(dateColumnData)
            Dim valueColumnData As New System.Data.DataColumn("Value")
            valueColumnData.DataType = System.Type.GetType("System.Decimal")
            NewData.Columns.Add(valueColumnData)

            Dim ActiveDocument As MyDataClass.MyDocumentClass = Nothing
            ' Looks the document up again by ID and stops at the first match.
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = checkedDocuments(idDoc) Then
                    ActiveDocument = My.Application.MyDocuments(i)
                    ParentIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(ActiveDocument) Then
                ' A non-series document gets an error box and a log entry, and processing moves on
                ' to the next document.
                If ActiveDocument.IsSeries Then
                    'Get source info
                    SourceName = ActiveDocument.DocumentName
                    SourcePath = ActiveDocument.DocumentSource

                    'Postprocess data
                    Dim tmpDateTime As DateTime
                    Dim AddRow As Boolean = False

                    ' Each row starts as kept. Each checked criterion can then reject it, and a
                    ' later criterion runs only while AddRow is still True, so all criteria must
                    ' pass together.
                    For row As Integer = 0 To ActiveDocument.Document.Rows.Count - 1 Step 1

                        tmpDateTime = ActiveDocument.Document.Rows(row).Item(0)
                        AddRow = True

                        If chk_Year.IsChecked Then
                            Dim selYear As Integer = tmpDateTime.Year

                            ' A row is kept if its year equals any selected year. If no year is
                            ' selected, the loop does not run and AddRow stays True, so the Year
                            ' criterion then keeps every row.
                            For i As Integer = 0 To year_lst_YearSelection.SelectedItems.Count - 1 Step 1
                                If selYear = year_lst_YearSelection.SelectedItems(i) Then
                                    AddRow = True
                                    Exit For
                                Else
                                    AddRow = False
                                End If
                            Next
                        End If

                        If AddRow And chk_Month.IsChecked Then
                            ' Month 1 to 12 maps to the checkbox chb_Month_1 to chb_Month_12. The
                            ' row is kept only if that month's box is checked.
                            Select Case tmpDateTime.Month
                                Case 1
                                    If chb_Month_1.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 2
                                    If chb_Month_2.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 3
                                    If chb_Month_3.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 4
                                    If chb_Month_4.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 5
                                    If chb_Month_5.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 6
                                    If chb_Month_6.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 7
                                    If chb_Month_7.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 8
                                    If chb_Month_8.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 9
                                    If chb_Month_9.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 10
                                    If chb_Month_10.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 11
                                    If chb_Month_11.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                                Case 12
                                    If chb_Month_12.IsChecked Then
                                        AddRow = True
                                    Else
                                        AddRow = False
                                    End If
                            End Select

                        End If

                        If AddRow And chk_DayOfYear.IsChecked Then
                            ' Both ends are inclusive. If the start is after the end, no day
                            ' satisfies both tests, so every row is rejected. Example: start 100
                            ' and end 50 keeps nothing.
                            If tmpDateTime.DayOfYear >= stk_DayofYearStart.SelectedItem And tmpDateTime.DayOfYear <= stk_DayofYearEnd.SelectedItem Then
                                AddRow = True
                            Else
                                AddRow = False
                            End If
                        End If

                        If AddRow And chk_DayOfMonth.IsChecked Then
                            If tmpDateTime.Day >= stk_DayOfMonthStart.SelectedItem And tmpDateTime.Day <= stk_DayOfMonthEnd.SelectedItem Then
                                AddRow = True
                            Else
                                AddRow = False
                            End If
                        End If

                        If AddRow And chk_DayOfWeek.IsChecked Then
                            ' With Monday as the first day, Weekday gives Monday = 1 through
                            ' Sunday = 7. Example: start 1 and end 5 keeps Monday to Friday.
                            If Weekday(tmpDateTime, FirstDayOfWeek.Monday) >= stk_DayOfWeekStart.SelectedItem And Weekday(tmpDateTime, FirstDayOfWeek.Monday) <= stk_DayOfWeekEnd.SelectedItem Then
                                AddRow = True
                            Else
                                AddRow = False
                            End If
                        End If

                        If AddRow And chk_HoursRange.IsChecked Then
                            ' The range is inclusive on whole hours. Example: start 8 and end 17
                            ' keeps 08:00:00 to 17:59:59 when the minute and second criteria are
                            ' off.
                            If tmpDateTime.Hour >= stk_HoursRange_Start.SelectedItem And tmpDateTime.Hour <= stk_HoursRange_End.SelectedItem Then
                                AddRow = True
                            Else
                                AddRow = False
                            End If
                        End If

                        If AddRow And chk_MinutesRange.IsChecked Then
                            ' Each component is tested on its own, not as one time of day.
                            ' Example: hours 8–17 with minutes 0–29 keeps the first half of each
                            ' of those hours, not one continuous span.
                            If tmpDateTime.Minute >= stk_MinutesRange_Start.SelectedItem And tmpDateTime.Minute <= stk_MinutesRange_End.SelectedItem Then
                                AddRow = True
                            Else
                                AddRow = False
                            End If
                        End If

                        If AddRow And chk_SecondsRange.IsChecked Then
                            If tmpDateTime.Second >= stk_SecondsRange_Start.SelectedItem And tmpDateTime.Second <= stk_SecondsRange_End.SelectedItem Then
                                AddRow = True
                            Else
                                AddRow = False
                            End If
                        End If

                        ' Copies the timestamp and the value from column 1 unchanged. Kept rows
                        ' stay in source order.
                        If AddRow Then
                            Dim newRow As DataRow = NewData.NewRow
                            newRow(0) = tmpDateTime
                            newRow(1) = ActiveDocument.Document.Rows(row).Item(1)
                            NewData.Rows.Add(newRow)
                        End If

                    Next
                Else
                    MessageBox.Show("(Edit.Select.ByTimeFilter) Selected document (" & ActiveDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    aW.Log_Reload("Error", "(Edit.Select.ByTimeFilter) Selected document (" & ActiveDocument.DocumentName & ") is not time series.")
                End If
            End If

            ' A document is created only when at least one row passed. Otherwise nothing is shown
            ' or logged for this source.
            If NewData.Rows.Count > 0 Then
                'Create new document ID
                Dim ID_Doc As Integer
                ' The shared counter is advanced and its new value becomes the ID. Example: a
                ' counter of 6 gives ID 7 and leaves the counter at 7.
                ID_Doc = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Create new document name
                Dim newDocName As String = ""
                ' The new name is the source name up to its first dot, then a dot, then the ID.
                ' Example: "flow.csv" with ID 7 gives "flow.7". A name without a dot is used
                ' whole.
                Dim tmpNewDocumentName() As String = SourceName.Split(".")
                newDocName = tmpNewDocumentName(0) & "." & CStr(ID_Doc)

                'Create new MyDocument
                Dim newDocument As New MyDataClass.MyDocumentClass(ID_Doc, False, "Created", True, Nothing, newDocName, SourcePath, _
                                                                   "Edit.Select.ByTimeFilter", "", DateTime.Now, "", SourceName, NewData)
                ' The new document is added before the history entry and the view are created.
                ' Both of those refer to it by ID.
                My.Application.MyDocuments.Add(newDocument)

                'Create new ProcessingClass
                Dim newProcessingClass As New MyDataClass.MyProcessingClass(ID_Doc, SourceName, "Edit.Select.ByTimeFilter", newDocument.DocumentName)
                My.Application.ProcessingHistory.Add(newProcessingClass)

                'Log
                aW.Log_Reload("OK", "Edit.Select.ByTimeFilter")

                'Create new Docking
                Dim wC As New WindowContent
                ' The Tag ties this content to the new document's ID.
                wC.Tag = newDocument.DocumentID

                'ShowData creating new DataDocument
                Dim newWindowDoc As New AvalonDock.DocumentContent
                newWindowDoc.Title = newDocument.DocumentName
                newWindowDoc.Tag = newDocument.DocumentID
                ' The icon is chosen from the new document's DocumentType: one image for "Opened"
                ' and another for anything else.
                If newDocument.DocumentType = "Opened" Then
                    newWindowDoc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    newWindowDoc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                newWindowDoc.Content = wC
                ' The document is shown in the main window's dock panel. wC then loads the data
                ' for the new ID.
                newWindowDoc.Show(aW.myDockPanel)

                wC.ZobrazData(newDocument.DocumentID)
                newWindowDoc.Focus()

                ' The same main-window handler is attached to the closing, active-document-change
                ' and initialized events.
                AddHandler newWindowDoc.Closing, AddressOf aW.RibbonCommand_Window_CloseContextual

                AddHandler newWindowDoc.IsActiveDocumentChanged, AddressOf aW.RibbonCommand_Window_CloseContextual

                AddHandler newWindowDoc.Initialized, AddressOf aW.RibbonCommand_Window_CloseContextual

                ' Both lists are reloaded so the new document and its history entry appear.
                aW.DocumentList.Reload()
                aW.ProcessesHistory.Reload()
            End If
        Next
        ' Restores the cursor after all documents are processed, including those that produced no
        ' output.
        Me.Cursor = Cursors.Arrow

        'Close window
        If My.Application.FormAutoClose Then
            ' The window stays open for further runs unless the application-wide auto-close option
            ' is set.
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other criteria, Year enables or disables its controls rather than hiding them.
    ''' The chosen years stay selected while the controls are disabled.
    ''' </summary>
    Private Sub chk_Year_Checked(sender As Object, e As RoutedEventArgs) Handles chk_Year.Checked
        year_lst_YearSelection.IsEnabled = True
        year_lst_SelcectionFunction.IsEnabled = True
    End Sub

    Private Sub chk_Year_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_Year.Unchecked
        year_lst_YearSelection.IsEnabled = False
        year_lst_SelcectionFunction.IsEnabled = False
    End Sub


End Class

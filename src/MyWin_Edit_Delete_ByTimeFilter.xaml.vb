' Builds a filtered copy of each selected time series, leaving out every row whose timestamp
' matches all the checked calendar and clock filters. On load, the combo boxes are filled with
' day, hour, minute and second ranges, and the year list is built from the first and last dates of
' the documents selected in the main window's document list. The OK handler walks every row of
' each selected series and tests its date against the checked filters in a fixed order, combining
' them with AND. Rows that fail are copied into a new two-column table. Each non-empty result
' becomes a new document: it is registered in the application's document list and processing
' history, opened in the dock panel, and the main window's lists are reloaded.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls.Primitives
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Threading.Dispatcher
Imports AvalonDock
Imports System.Management
Imports TS_Editor.MyDataClass
Imports System.ComponentModel
Imports System.Net.WebRequestMethods
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' The window keeps no fields of its own; every run reads the filter controls fresh and works on
''' the application-wide document list and the main window.
''' </summary>
Public Class myWin_Edit_Delete_ByTimeFilter

    ''' <summary>
    ''' Each Checked/Unchecked pair only shows or collapses its panel. The OK handler reads
    ''' IsChecked separately, so a collapsed panel keeps its last selections, and they are ignored
    ''' until the box is checked again.
    ''' </summary>
    Private Sub chk_Month_Checked(sender As Object, e As RoutedEventArgs) Handles chk_Month.Checked
        wrp_Month.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_Month_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_Month.Unchecked
        wrp_Month.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_DayOfYear_Checked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfYear.Checked
        stk_DayofYear.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_DayOfYear_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfYear.Unchecked
        stk_DayofYear.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_DayOfMonth_Checked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfMonth.Checked
        stk_DayOfMonth.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_DayOfMonth_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfMonth.Unchecked
        stk_DayOfMonth.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_DayOfWeek_Checked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfWeek.Checked
        stk_DayOfWeek.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_DayOfWeek_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_DayOfWeek.Unchecked
        stk_DayOfWeek.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_HoursRange_Checked(sender As Object, e As RoutedEventArgs) Handles chk_HoursRange.Checked
        stk_HoursRange.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_HoursRange_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_HoursRange.Unchecked
        stk_HoursRange.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_SecondsRange_Checked(sender As Object, e As RoutedEventArgs) Handles chk_SecondsRange.Checked
        stk_SecondsRange.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_SecondsRange_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_SecondsRange.Unchecked
        stk_SecondsRange.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub chk_MinutesRange_Checked(sender As Object, e As RoutedEventArgs) Handles chk_MinutesRange.Checked
        stk_MinutesRange.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub chk_MinutesRange_Unchecked(sender As Object, e As RoutedEventArgs) Handles chk_MinutesRange.Unchecked
        stk_MinutesRange.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape closes the window without processing, and F5 runs the same path as the OK button.
    ''' </summary>
    Private Sub myWin_Edit_Delete_ByTimeFilter_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Passing Nothing is harmless because btn_OK_Click never reads sender or e.
            Call btn_OK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim myParentForm As MainWindow

        ' A single 0..59 array is the ItemsSource for both the minute and the second combo boxes.
        Dim sekundy(59) As Integer '0-59
        For i = 0 To 59
            sekundy(i) = i
        Next
        Dim hodiny(23) As Integer  '0-23
        For i = 0 To 23
            hodiny(i) = i
        Next

        stk_HoursRange_End.ItemsSource = hodiny
        stk_HoursRange_Start.ItemsSource = hodiny
        stk_MinutesRange_End.ItemsSource = sekundy
        stk_MinutesRange_Start.ItemsSource = sekundy
        stk_SecondsRange_End.ItemsSource = sekundy
        stk_SecondsRange_Start.ItemsSource = sekundy
        ' The defaults select each full range, so checking a filter without touching its combos
        ' matches every date. For example, hours 0..23 accept any hour.
        stk_HoursRange_End.SelectedItem = 23
        stk_HoursRange_Start.SelectedItem = 0
        stk_MinutesRange_End.SelectedItem = 59
        stk_MinutesRange_Start.SelectedItem = 0
        stk_SecondsRange_End.SelectedItem = 59
        stk_SecondsRange_Start.SelectedItem = 0
        ' The upper bound 365 gives 366 slots holding 1..366, so 31 December of a leap year can be
        ' selected.
        Dim DayOfYear(365) As Integer '1-366
        For i = 0 To 365
            DayOfYear(i) = i + 1
        Next
        stk_DayofYearEnd.ItemsSource = DayOfYear
        stk_DayofYearStart.ItemsSource = DayOfYear
        stk_DayofYearEnd.SelectedItem = 366
        stk_DayofYearStart.SelectedItem = 1

        Dim DayOfMonth(30) As Integer '1-31
        For i = 0 To 30
            DayOfMonth(i) = i + 1
        Next
        stk_DayOfMonthEnd.ItemsSource = DayOfMonth
        stk_DayOfMonthStart.ItemsSource = DayOfMonth
        stk_DayOfMonthEnd.SelectedItem = 31
        stk_DayOfMonthStart.SelectedItem = 1

        Dim DayOfWeek(6) As Integer '1-7
        For i = 0 To 6
            DayOfWeek(i) = i + 1
        Next
        stk_DayOfWeekEnd.ItemsSource = DayOfWeek
        stk_DayOfWeekStart.ItemsSource = DayOfWeek
        stk_DayOfWeekEnd.SelectedItem = 7
        stk_DayOfWeekStart.SelectedItem = 1


        '----------------------------- During form opening (init) get all starting and ending years
        myParentForm = Application.Current.MainWindow
        Dim ListOfYears As New List(Of Integer)
        Dim DateOriginal As DateTime
        ' These sentinels are pulled toward the real years by the loop below. If nothing is
        ' selected they stay at 5000 and -5000, the year loop runs 0 To -10000, which is zero
        ' passes, and the year list stays empty.
        Dim StartingYear As Integer = 5000
        Dim EndingYear As Integer = -5000
        Dim PolozkaZoznamu As MyDataClass.MyDocumentClass
        ' The year list comes from the main window's DocumentList control selection, while
        ' btn_OK_Click later works from the IsSelected flag in My.Application.MyDocuments.
        For i = 0 To myParentForm.DocumentList.DocumentList.SelectedItems.Count - 1
            PolozkaZoznamu = myParentForm.DocumentList.DocumentList.SelectedItems(i)
            ' Row 0 is taken as the earliest date and the last row as the latest, so each selected
            ' document needs at least one row, and the range is right only when rows are in date
            ' order with the date in column 0.
            DateOriginal = PolozkaZoznamu.Document.Rows(0).Item(0)

            If StartingYear > DateOriginal.Year Then StartingYear = DateOriginal.Year

            DateOriginal = PolozkaZoznamu.Document.Rows(PolozkaZoznamu.Document.Rows.Count - 1).Item(0)
            If EndingYear < DateOriginal.Year Then EndingYear = DateOriginal.Year
        Next
        '--------------------

        For i = 0 To EndingYear - StartingYear
            ListOfYears.Add(StartingYear + i)
        Next

        year_lst_YearSelection.ItemsSource = ListOfYears
    End Sub

    ''' <summary>
    ''' Selects every listed year in one click, so the year filter matches all dates the documents
    ''' cover.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        year_lst_YearSelection.SelectAll()
    End Sub

    ''' <summary>
    ''' Runs the filter over every selected series and creates one new document per series that has
    ''' at least one row left. The source documents' rows are only read here.
    ''' </summary>
    Private Sub btn_OK_Click(sender As Object, e As RoutedEventArgs) Handles btn_OK.Click
        Dim Document_AllDates As MyDataClass.MyDocumentClass
        Dim DateOriginal As DateTime
        Dim myParentForm As MainWindow
        Dim j As Integer
        Dim DocumentX As DataTable
        Dim Description As String
        Dim NewName As String
        Dim NewSource As String
        Dim SelectedColumnRealID As Integer
        Const ProcessName As String = "Edit.Delete.ByTimeFilter"
        Dim ProcessID As Integer

        '////////////////////// if no filter is checked, we exit the sub
        If chk_DayOfMonth.IsChecked = False And
            chk_DayOfWeek.IsChecked = False And
            chk_DayOfYear.IsChecked = False And
            chk_HoursRange.IsChecked = False And
            chk_MinutesRange.IsChecked = False And
            chk_Month.IsChecked = False And
            chk_SecondsRange.IsChecked = False And
            chk_Year.IsChecked = False Then
            ' Without this guard, every row would count as matching and none would be copied, so
            ' no document would be created and the user would see nothing happen.
            MessageBox.Show("No filter has been chosen.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        '///////////////////////////////////////////////////////////////////////////////////////////////

        Me.Cursor = Cursors.Wait

        '================= LOADING VARIABLES FOR DOCUMENT PROCESSING =================
        'Create a new time series with only those items with rejected dates.
        'In cycle check every item of the original time series, if does not fit requirements, add it into new time series.

        Dim OriginalList As New List(Of Integer)
        ' myCounter3 is reused later as the index of the year-selection loop.
        Dim myCounter3 As Integer
        myParentForm = Application.Current.MainWindow


        '=========== Get SELECTED documents to OriginalList========================
        For myCounter3 = 0 To My.Application.MyDocuments.Count - 1
            ' Only document IDs are collected here. Each document is then found again by ID inside
            ' the main loop.
            If My.Application.MyDocuments(myCounter3).IsSelected = True Then
                OriginalList.Add(My.Application.MyDocuments(myCounter3).DocumentID)
            End If
        Next

        '=========================== Cycle for documents ===============================
        For a = 0 To OriginalList.Count - 1

            DocumentX = New DataTable
            NewName = ""
            NewSource = ""
            SelectedColumnRealID = -1
            ' A fresh Date (DateTime) / Value (Decimal) table is built for every document, so
            ' results never mix between series.
            DocumentX = New DataTable("Series")
            Dim dc0 As New DataColumn("Date")
            dc0.DataType = Type.GetType("System.DateTime")
            DocumentX.Columns.Add(dc0)
            Dim dc1 As New DataColumn("Value")
            dc1.DataType = Type.GetType("System.Decimal")
            DocumentX.Columns.Add(dc1)


            '==== find out selected document by its id / index
            For z = 0 To My.Application.MyDocuments.Count - 1
                ' Takes the first document whose DocumentID equals the collected ID and stops
                ' searching.
                If My.Application.MyDocuments(z).DocumentID = OriginalList(a) Then
                    Document_AllDates = My.Application.MyDocuments(z)
                    SelectedColumnRealID = z
                    Exit For
                End If
            Next

            If IsNothing(Document_AllDates) = True Then Continue For

            If Document_AllDates.IsSeries = True Then
                NewName = Document_AllDates.DocumentName
                NewSource = Document_AllDates.DocumentSource
                ' DateBreaked means "the date matches every checked filter tested so far". It
                ' starts True for each row, any checked filter may set it False, and each later
                ' filter is only tested while it is still True. This gives an AND across the
                ' filters, in the order year, month, day of year, day of month, weekday, hour,
                ' minute, second.
                Dim DateBreaked As Boolean = False
                Dim ReferenceYear As Integer
                '=========== Cycle for every item in list of items ======================
                For j = 0 To Document_AllDates.Document.Rows.Count - 1
                    ' Column 0 must hold a DateTime. The value in column 1 is carried over
                    ' unchanged if the row survives.
                    DateOriginal = Document_AllDates.Document.Rows(j).Item(0)
                    '------ Initialization for every item to decide whether item fits filters ---------
                    DateBreaked = True
                    '------------- YEAR section (select year filter) -------------------- 
                    If chk_Year.IsChecked = True Then
                        ReferenceYear = DateOriginal.Year
                        ' Here find out if the year is in list of selected years, if not make the DateBreaked variable as false------------
                        For myCounter3 = 0 To year_lst_YearSelection.SelectedItems.Count - 1
                            ' Ends True on the first selected year equal to the row's year and
                            ' False if none is equal. If no year is selected the loop body never
                            ' runs, so DateBreaked stays True and the year filter lets every date
                            ' through.
                            If ReferenceYear = year_lst_YearSelection.SelectedItems(myCounter3) Then
                                DateBreaked = True
                                Exit For
                            Else
                                DateBreaked = False
                            End If
                        Next
                    End If

                    '------------- MONTH section (select month filter) -------------------- 

                    If (DateBreaked = True) And (chk_Month.IsChecked = True) Then
                        '------ Check which months are checked ------------
                        Select Case DateOriginal.Month
                            '------------- January  (first month) -------------------- 
                            Case 1
                                ' Each month case reads the checkbox with the same number, so for
                                ' example a date in March passes only if chb_Month_3 is checked.
                                If chb_Month_1.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 2
                                '------------- February -------------------- 
                                If chb_Month_2.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 3
                                '------------- March -------------------- 
                                If chb_Month_3.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 4
                                '------------- April -------------------- 
                                If chb_Month_4.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 5
                                '------------- May -------------------- 
                                If chb_Month_5.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 6
                                '------------- June -------------------- 
                                If chb_Month_6.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 7
                                '------------- July -------------------- 
                                If chb_Month_7.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 8
                                '------------- August -------------------- 
                                If chb_Month_8.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 9
                                '------------- September -------------------- 
                                If chb_Month_9.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 10
                                '------------- October -------------------- 
                                If chb_Month_10.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 11
                                '------------- November -------------------- 
                                If chb_Month_11.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                            Case 12
                                '------------- December -------------------- 
                                If chb_Month_12.IsChecked = True Then
                                    DateBreaked = True
                                Else
                                    DateBreaked = False
                                End If
                        End Select

                    End If
                    '------------- DAY OF YEAR section (select day of year filter) -------------------- 
                    If (DateBreaked = True) And (chk_DayOfYear.IsChecked = True) Then
                        ' Both bounds are inclusive, and the Integer is compared with the boxed
                        ' SelectedItem. With start 60 and end 90, day 75 matches and day 91 does
                        ' not. A start greater than the end matches no date at all.
                        If DateOriginal.DayOfYear >= stk_DayofYearStart.SelectedItem And DateOriginal.DayOfYear <= stk_DayofYearEnd.SelectedItem Then
                            '------ Is day of year in range of days ------------
                            DateBreaked = True
                        Else
                            DateBreaked = False
                        End If
                    End If
                    '------------- DAY OF MONTH (select day of month filter) -------------------- 
                    If (DateBreaked = True) And (chk_DayOfMonth.IsChecked = True) Then
                        ' Inclusive range on the calendar day. Days 29–31 simply never occur in
                        ' shorter months, so a range like 30..31 matches nothing in February.
                        If DateOriginal.Day >= stk_DayOfMonthStart.SelectedItem And DateOriginal.Day <= stk_DayOfMonthEnd.SelectedItem Then
                            '------ Is day of month in range of days ------------
                            DateBreaked = True
                        Else
                            DateBreaked = False
                        End If
                    End If
                    '------------- DAY OF WEEK (select day of week filter) -------------------- 
                    If (DateBreaked = True) And (chk_DayOfWeek.IsChecked = True) Then
                        ' With FirstDayOfWeek.Monday, Weekday returns 1 for Monday through 7 for
                        ' Sunday. So the range 6..7 matches Saturdays and Sundays only.
                        If Weekday(DateOriginal, FirstDayOfWeek.Monday) >= stk_DayOfWeekStart.SelectedItem And Weekday(DateOriginal, FirstDayOfWeek.Monday) <= stk_DayOfWeekEnd.SelectedItem Then
                            '------ Is date in range of day of week ------------
                            DateBreaked = True
                        Else
                            DateBreaked = False
                        End If
                    End If
                    '------------- HOURS RANGE (select hours filter) -------------------- 
                    If (DateBreaked = True) And (chk_HoursRange.IsChecked = True) Then
                        ' Inclusive on the 0–23 hour. With start 8 and end 17, 17:45 matches and
                        ' 18:00 does not.
                        If DateOriginal.Hour >= stk_HoursRange_Start.SelectedItem And DateOriginal.Hour <= stk_HoursRange_End.SelectedItem Then
                            '------ Is time in range of hours ------------
                            DateBreaked = True
                        Else
                            DateBreaked = False
                        End If
                    End If
                    '------------- MINUTES RANGE (select minutes filter) -------------------- 
                    If (DateBreaked = True) And (chk_MinutesRange.IsChecked = True) Then
                        ' Inclusive on the minute alone, independent of the hour. For example,
                        ' 0..14 matches the first quarter of every hour.
                        If DateOriginal.Minute >= stk_MinutesRange_Start.SelectedItem And DateOriginal.Minute <= stk_MinutesRange_End.SelectedItem Then
                            '------ Is time in range of minutes ------------
                            DateBreaked = True
                        Else
                            DateBreaked = False
                        End If
                    End If
                    '------------- SECONDS RANGE (select seconds filter) -------------------- 
                    If (DateBreaked = True) And (chk_SecondsRange.IsChecked = True) Then
                        ' Inclusive on the second alone, the last filter in the AND chain.
                        If DateOriginal.Second >= stk_SecondsRange_Start.SelectedItem And DateOriginal.Second <= stk_SecondsRange_End.SelectedItem Then
                            '------ Is time in range of seconds ------------
                            DateBreaked = True
                        Else
                            DateBreaked = False
                        End If
                    End If

                    '------------------------ ADD ITEM ---------------------------------------
                    If DateBreaked = False Then
                        ' Only rows that fail the filters are copied, so the new series is the
                        ' source with all matching dates removed.
                        Dim myNewM As DataRow
                        myNewM = DocumentX.NewRow
                        myNewM.Item(0) = DateOriginal
                        myNewM.Item(1) = Document_AllDates.Document.Rows(j).Item(1)
                        DocumentX.Rows.Add(myNewM)
                    End If
                Next
            Else
                ' A non-series document gets an error box and a log entry. Its DocumentX stays
                ' empty, so the row-count check below creates nothing for it.
                MessageBox.Show("(Edit.Delete.ByTimeFilter) Selected document (" + Document_AllDates.DocumentName + ") is not time series.",
                                "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                myParentForm.Log_Reload("Error", "(Edit.Delete.ByTimeFilter) Selected document (" + Document_AllDates.DocumentName + ") is not time series.")
            End If

            ' If every row matched the filters, nothing is left and no document is created for
            ' this series.
            If DocumentX.Rows.Count > 0 Then

                '===================== Procedure for Create new document =======================
                ProcessID = My.Application.PocitadloDocumentov + 1
                ' The new document's ID is the next value of the application-wide counter. The
                ' counter is advanced here so later documents in this loop get distinct IDs.
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                Description = ""
                ' The description is the name up to the first dot plus the new ID. For example,
                ' "Rainfall.12" with ProcessID 13 gives "Rainfall.13", and "Rainfall" gives
                ' "Rainfall.13".
                Dim arr() As String = NewName.Split(".")
                Description = arr(0) & "." & ProcessID
                ' The new document carries the source name and source, the process name, the
                ' creation time and the filtered table.
                Dim novyDokument = New MyDocumentClass(ProcessID,
                                                            False,
                                                           "Created", True,
                                                            Nothing,
                                                           Description,
                                                           NewSource,
                                                           ProcessName,
                                                            "",
                                                           DateTime.Now,
                                                            "",
                                                           NewName,
                                                           DocumentX)
                ' The document must be in MyDocuments before ZobrazData and the list reloads
                ' below, since they refer to it by ID.
                My.Application.MyDocuments.Add(novyDokument)
                '=============== Add Processing history record into the table ====================================
                Dim myProcessing As New MyProcessingClass(ProcessID,
                                                        NewName,
                                                        ProcessName,
                                                        novyDokument.DocumentName)
                ' Records which source name produced which new document under this process name.
                My.Application.ProcessingHistory.Add(myProcessing)

                '===================== Procedure for Display document =======================

                myParentForm.Log_Reload("OK", ProcessName)

                ' Both the window content and the dock document are tagged with the new
                ' DocumentID, which links the displayed pane to the document.
                Dim a_window As New WindowContent()
                a_window.Tag = novyDokument.DocumentID

                Dim doc1 As New DocumentContent
                doc1.Title = novyDokument.DocumentName
                doc1.Tag = novyDokument.DocumentID
                ' The icon is chosen from the document's DocumentType.
                If novyDokument.DocumentType = "Opened" Then
                    doc1.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    doc1.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                doc1.Content = a_window
                ' The pane is shown in the main window's dock panel before a_window.ZobrazData is
                ' given the document ID.
                doc1.Show(myParentForm.myDockPanel)

                a_window.ZobrazData(novyDokument.DocumentID)
                doc1.Focus()
                ' Closing, switching the active document and initializing all call the main
                ' window's RibbonCommand_Window_CloseContextual.
                AddHandler doc1.Closing, Sub() myParentForm.RibbonCommand_Window_CloseContextual()
                AddHandler doc1.IsActiveDocumentChanged, Sub() myParentForm.RibbonCommand_Window_CloseContextual()
                AddHandler doc1.Initialized, Sub() myParentForm.RibbonCommand_Window_CloseContextual()

                ' Reloads the main window's document and history views so the new document and its
                ' processing record appear.
                myParentForm.DocumentList.Reload()
                myParentForm.ProcessesHistory.Reload()
            End If

        Next
        '====================================

        Me.Cursor = Cursors.Arrow
        ' With FormAutoClose off, the window stays open with its filters intact for another run.
        If My.Application.FormAutoClose = True Then
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' The year filter enables or disables its list and selection controls instead of collapsing
    ''' them, so the chosen years stay visible while the filter is off.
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

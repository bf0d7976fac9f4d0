' Dialog that computes one seasonal statistic (Min, Max, Avg, Sum or Count) per calendar year for
' every selected time-series document, and publishes the results as a new document. The caller
' sets StatisticType before the window loads, and Loaded uses it for the title. Loaded also fills
' the day and month pickers that bound the season. Button1 (or F5) gathers the selected series,
' builds one row per year they span, and scans each document forward year by year within the
' chosen window. It then registers the result table as a document, with a history entry and a log
' line, and shows it in a dock pane of the main window.
Imports System.Windows

Public Class myWin_Statistic_Seasonal_Min
    ''' <summary>
    ''' Selects the aggregate branch in Button1_Click and is appended to the window title, document
    ''' name and operation label, so it must be one of "Min", "Max", "Avg", "Sum" or "Count" for any
    ''' values to be computed.
    ''' </summary>
    Public StatisticType As String

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Close()
    End Sub

    ''' <summary>
    ''' Escape closes the dialog and F5 runs the same calculation as Button1. Passing Nothing works
    ''' because Button1_Click never reads its sender or event arguments.
    ''' </summary>
    Private Sub myWin_Statistic_Seasonal_Min_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Statistic_Seasonal_Min_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Title = "Statistic.InTime.Seasonal." & StatisticType

        ' The same two list instances back both the start and end pickers. Days always run 1 to
        ' 31, and impossible dates such as 31 February are clamped later in Button1_Click.
        Dim List_Months As New List(Of Integer)
        Dim List_Days As New List(Of Integer)

        For i As Integer = 1 To 12
            List_Months.Add(i)
        Next
        For i As Integer = 1 To 31
            List_Days.Add(i)
        Next

        Start_Day.ItemsSource = List_Days
        Start_Month.ItemsSource = List_Months

        End_Day.ItemsSource = List_Days
        End_Month.ItemsSource = List_Months
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Cursor = Input.Cursors.Wait

        Dim vw As MainWindow = Application.Current.MainWindow

        Dim List_Of_Files As New List(Of MyDataClass.MyDocumentClass)

        ' Only documents that are both selected and flagged as series take part. Their order here
        ' fixes the order of the value columns in the result.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(i).IsSelected And My.Application.MyDocuments.Item(i).IsSeries Then
                List_Of_Files.Add(My.Application.MyDocuments.Item(i))
            End If
        Next

        ' With no qualifying document nothing is built, and only the cursor reset at the end runs.
        If List_Of_Files.Count > 0 Then
            Dim dt_result As New DataTable
            dt_result = New DataTable("Series")
            ' Column 0 holds the year and is typed Int16. Each following column is named after a
            ' source document and holds a Decimal, so column i + 1 belongs to List_Of_Files(i).
            Dim dc As New DataColumn("Year")
            dc.DataType = Type.GetType("System.Int16")
            dt_result.Columns.Add(dc)

            For i As Integer = 0 To List_Of_Files.Count - 1
                dc = New DataColumn(List_Of_Files(i).DocumentName)
                dc.DataType = Type.GetType("System.Decimal")
                dt_result.Columns.Add(dc)
            Next

            ' The first document's name and source seed the new document's name, source and
            ' history entry, and the source is overwritten when several files are combined.
            Dim DocumentName As String = List_Of_Files(0).DocumentName
            Dim DocumentSource As String = List_Of_Files(0).DocumentSource

            Dim min_year As Integer
            Dim max_year As Integer
            Dim tempdate As DateTime

            ' Column 0 of each document is read as its date. Every selected document needs at
            ' least one row, or Rows(0) throws.
            tempdate = List_Of_Files(0).Document.Rows(0).Item(0)
            min_year = tempdate.Year
            max_year = tempdate.Year

            ' The year range comes from each document's first and last rows, which relies on rows
            ' being in date order. For example, files covering 1998 to 2001 and 2000 to 2003 give
            ' rows for 1998 through 2003.
            For i As Integer = 0 To List_Of_Files.Count - 1
                tempdate = List_Of_Files(i).Document.Rows(0).Item(0)
                If min_year > tempdate.Year Then min_year = tempdate.Year
                tempdate = List_Of_Files(i).Document.Rows(List_Of_Files(i).Document.Rows.Count - 1).Item(0)
                If max_year < tempdate.Year Then max_year = tempdate.Year
            Next


            For years As Integer = min_year To max_year
                Dim Row As DataRow = dt_result.NewRow
                Row(0) = years
                dt_result.Rows.Add(Row)
            Next


            For i As Integer = 0 To List_Of_Files.Count - 1
                ' Reset for each document, this index lets each year's scan resume where the
                ' previous year's scan stopped, so a document is walked forward roughly once
                ' rather than once per year.
                Dim last_saved_row As Integer = 0

                For j As Integer = 0 To dt_result.Rows.Count - 1
                    Dim result_year As Integer = dt_result.Rows(j).Item(0)
                    ' The pickers are read as integers. The season window for year Y runs from
                    ' start day/month in Y to end day/month in the same year or the next.
                    Dim result_month As Integer = Start_Month.SelectedItem
                    Dim result_day As Integer = Start_Day.SelectedItem
                    Dim result_year2 As Integer = dt_result.Rows(j).Item(0)
                    Dim result_month2 As Integer = End_Month.SelectedItem
                    Dim result_day2 As Integer = End_Day.SelectedItem

                    ' An end earlier in the calendar than the start means the season wraps past
                    ' New Year. For example, start 1 Nov and end 31 Mar for year 2000 gives the
                    ' window 2000-11-01 to 2001-03-31.
                    If result_month2 < result_month Then
                        result_year2 = result_year2 + 1
                    ElseIf result_month2 = result_month And result_day2 < result_day Then
                        result_year2 = result_year2 + 1
                    End If

                    Dim days_in_month As Integer

                    ' Days beyond the month length are clamped per year. For example, day 31 with
                    ' month 2 becomes 29 in 2000 and 28 in 2001, so the DateTime constructors
                    ' below do not throw.
                    days_in_month = Date.DaysInMonth(result_year, result_month)
                    If days_in_month < result_day Then
                        result_day = days_in_month
                    End If
                    days_in_month = Date.DaysInMonth(result_year2, result_month2)
                    If days_in_month < result_day2 Then
                        result_day2 = days_in_month
                    End If

                    ' Both bounds are midnight values and are compared inclusively against the row
                    ' dates.
                    Dim dta As New DateTime(result_year, result_month, result_day)
                    Dim dtb As New DateTime(result_year2, result_month2, result_day2)

                    Select Case StatisticType
                        Case "Min"
                            Dim value_is_count As Boolean = False
                            Dim min_value As Decimal = 0

                            ' Rows inside the window update the running value. Rows before the
                            ' window are skipped. The first row after the window, or the last row
                            ' of the document when it lies outside the window, writes any value,
                            ' resets the state and records k so the next year starts from that
                            ' row. Column 1 is taken as the measured value.
                            For k As Integer = last_saved_row To List_Of_Files(i).Document.Rows.Count - 1
                                Dim dt As DateTime
                                dt = List_Of_Files(i).Document.Rows(k).Item(0)

                                If dt >= dta And dt <= dtb Then
                                    'dt je v intervale
                                    If Not value_is_count Then
                                        min_value = List_Of_Files(i).Document.Rows(k).Item(1)
                                        value_is_count = True
                                    Else
                                        If min_value > List_Of_Files(i).Document.Rows(k).Item(1) Then
                                            min_value = List_Of_Files(i).Document.Rows(k).Item(1)
                                        End If
                                    End If
                                ElseIf k = List_Of_Files(i).Document.Rows.Count - 1 Or dt > dtb Then
                                    If value_is_count = True Then
                                        dt_result.Rows(j).Item(i + 1) = min_value
                                    End If
                                    min_value = 0
                                    value_is_count = False
                                    last_saved_row = k
                                    Exit For
                                End If
                            Next

                            'pokud hodnota existuje, pak ji vložit do řádku počítaného roku j
                            If value_is_count = True Then
                                ' Reached with a pending value only when the loop ran off the end
                                ' while still inside the window, because the early-exit branch
                                ' clears the flag after writing.
                                dt_result.Rows(j).Item(i + 1) = min_value
                            End If

                        ' Same scan as Min, keeping the largest column-1 value instead of the
                        ' smallest.
                        Case "Max"
                            Dim value_is_count As Boolean = False
                            Dim max_value As Decimal = 0

                            For k As Integer = last_saved_row To List_Of_Files(i).Document.Rows.Count - 1
                                Dim dt As DateTime
                                dt = List_Of_Files(i).Document.Rows(k).Item(0)

                                If dt >= dta And dt <= dtb Then
                                    'dt je v intervale
                                    If Not value_is_count Then
                                        max_value = List_Of_Files(i).Document.Rows(k).Item(1)
                                        value_is_count = True
                                    Else
                                        If max_value < List_Of_Files(i).Document.Rows(k).Item(1) Then
                                            max_value = List_Of_Files(i).Document.Rows(k).Item(1)
                                        End If
                                    End If
                                ElseIf k = List_Of_Files(i).Document.Rows.Count - 1 Or dt > dtb Then
                                    If value_is_count = True Then
                                        dt_result.Rows(j).Item(i + 1) = max_value
                                    End If
                                    max_value = 0
                                    value_is_count = False
                                    last_saved_row = k
                                    Exit For
                                End If
                            Next

                            'pokud hodnota existuje, pak ji vložit do řádku počítaného roku j
                            If value_is_count = True Then
                                dt_result.Rows(j).Item(i + 1) = max_value
                            End If

                        ' Sums the values and counts the rows in the window, then writes their
                        ' quotient. For example, the values 2, 4 and 9 give 5.
                        Case "Avg"
                            Dim value_is_count As Boolean = False
                            Dim avg_value As Decimal = 0
                            Dim avg_value_count As Integer = 0

                            For k As Integer = last_saved_row To List_Of_Files(i).Document.Rows.Count - 1

                                Dim dt As DateTime
                                dt = List_Of_Files(i).Document.Rows(k).Item(0)

                                If dt >= dta And dt <= dtb Then

                                    avg_value = avg_value + List_Of_Files(i).Document.Rows(k).Item(1)
                                    avg_value_count = avg_value_count + 1
                                    value_is_count = True

                                ElseIf k = List_Of_Files(i).Document.Rows.Count - 1 Or dt > dtb Then

                                    If value_is_count = True Then
                                        dt_result.Rows(j).Item(i + 1) = avg_value / avg_value_count
                                    End If
                                    avg_value = 0
                                    avg_value_count = 0
                                    last_saved_row = k
                                    Exit For

                                End If

                            Next

                            'pokud hodnota existuje, pak ji vložit do řádku počítaného roku j
                            If value_is_count = True Then
                                ' The early-exit branch zeroes the count but leaves the flag set,
                                ' so this count check is what keeps that path from dividing by
                                ' zero.
                                If avg_value_count > 0 Then
                                    dt_result.Rows(j).Item(i + 1) = avg_value / avg_value_count
                                End If
                            End If

                        ' Adds the column-1 values of the rows in the window. Years with no rows
                        ' in the window stay DBNull, not 0.
                        Case "Sum"
                            Dim value_is_count As Boolean = False
                            Dim sum_value As Decimal = 0

                            For k As Integer = last_saved_row To List_Of_Files(i).Document.Rows.Count - 1

                                Dim dt As DateTime
                                dt = List_Of_Files(i).Document.Rows(k).Item(0)

                                If dt >= dta And dt <= dtb Then

                                    sum_value = sum_value + List_Of_Files(i).Document.Rows(k).Item(1)
                                    value_is_count = True

                                ElseIf k = List_Of_Files(i).Document.Rows.Count - 1 Or dt > dtb Then

                                    If value_is_count = True Then
                                        dt_result.Rows(j).Item(i + 1) = sum_value
                                    End If
                                    sum_value = 0
                                    value_is_count = False
                                    last_saved_row = k
                                    Exit For

                                End If

                            Next

                            'pokud hodnota existuje, pak ji vložit do řádku počítaného roku j
                            If value_is_count = True Then
                                dt_result.Rows(j).Item(i + 1) = sum_value
                            End If

                        ' Counts the rows dated inside the window, regardless of their values, and
                        ' stores the integer count in the Decimal column.
                        Case "Count"
                            Dim value_is_count As Boolean = False
                            Dim sum_value As Integer = 0

                            For k As Integer = last_saved_row To List_Of_Files(i).Document.Rows.Count - 1

                                Dim dt As DateTime
                                dt = List_Of_Files(i).Document.Rows(k).Item(0)

                                If dt >= dta And dt <= dtb Then

                                    sum_value = sum_value + 1
                                    value_is_count = True

                                ElseIf k = List_Of_Files(i).Document.Rows.Count - 1 Or dt > dtb Then

                                    If value_is_count = True Then
                                        dt_result.Rows(j).Item(i + 1) = sum_value
                                    End If
                                    sum_value = 0
                                    value_is_count = False
                                    last_saved_row = k
                                    Exit For

                                End If

                            Next

                            'pokud hodnota existuje, pak ji vložit do řádku počítaného roku j
                            If value_is_count = True Then
                                dt_result.Rows(j).Item(i + 1) = sum_value
                            End If

                    End Select

                Next
            Next

            ' Rows always exist here because the year loop runs at least once, from min_year up to
            ' max_year.
            If dt_result.Rows.Count > 0 Then
                ' Increments the shared application counter and uses its new value as the document
                ' ID.
                Dim New_Document_ID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                Dim DocumentCislo As String = ""

                ' A single source keeps the part of its name before the first dot, plus the new
                ' ID. For example, "Rain.3" with ID 7 becomes "Rain.7". Several sources give
                ' "Seasonal.<type>.<ID>" and the source text "From multiple files".
                If List_Of_Files.Count = 1 Then
                    Dim temp() As String = DocumentName.Split("."c)
                    DocumentCislo = temp(0) & "." & New_Document_ID
                ElseIf List_Of_Files.Count > 1 Then
                    DocumentCislo = "Seasonal." & StatisticType & "." & New_Document_ID
                    DocumentSource = "From multiple files"
                End If

                ' The new document wraps dt_result directly and is labelled with the operation
                ' "Statistic.InTime.Seasonal." plus the statistic type.
                Dim newdocument As New MyDataClass.MyDocumentClass(New_Document_ID, False, "Created", False, Nothing, DocumentCislo, DocumentSource, "Statistic.InTime.Seasonal." & StatisticType, "", DateTime.Now, "", DocumentName, dt_result)

                My.Application.MyDocuments.Add(newdocument)

                ' The history row links the first source document's name, the operation and the
                ' new document's name under the new ID, and the main window's log and panels are
                ' refreshed afterwards.
                Dim newHistoryRow As New MyDataClass.MyProcessingClass(New_Document_ID, DocumentName, "Statistic.InTime.Seasonal." & StatisticType, newdocument.DocumentName)
                My.Application.ProcessingHistory.Add(newHistoryRow)
                vw.Log_Reload("OK", "Statistic.InTime.Seasonal." & StatisticType)

                ' The content control and the dock pane are both tagged with the document ID,
                ' tying the pane to its entry in MyDocuments.
                Dim NewWindowContent As New WindowContent
                NewWindowContent.Tag = newdocument.DocumentID

                Dim DocPane As New AvalonDock.DocumentContent
                DocPane.Title = newdocument.DocumentName
                DocPane.Tag = newdocument.DocumentID

                ' The pane icon is chosen by whether the document counts as opened from a file or
                ' created by processing.
                If newdocument.DocumentType = "Opened" Then
                    DocPane.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    DocPane.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                DocPane.Content = NewWindowContent
                ' The pane is shown in the main window's dock panel before ZobrazData receives the
                ' document ID to fill the content.
                DocPane.Show(vw.myDockPanel)

                NewWindowContent.ZobrazData(newdocument.DocumentID)

                DocPane.Focus()

                ' Closing, active-document changes and initialization of the pane all route to the
                ' main window's ribbon handler.
                AddHandler DocPane.Closing, AddressOf vw.RibbonCommand_Window_CloseContextual
                AddHandler DocPane.IsActiveDocumentChanged, AddressOf vw.RibbonCommand_Window_CloseContextual
                AddHandler DocPane.Initialized, AddressOf vw.RibbonCommand_Window_CloseContextual

                vw.DocumentList.Reload()
                vw.ProcessesHistory.Reload()
                Cursor = Input.Cursors.Arrow

                ' The dialog closes after a successful run only when the application-wide
                ' auto-close option is set, otherwise it stays open for another calculation.
                If My.Application.FormAutoClose Then
                    Close()
                End If
            End If
        End If
        ' Restores the cursor on every path, including the one where no series was selected.
        Cursor = Input.Cursors.Arrow
    End Sub


End Class

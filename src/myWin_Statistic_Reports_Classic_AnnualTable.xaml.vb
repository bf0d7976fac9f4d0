' Builds annual day-by-month tables from the time-series documents held in
' My.Application.MyDocuments. On load, the combo box lists the names of series documents. Choosing
' one lists the years found in its first (date) column. The generate button or F5 then works
' through each checked year: it condenses the second column per calendar day with the chosen
' statistic into a 31 by 12 grid, followed by Min, Avg, Max and Sum rows. Each result becomes a
' new created document, is recorded in the processing history and opens as a docked window in the
' main window. Both the year list and the per-year scan assume the source rows are sorted by
' ascending date.
Imports System.Data
Imports System.Data.SqlClient
Imports System
Imports Microsoft.Win32
Imports AvalonDock


''' <summary>
''' Interaction logic for myWin_Statistic_Reports_Classic_AnnualTable.xaml
''' </summary>
Public Class myWin_Statistic_Reports_Classic_AnnualTable


    ''' <summary>
    ''' Closes the dialog without generating anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub myWin_Statistic_Reports_Classic_AnnualTable_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the dialog; F5 runs generation exactly like the button, passing Nothing
        ' because Button1_Click never reads its arguments.
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Only documents flagged as series are offered. The other handlers find a document again by
    ''' this name, so two series documents sharing a name resolve to the first one in the
    ''' collection.
    ''' </summary>
    Private Sub myWin_Statistic_Reports_Classic_AnnualTable_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        'Vytvorenie zoznamu dokumentov
        Dim Pomocny_list As New List(Of String)
        'Zoznam aktualnych upravovacich okien
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries = True Then
                Pomocny_list.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        cb_Document.ItemsSource = Pomocny_list
    End Sub

    Private Sub cb_Document_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_Document.SelectionChanged
        Dim Pom_Document As DataTable
        Dim Pom_Date As Date
        Dim List_Years As New List(Of Integer)
        For o = 0 To My.Application.MyDocuments.Count - 1
            ' The match tests both the series flag and the displayed name, the same test
            ' Button1_Click uses, so both handlers pick the same document.
            If My.Application.MyDocuments(o).IsSeries = True And My.Application.MyDocuments(o).DocumentName = cb_Document.SelectedItem Then
                Pom_Document = My.Application.MyDocuments(o).Document
                Exit For
            End If
        Next
        'Najdenie zoznamu moznych rokov
        Pom_Date = Pom_Document.Rows(0)(0)
        ' Column 0 of each row is read as a Date, and the first row seeds the year list.
        List_Years.Add(Pom_Date.Year)
        For y = 1 To Pom_Document.Rows.Count - 1
            Pom_Date = Pom_Document.Rows(y)(0)
            ' A year is added only when it is greater than the last year added, which assumes rows
            ' in ascending date order; e.g. rows dated in 2019, 2019, 2020 and 2021 give 2019,
            ' 2020, 2021, while a 2018 row after them would not be listed.
            If Pom_Date.Year > List_Years(List_Years.Count - 1) Then
                List_Years.Add(Pom_Date.Year)
            End If
        Next
        'Vypisanie zoznamu
        chck_Years.ItemsSource = Nothing
        ' ItemsSource is reset to Nothing first so that the check list drops the previous
        ' document's years before the new list is bound.
        chck_Years.ItemsSource = List_Years
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        'Overenie splnenia parametrov
        If cb_Document.SelectedIndex < 0 Then
            MessageBox.Show("Select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If chck_Years.CheckedItems.Count = 0 Then
            MessageBox.Show("Select year(-s) for annual report generation.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        ' The index chosen here selects the statistic below: 0 minimum, 1 maximum, 2 average, 3
        ' sum, 4 count.
        If cb_ValuesTypes.SelectedIndex < 0 Then
            MessageBox.Show("Select the types of values that you want to use for annual report.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        'Hladanie dokumentu
        Dim Pom_InpuDocument As MyDataClass.MyDocumentClass = Nothing
        For o = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(o).IsSeries = True And My.Application.MyDocuments(o).DocumentName = cb_Document.SelectedItem Then
                Pom_InpuDocument = My.Application.MyDocuments(o)
                Exit For
            End If
        Next
        'Vypocet
        Me.Cursor = Cursors.Wait
        ' If no document matched, nothing is generated and only the cursor is restored at the end.
        If IsNothing(Pom_InpuDocument) = False Then
            ' A separate report document is produced for each checked year.
            For v = 0 To chck_Years.CheckedItems.Count - 1
                Dim Parent As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                'Definovanie noveho vystupneho dokumentu
                Dim Pom_ReportDocument_Table As New DataTable
                ' Output layout: a string "Day" column followed by twelve Decimal month columns
                ' Jan to Dec, so column index c + 1 holds month c + 1.
                Pom_ReportDocument_Table = New DataTable("Series")
                Dim col_Pom As New DataColumn("Day")
                col_Pom.DataType = System.Type.GetType("System.String")
                Pom_ReportDocument_Table.Columns.Add(col_Pom)
                Dim Month_Pom(11) As String
                Month_Pom(0) = "Jan"
                Month_Pom(1) = "Feb"
                Month_Pom(2) = "Mar"
                Month_Pom(3) = "Apr"
                Month_Pom(4) = "May"
                Month_Pom(5) = "Jun"
                Month_Pom(6) = "Jul"
                Month_Pom(7) = "Aug"
                Month_Pom(8) = "Sep"
                Month_Pom(9) = "Oct"
                Month_Pom(10) = "Nov"
                Month_Pom(11) = "Dec"
                For i = 1 To 12
                    Dim New_Column As New DataColumn(Month_Pom(i - 1))
                    New_Column.DataType = System.Type.GetType("System.Decimal")
                    Pom_ReportDocument_Table.Columns.Add(New_Column)
                Next
                Dim Pom_DocumentName As String = Pom_InpuDocument.DocumentName
                Dim Pom_DocumentSource As String = Pom_InpuDocument.DocumentSource
                'Vytvorenie radov
                For d = 0 To 30
                    Dim New_DataRow As DataRow
                    New_DataRow = Pom_ReportDocument_Table.NewRow()
                    New_DataRow(0) = d + 1
                    Pom_ReportDocument_Table.Rows.Add(New_DataRow)
                Next
                ' The four summary rows always sit at indices 31 to 34 (Min, Avg, Max, Sum), which
                ' the summary loop below writes by fixed index.
                Dim Min_rad As DataRow = Pom_ReportDocument_Table.NewRow
                Min_rad(0) = "Min"
                Pom_ReportDocument_Table.Rows.Add(Min_rad)
                Dim Avg_rad As DataRow = Pom_ReportDocument_Table.NewRow
                Avg_rad(0) = "Avg"
                Pom_ReportDocument_Table.Rows.Add(Avg_rad)
                Dim Max_rad As DataRow = Pom_ReportDocument_Table.NewRow
                Max_rad(0) = "Max"
                Pom_ReportDocument_Table.Rows.Add(Max_rad)
                Dim Sum_rad As DataRow = Pom_ReportDocument_Table.NewRow
                Sum_rad(0) = "Sum"
                Pom_ReportDocument_Table.Rows.Add(Sum_rad)
                'Vyplnanie vystupneho dokumentu
                Dim Pomocny_Datum As Date
                Select Case cb_ValuesTypes.SelectedIndex
                    Case 0 'Vyber min
                        ' The matrix is indexed (month - 1, day - 1). An unset cell compares equal
                        ' to "", so the first reading of a day is stored directly and a later one
                        ' replaces it only when smaller.
                        Dim Pom_Matrix(11, 30) As String
                        For Each Row In Pom_InpuDocument.Document.Rows
                            Pomocny_Datum = Row(0)
                            If Pomocny_Datum.Year = chck_Years.CheckedItems.Item(v) Then
                                If Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = "" Then
                                    Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Row(1)
                                ElseIf Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) > Row(1) Then
                                    Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Row(1)
                                End If
                            ElseIf Pomocny_Datum.Year > chck_Years.CheckedItems.Item(v) Then
                                ' Because rows are assumed to be in ascending date order, the scan
                                ' stops at the first row past the selected year instead of reading
                                ' the rest of the document.
                                Exit For
                            End If
                        Next
                        'Zapisanie hodnot do vystupnej tabulky
                        For r = 0 To 30
                            For c = 0 To 11
                                ' Cells that never received a reading stay DBNull in the output,
                                ' and the summary loop relies on that to skip them.
                                If Pom_Matrix(c, r) <> Nothing Then
                                    Pom_ReportDocument_Table.Rows(r)(c + 1) = Pom_Matrix(c, r)
                                End If
                            Next
                        Next
                    Case 1 'Vyber max
                        Dim Pom_Matrix(11, 30) As String
                        For Each Row In Pom_InpuDocument.Document.Rows
                            Pomocny_Datum = Row(0)
                            If Pomocny_Datum.Year = chck_Years.CheckedItems.Item(v) Then
                                If Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = "" Then
                                    Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Row(1)
                                ElseIf Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) < Row(1) Then
                                    Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Row(1)
                                End If
                            ElseIf Pomocny_Datum.Year > chck_Years.CheckedItems.Item(v) Then
                                Exit For
                            End If
                        Next
                        'Zapisanie hodnot do vystupnej tabulky
                        For r = 0 To 30
                            For c = 0 To 11
                                If Pom_Matrix(c, r) <> Nothing Then
                                    Pom_ReportDocument_Table.Rows(r)(c + 1) = Pom_Matrix(c, r)
                                End If
                            Next
                        Next
                    Case 2 'Priemer
                        ' One matrix accumulates the readings of each day and the other counts
                        ' them; e.g. readings 2, 4 and 6 on 5 March give 12 / 3 = 4 in row 4 of
                        ' the Mar column.
                        Dim Pom_Matrix_Value(11, 30) As String
                        Dim Pom_Matrix_Num(11, 30) As String
                        For Each Row In Pom_InpuDocument.Document.Rows
                            Pomocny_Datum = Row(0)
                            If Pomocny_Datum.Year = chck_Years.CheckedItems.Item(v) Then
                                Pom_Matrix_Value(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Pom_Matrix_Value(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) + Row(1)
                                Pom_Matrix_Num(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Pom_Matrix_Num(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) + 1
                            ElseIf Pomocny_Datum.Year > chck_Years.CheckedItems.Item(v) Then
                                Exit For
                            End If
                        Next
                        'Zapisanie hodnot do vystupnej tabulky
                        For r = 0 To 30
                            For c = 0 To 11
                                If Pom_Matrix_Value(c, r) <> Nothing Then
                                    ' A cell is written only when readings were found, so the
                                    ' divisor here is at least 1.
                                    Pom_ReportDocument_Table.Rows(r)(c + 1) = Pom_Matrix_Value(c, r) / Pom_Matrix_Num(c, r)
                                End If
                            Next
                        Next
                    Case 3 'Sucet
                        Dim Pom_Matrix(11, 30) As String
                        For Each Row In Pom_InpuDocument.Document.Rows
                            Pomocny_Datum = Row(0)
                            If Pomocny_Datum.Year = chck_Years.CheckedItems.Item(v) Then
                                ' Each reading of the year is added to its day's cell, giving a
                                ' daily total.
                                Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) + Row(1)
                            ElseIf Pomocny_Datum.Year > chck_Years.CheckedItems.Item(v) Then
                                Exit For
                            End If
                        Next
                        'Zapisanie hodnot do vystupnej tabulky
                        For r = 0 To 30
                            For c = 0 To 11
                                If Pom_Matrix(c, r) <> Nothing Then
                                    Pom_ReportDocument_Table.Rows(r)(c + 1) = Pom_Matrix(c, r)
                                End If
                            Next
                        Next
                    Case 4 'pocet
                        Dim Pom_Matrix(11, 30) As String
                        For Each Row In Pom_InpuDocument.Document.Rows
                            Pomocny_Datum = Row(0)
                            If Pomocny_Datum.Year = chck_Years.CheckedItems.Item(v) Then
                                ' Counts the readings per day regardless of their values; e.g. 24
                                ' hourly rows for one date give 24.
                                Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) = Pom_Matrix(Pomocny_Datum.Month - 1, Pomocny_Datum.Day - 1) + 1
                            ElseIf Pomocny_Datum.Year > chck_Years.CheckedItems.Item(v) Then
                                Exit For
                            End If
                        Next
                        'Zapisanie hodnot do vystupnej tabulky
                        For r = 0 To 30
                            For c = 0 To 11
                                If Pom_Matrix(c, r) <> Nothing Then
                                    Pom_ReportDocument_Table.Rows(r)(c + 1) = Pom_Matrix(c, r)
                                End If
                            Next
                        Next
                End Select
                'Summary cell
                Dim Pom_Min As Decimal
                Dim Pom_Max As Decimal
                Dim Pom_Sum As Decimal
                Dim Average_count As Decimal
                ' For each month column the non-empty day cells are scanned. Average_count serves
                ' both as the counter and, while still 0, as the signal that the current cell is
                ' the first one, so Min and Max are seeded from it.
                For c = 1 To 12
                    For r = 0 To 30
                        If Information.IsDBNull(Pom_ReportDocument_Table.Rows(r)(c)) = False Then
                            If Average_count = 0 Then
                                Pom_Min = Pom_ReportDocument_Table.Rows(r)(c)
                            ElseIf Pom_Min > Pom_ReportDocument_Table.Rows(r)(c) Then
                                Pom_Min = Pom_ReportDocument_Table.Rows(r)(c)
                            End If
                            If Average_count = 0 Then
                                Pom_Max = Pom_ReportDocument_Table.Rows(r)(c)
                            ElseIf Pom_Max < Pom_ReportDocument_Table.Rows(r)(c) Then
                                Pom_Max = Pom_ReportDocument_Table.Rows(r)(c)
                            End If
                            Pom_Sum = Pom_Sum + Pom_ReportDocument_Table.Rows(r)(c)
                            Average_count = Average_count + 1
                        End If
                    Next
                    ' Comparing Average_count with Nothing means comparing it with 0, so a month
                    ' without data keeps empty summary cells. Example: January cells 3, 5 and 1
                    ' give Min 1, Avg 3, Max 5, Sum 9. Avg is the mean of the daily cells, not of
                    ' the raw readings.
                    If Average_count <> Nothing Then
                        Pom_ReportDocument_Table.Rows(31)(c) = Pom_Min
                        Pom_ReportDocument_Table.Rows(32)(c) = Pom_Sum / Average_count
                        Pom_ReportDocument_Table.Rows(33)(c) = Pom_Max
                        Pom_ReportDocument_Table.Rows(34)(c) = Pom_Sum
                    End If
                    ' Setting these Decimals to Nothing makes them 0, so the next month starts
                    ' fresh.
                    Pom_Min = Nothing
                    Pom_Max = Nothing
                    Pom_Sum = Nothing
                    Average_count = Nothing
                Next
                'Kontrola existencie hodnot v tabulke
                If Pom_ReportDocument_Table.Rows.Count > 0 Then
                    'Vytvorenie noveho dokumentu
                    Dim Number_of_NewDocument As Integer = My.Application.PocitadloDocumentov + 1
                    ' The shared document counter is advanced so that each report gets a new ID,
                    ' which is also appended to the new name.
                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    'Vytvorenie meno pre dokument
                    Dim DocuemntName_Ak_new As String = ""
                    Dim Pom_Field_Name() As String = Pom_DocumentName.Split(New Char() {"."c})
                    ' The new name keeps the text before the first dot of the source name; e.g.
                    ' source "Rain.3" with new ID 7 gives "Rain.7".
                    DocuemntName_Ak_new = Pom_Field_Name(0) & "." & CType(Number_of_NewDocument, Integer)
                    ' The report carries the operation name, a "Report for year ..." description
                    ' and the source name, and holds the newly built table.
                    Dim Pom_ReportDocument As New MyDataClass.MyDocumentClass(Number_of_NewDocument, False, "Created", False, Nothing, DocuemntName_Ak_new, Pom_DocumentSource, "Statistic.Specialized.Reports.Classic.AnnualTable", "", DateTime.Now, "Report for year " & chck_Years.CheckedItems.Item(v), Pom_DocumentName, Pom_ReportDocument_Table)
                    My.Application.MyDocuments.Add(Pom_ReportDocument)
                    'Lod 
                    Dim Novy_Lod As New MyDataClass.MyProcessingClass(Number_of_NewDocument, Pom_DocumentName, "Statistic.Specialized.Reports.Classic.AnnualTable", Pom_ReportDocument.DocumentName)
                    ' The processing history records which source document produced which report
                    ' under this operation.
                    My.Application.ProcessingHistory.Add(Novy_Lod)
                    'Log
                    Parent.Log_Reload("OK", "Statistic.Specialized.Reports.Classic.AnnualTable")
                    'Vytvorenie noveho okna
                    Dim PomOkno As New WindowContent
                    ' Both the content and its docked container carry the document ID, which links
                    ' the window back to its entry in MyDocuments.
                    PomOkno.Tag = Pom_ReportDocument.DocumentID
                    Dim Pom_Dok As New DocumentContent
                    Pom_Dok.Title = Pom_ReportDocument.DocumentName
                    Pom_Dok.Tag = Pom_ReportDocument.DocumentID
                    ' The icon depends on the document type: "Opened" documents get the open icon,
                    ' all others the created one.
                    If Pom_ReportDocument.DocumentType = "Opened" Then
                        Pom_Dok.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        Pom_Dok.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If
                    Pom_Dok.Content = PomOkno
                    Pom_Dok.Show(Parent.myDockPanel)
                    ' ZobrazData is called with the document ID after the document has been shown
                    ' in the main window's dock panel.
                    PomOkno.ZobrazData(Pom_ReportDocument.DocumentID)
                    Pom_Dok.Focus()
                    ' Closing, a change of active document and initialisation of this window all
                    ' route to the same handler of the main window.
                    AddHandler Pom_Dok.Closing, AddressOf Parent.RibbonCommand_Window_CloseContextual
                    AddHandler Pom_Dok.IsActiveDocumentChanged, AddressOf Parent.RibbonCommand_Window_CloseContextual
                    AddHandler Pom_Dok.Initialized, AddressOf Parent.RibbonCommand_Window_CloseContextual
                    'Reload seznamu aktualnych dokumentov
                    Parent.DocumentList.Reload()
                    ' The main window's document list and processing history views are reloaded so
                    ' that the new report appears in them.
                    Parent.ProcessesHistory.Reload()
                    'Koniec
                    Me.Cursor = Cursors.Arrow
                    ' When auto close is enabled, the dialog closes once a report has been
                    ' produced.
                    If My.Application.FormAutoClose = True Then
                        Me.Close()
                    End If
                End If
            Next
        End If
        ' Restores the cursor also on paths that produced no report, such as when no document
        ' matched.
        Me.Cursor = Cursors.Arrow
    End Sub
End Class

' Computes statistics about strictly rising and strictly falling runs in column 1 of time-series
' documents held in My.Application.MyDocuments, and stores each result as a new document. Each
' method resolves the selected IDs against that shared list, scans consecutive row pairs, and
' fills a DataTable. If the table has rows, it increments My.Application.PocitadloDocumentov and
' uses the new value as the created document's ID. It then appends the document and a matching
' MyProcessingClass entry to ProcessingHistory, and reports through MainWindow.Log_Reload. The
' TotalLength, Count and AverageLength methods put one row per selected series into a single
' output document and return its ID; the Length methods create one document per series listing
' each run's start date and length, and return the list of new IDs.
Imports System.Windows

Partial Module Basic
#Region "Properties - Series"
    ''' <summary>
    ''' Sums, per selected series, the number of points that lie in strictly rising runs. For values
    ''' 1,2,3,2,5 the runs are 1,2,3 (3 points) and 2,5 (2 points), giving 5. All selected series go
    ''' into one output document, whose ID is returned; the function returns Nothing, which is 0 for
    ''' an Integer, when no row was produced, for example when the selection is empty or holds only
    ''' non-series documents.
    ''' </summary>
    Public Function Properties_IncreasingSegments_TotalLenght(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim mainwin As MainWindow = Application.Current.MainWindow
        Dim table_result As New DataTable
        table_result = New DataTable("Series")
        Dim col1 As New DataColumn("Document")
        col1.DataType = System.Type.GetType("System.String")
        table_result.Columns.Add(col1)
        Dim col2 As New DataColumn("TotalLength")
        col2.DataType = System.Type.GetType("System.Int32")
        table_result.Columns.Add(col2)

        ' These keep the name and source of the most recently processed series; after the loop
        ' they name the output for a single selection and are recorded as the input name in the
        ' processing history.
        Dim documentname As String = ""
        Dim documentsource As String = ""
        Dim position As Integer = -1
        Dim file_doc As MyDataClass.MyDocumentClass
        ' Each selected ID is resolved by a linear search of the shared document list, and Exit
        ' For keeps the first document whose DocumentID matches.
        For i = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then
                    file_doc = My.Application.MyDocuments(j)
                    position = j
                    Exit For
                End If
            Next
            If IsNothing(file_doc) = False Then
                If file_doc.IsSeries = True Then
                    documentname = file_doc.DocumentName
                    documentsource = file_doc.DocumentSource

                    Dim Count As New Integer
                    Count = 0
                    ' The upper bound Rows.Count - 2 keeps m + 1 a valid row index; a document
                    ' with fewer than two rows never enters the loop, and its Count stays 0.
                    For m = 0 To file_doc.Document.Rows.Count - 2
                        ' Only column 1 is compared, and its values are converted to Decimal;
                        ' column 0 plays no part in this total.
                        Dim y1 As Decimal = file_doc.Document.Rows(m)(1)
                        Dim y2 As Decimal = file_doc.Document.Rows(m + 1)(1)
                        ' The comparison is strict, so equal neighbours neither start nor extend a
                        ' run; a flat step ends the current run.
                        If y1 < y2 Then  'rastuci usek v riadku m+1
                            ' The start adds 1, and the inner loop's first pass at k = m checks
                            ' the same pair again and adds another 1, so a run of r rising steps
                            ' adds r + 1, which is its number of points.
                            Count = Count + 1
                            ' Walks forward from the run's first pair while each next value is
                            ' strictly greater, extending Count one point per step.
                            For k = m To file_doc.Document.Rows.Count - 2
                                If file_doc.Document.Rows(k + 1)(1) > file_doc.Document.Rows(k)(1) Then
                                    Count = Count + 1
                                Else
                                    ' m = k - 1 makes the outer Next set m to k, so the scan
                                    ' resumes at the row where the run stopped, without skipping
                                    ' rows or counting points again.
                                    m = k - 1
                                    Exit For
                                End If
                                ' When the run reaches the last pair, m = k lets the outer Next
                                ' step past its bound and end the scan; Count is already positive
                                ' here because it was raised at the run's start.
                                If k = file_doc.Document.Rows.Count - 2 Then
                                    If Count > 0 Then
                                        m = k
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' Every series gets one row with its DocumentName, including a series with no
                    ' rising run, whose total is 0.
                    Dim newRow = table_result.NewRow()
                    newRow(0) = file_doc.DocumentName
                    newRow(1) = Count
                    table_result.Rows.Add(newRow)
                Else
                    ' A document that is not a series adds no row; the loop continues with the
                    ' next selected ID.
                    MessageBox.Show("(Properties.IncreasingSegments.TotalLength) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainwin.Log_Reload("Error", "(Properties.IncreasingSegments.TotalLength) Selected document is not time series.")
                End If
            End If
        Next
        ' An output document is created only if at least one selected series produced a row.
        If table_result.Rows.Count > 0 Then
            ' The counter is read plus one and then incremented, so pocitadlo equals the new
            ' counter value and serves as both the new document's ID and its name suffix.
            Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim documentname2 As String = ""
            ' With one selection the name is the input name before its first dot plus the counter,
            ' e.g. "prices.csv" with counter 7 gives "prices.7"; with several selections a fixed
            ' prefix is used and the source is marked as coming from more files.
            If SelectedDocuments.Count = 1 Then
                documentname2 = documentname.Split(".")(0) + "." + CStr(pocitadlo)
            ElseIf SelectedDocuments.Count > 1 Then
                documentname2 = "IncreasingSegments_TotalLength." + CStr(pocitadlo)
                documentsource = "From more files"
            End If
            ' The new document carries the operation key
            ' "Properties.IncreasingSegments.TotalLength", the name and source chosen above, and
            ' the result table.
            Dim newFile As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", False, Nothing, documentname2, documentsource, "Properties.IncreasingSegments.TotalLength", "", DateTime.Now, "", documentname, table_result)
            My.Application.MyDocuments.Add(newFile)
            ' The history entry links the new ID, the input document name, the operation key and
            ' the output document's name.
            Dim newProcessing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Properties.IncreasingSegments.TotalLength", newFile.DocumentName)
            My.Application.ProcessingHistory.Add(newProcessing)
            mainwin.Log_Reload("OK", "Properties.IncreasingSegments.TotalLength")
            Return pocitadlo
        End If
        ' Returning Nothing from an Integer function yields 0, which callers receive when nothing
        ' was created.
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists every strictly rising run of each selected series as a row of start date and number of
    ''' points. For values 5,3,4,6,1 it yields one row, with the date of the row holding 3 and a
    ''' length of 3 (points 3,4,6). Each series that has at least one run becomes its own document,
    ''' and the IDs of these documents are returned.
    ''' </summary>
    Public Function Properties_IncreasingSegments_Lenght(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim mainwin As MainWindow = Application.Current.MainWindow
        Dim result As New List(Of Integer)
        ' Each selected ID is handled on its own, with a fresh result table, so outputs from
        ' different series never mix.
        For it = 0 To SelectedDocuments.Count - 1
            Dim table_result As New DataTable
            table_result = New DataTable("Series")
            ' Column 0 of the output takes the date found in column 0 of the row where each run
            ' starts; column 1 holds the run's point count.
            Dim col1 As New DataColumn("Date")
            col1.DataType = System.Type.GetType("System.DateTime")
            table_result.Columns.Add(col1)
            Dim col2 As New DataColumn("Length")
            col2.DataType = System.Type.GetType("System.Decimal")
            table_result.Columns.Add(col2)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim position As Integer = -1
            Dim file_doc As MyDataClass.MyDocumentClass
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(it) Then
                    file_doc = My.Application.MyDocuments(i)
                    position = i
                    Exit For
                End If
            Next
            If IsNothing(file_doc) = False Then
                If file_doc.IsSeries = True Then
                    documentname = file_doc.DocumentName
                    documentsource = file_doc.DocumentSource
                    For m = 0 To file_doc.Document.Rows.Count - 2
                        Dim y1 As Decimal = file_doc.Document.Rows(m)(1)
                        Dim y2 As Decimal = file_doc.Document.Rows(m + 1)(1)
                        If y1 < y2 Then  'rastuci usek v riadku m+1
                            ' Count starts at 1 for the run's first point, and the inner loop's
                            ' first pass at k = m adds the second point.
                            Dim Count As New Integer
                            Count = 1
                            For k = m To file_doc.Document.Rows.Count - 2
                                If file_doc.Document.Rows(k + 1)(1) > file_doc.Document.Rows(k)(1) Then
                                    Count = Count + 1
                                Else
                                    ' The run has ended: a row records the date of row m, the
                                    ' run's first point, together with its point count.
                                    Dim newRow As DataRow = table_result.NewRow()
                                    newRow(0) = file_doc.Document.Rows(m)(0)
                                    newRow(1) = Count
                                    table_result.Rows.Add(newRow)
                                    ' m = k - 1 makes the outer Next resume at row k, the last
                                    ' point of the finished run.
                                    m = k - 1
                                    Count = 0
                                    Exit For
                                End If
                                ' If data runs out while the values are still rising, this branch
                                ' records the final run and sets m = k so that the outer loop
                                ' ends.
                                If k = file_doc.Document.Rows.Count - 2 Then
                                    If Count > 0 Then
                                        Dim newRow As DataRow = table_result.NewRow()
                                        newRow(0) = file_doc.Document.Rows(m)(0)
                                        newRow(1) = Count
                                        table_result.Rows.Add(newRow)
                                        m = k
                                        Count = 0
                                    End If
                                End If
                            Next
                        End If
                    Next
                Else
                    MessageBox.Show("(Properties.IncreasingSegments.Length) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainwin.Log_Reload("Error", "(Properties.IncreasingSegments.Length) Selected document is not time series.")
                End If
                ' The check sits inside the found-document block, so output is created per series;
                ' a non-series document leaves the table empty and creates nothing.
                If table_result.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1
                    Dim documentname2 As String = ""
                    ' The output name is the input name up to its first dot, followed by the
                    ' counter value.
                    documentname2 = documentname.Split(".")(0) + "." + CStr(pocitadlo)
                    ' The fourth constructor argument is True here, whereas the summary methods
                    ' pass False.
                    Dim newFile As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, documentname2, documentsource, "Properties.IncreasingSegments.Length", "", DateTime.Now, "", documentname, table_result)
                    My.Application.MyDocuments.Add(newFile)
                    Dim newProcessing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Properties.IncreasingSegments.Length", newFile.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)
                    mainwin.Log_Reload("OK", "Properties.IncreasingSegments.Length")
                    ' IDs are collected in selection order; the list is empty when no series had a
                    ' rising run.
                    result.Add(pocitadlo)
                End If
            End If
        Next
        ' Callers get one ID for each created document, not one for each selected document.
        Return result
    End Function

    ''' <summary>
    ''' Counts, per selected series, how many strictly rising runs it has. For values 1,2,3,2,5 the
    ''' result is 2. All selected series share one output document, whose ID is returned, or Nothing
    ''' (0) if no row was produced.
    ''' </summary>
    Public Function Properties_IncreasingSegments_Count(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim mainwin As MainWindow = Application.Current.MainWindow
        Dim table_result As New DataTable
        table_result = New DataTable("Series")
        Dim col1 As New DataColumn("Document")
        col1.DataType = System.Type.GetType("System.String")
        table_result.Columns.Add(col1)
        Dim col2 As New DataColumn("Count")
        col2.DataType = System.Type.GetType("System.Int32")
        table_result.Columns.Add(col2)

        Dim documentname As String = ""
        Dim documentsource As String = ""
        Dim position As Integer = -1
        Dim file_doc As MyDataClass.MyDocumentClass
        For i = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then
                    file_doc = My.Application.MyDocuments(j)
                    position = j
                    Exit For
                End If
            Next
            If IsNothing(file_doc) = False Then
                If file_doc.IsSeries = True Then
                    documentname = file_doc.DocumentName
                    documentsource = file_doc.DocumentSource

                    Dim Count As New Integer
                    Count = 0
                    For m = 0 To file_doc.Document.Rows.Count - 2
                        Dim y1 As Decimal = file_doc.Document.Rows(m)(1)
                        Dim y2 As Decimal = file_doc.Document.Rows(m + 1)(1)
                        If y1 < y2 Then  'rastuci usek v riadku m+1
                            ' Each run adds exactly 1 when it starts; the inner loop below only
                            ' moves past the run.
                            Count = Count + 1
                            For k = m To file_doc.Document.Rows.Count - 2
                                ' The True branch is empty: only a non-rising step acts, by ending
                                ' the run.
                                If file_doc.Document.Rows(k + 1)(1) > file_doc.Document.Rows(k)(1) Then
                                Else
                                    ' The outer Next then resumes at row k, so every point of the
                                    ' run is skipped and the run is counted once.
                                    m = k - 1
                                    Exit For
                                End If
                                ' A run that reaches the last pair sets m = k unconditionally,
                                ' which ends the outer loop.
                                If k = file_doc.Document.Rows.Count - 2 Then
                                    m = k
                                End If
                            Next
                        End If
                    Next
                    ' Series with no rising run still get a row, with Count 0.
                    Dim newRow = table_result.NewRow()
                    newRow(0) = file_doc.DocumentName
                    newRow(1) = Count
                    table_result.Rows.Add(newRow)
                Else
                    MessageBox.Show("(Properties.IncreasingSegments.Count) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainwin.Log_Reload("Error", "(Properties.IncreasingSegments.Count) Selected document is not time series.")
                End If
            End If
        Next
        If table_result.Rows.Count > 0 Then
            Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim documentname2 As String = ""
            If SelectedDocuments.Count = 1 Then
                ' With one selection the output is named after that document; with several it gets
                ' a fixed prefix and a combined source.
                documentname2 = documentname.Split(".")(0) + "." + CStr(pocitadlo)
            ElseIf SelectedDocuments.Count > 1 Then
                documentname2 = "IncreasingSegments_Count." + CStr(pocitadlo)
                documentsource = "From more files"
            End If
            Dim newFile As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", False, Nothing, documentname2, documentsource, "Properties.IncreasingSegments.Count", "", DateTime.Now, "", documentname, table_result)
            My.Application.MyDocuments.Add(newFile)
            Dim newProcessing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Properties.IncreasingSegments.Count", newFile.DocumentName)
            My.Application.ProcessingHistory.Add(newProcessing)
            mainwin.Log_Reload("OK", "Properties.IncreasingSegments.Count")
            Return pocitadlo
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives, per selected series, the average number of points in its strictly falling runs. For
    ''' values 5,3,1,4,2 the runs 5,3,1 and 4,2 hold 5 points in 2 runs, giving 2.5. The results
    ''' share one output document, whose ID is returned, or Nothing (0) if no row was produced.
    ''' </summary>
    Public Function Properties_DecreasingSegments_AverageLenght(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim mainwin As MainWindow = Application.Current.MainWindow
        Dim table_result As New DataTable
        table_result = New DataTable("Series")
        Dim col1 As New DataColumn("Document")
        col1.DataType = System.Type.GetType("System.String")
        table_result.Columns.Add(col1)
        Dim col2 As New DataColumn("AverageLength")
        col2.DataType = System.Type.GetType("System.Decimal")
        table_result.Columns.Add(col2)

        Dim documentname As String = ""
        Dim documentsource As String = ""
        Dim position As Integer = -1
        Dim file_doc As MyDataClass.MyDocumentClass
        For i = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then
                    file_doc = My.Application.MyDocuments(j)
                    position = j
                    Exit For
                End If
            Next
            If IsNothing(file_doc) = False Then
                If file_doc.IsSeries = True Then
                    documentname = file_doc.DocumentName
                    documentsource = file_doc.DocumentSource
                    ' count totals the points across all falling runs, and saved_counts counts the
                    ' runs; their quotient is the average.
                    Dim count As Integer = 0
                    Dim saved_counts As Integer = 0
                    For m = 0 To file_doc.Document.Rows.Count - 2
                        Dim y1 As Decimal = file_doc.Document.Rows(m)(1)
                        Dim y2 As Decimal = file_doc.Document.Rows(m + 1)(1)
                        ' Only a strict fall starts a run, so equal neighbours act as a break.
                        If y1 > y2 Then  'klesajuci usek
                            ' Each run raises saved_counts once; count gets 1 here and 1 more at k
                            ' = m for the same pair, so a run adds its number of points.
                            saved_counts = saved_counts + 1
                            count = count + 1
                            For k = m To file_doc.Document.Rows.Count - 2
                                If file_doc.Document.Rows(k + 1)(1) < file_doc.Document.Rows(k)(1) Then
                                    count = count + 1
                                Else
                                    ' Resumes the outer scan at row k, the last point of the run
                                    ' that just ended.
                                    m = k - 1
                                    Exit For
                                End If
                                ' Reaching the final pair inside a run sets m = k, which ends the
                                ' outer loop.
                                If k = file_doc.Document.Rows.Count - 2 Then
                                    If count > 0 Then
                                        m = k
                                    End If
                                End If
                            Next
                        End If
                    Next
                    Dim newRow = table_result.NewRow()
                    newRow(0) = file_doc.DocumentName
                    If saved_counts > 0 Then
                        ' In Visual Basic, / applied to two Integers gives a floating-point
                        ' result, so 5 and 2 give 2.5 rather than 2; the value is stored in the
                        ' Decimal column.
                        newRow(1) = count / saved_counts
                    Else
                        ' With no falling run the average is written as 0, so no division by zero
                        ' takes place.
                        newRow(1) = 0
                    End If
                    table_result.Rows.Add(newRow)
                Else
                    MessageBox.Show("(Properties.DecreasingSegments.AverageLength) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainwin.Log_Reload("Error", "(Properties.DecreasingSegments.AverageLength) Selected document is not time series.")
                End If
            End If
        Next
        ' Output is created only when at least one selected series produced a row.
        If table_result.Rows.Count > 0 Then
            Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim documentname2 As String = ""
            If SelectedDocuments.Count = 1 Then
                documentname2 = documentname.Split(".")(0) + "." + CStr(pocitadlo)
            ElseIf SelectedDocuments.Count > 1 Then
                documentname2 = "DecreasingSegments_AverageLength." + CStr(pocitadlo)
                documentsource = "From more files"
            End If
            Dim newFile As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", False, Nothing, documentname2, documentsource, "Properties.DecreasingSegments.AverageLength", "", DateTime.Now, "", documentname, table_result)
            My.Application.MyDocuments.Add(newFile)
            Dim newProcessing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Properties.DecreasingSegments.AverageLength", newFile.DocumentName)
            My.Application.ProcessingHistory.Add(newProcessing)
            mainwin.Log_Reload("OK", "Properties.DecreasingSegments.AverageLength")
            Return pocitadlo
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Sums, per selected series, the number of points in strictly falling runs, mirroring the
    ''' increasing total with the comparisons reversed. For values 5,3,1,4,2 the total is 3 + 2 = 5.
    ''' Returns the ID of the single output document, or Nothing (0) if no row was produced.
    ''' </summary>
    Public Function Properties_DecreasingSegments_TotalLenght(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim mainwin As MainWindow = Application.Current.MainWindow
        Dim table_result As New DataTable
        table_result = New DataTable("Series")
        Dim col1 As New DataColumn("Document")
        col1.DataType = System.Type.GetType("System.String")
        table_result.Columns.Add(col1)
        Dim col2 As New DataColumn("TotalLength")
        col2.DataType = System.Type.GetType("System.Int32")
        table_result.Columns.Add(col2)

        Dim documentname As String = ""
        Dim documentsource As String = ""
        Dim position As Integer = -1
        Dim file_doc As MyDataClass.MyDocumentClass
        For i = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then
                    file_doc = My.Application.MyDocuments(j)
                    position = j
                    Exit For
                End If
            Next
            If IsNothing(file_doc) = False Then
                If file_doc.IsSeries = True Then
                    documentname = file_doc.DocumentName
                    documentsource = file_doc.DocumentSource

                    Dim Count As New Integer
                    Count = 0
                    For m = 0 To file_doc.Document.Rows.Count - 2
                        Dim y1 As Decimal = file_doc.Document.Rows(m)(1)
                        Dim y2 As Decimal = file_doc.Document.Rows(m + 1)(1)
                        ' A strict fall starts a run; ties and rises do not.
                        If y1 > y2 Then  'klesajuci usek
                            ' Together with the repeated check at k = m, a run of r falling steps
                            ' adds r + 1 points.
                            Count = Count + 1
                            For k = m To file_doc.Document.Rows.Count - 2
                                If file_doc.Document.Rows(k + 1)(1) < file_doc.Document.Rows(k)(1) Then
                                    Count = Count + 1
                                Else
                                    ' Resumes the scan at the row where the fall stopped, so no
                                    ' point is counted twice.
                                    m = k - 1
                                    Exit For
                                End If
                                ' A run that lasts to the end sets m = k, so the outer loop stops
                                ' after this pass.
                                If k = file_doc.Document.Rows.Count - 2 Then
                                    If Count > 0 Then
                                        m = k
                                    End If
                                End If
                            Next
                        End If
                    Next
                    ' One row per series, with 0 when the series never falls.
                    Dim newRow = table_result.NewRow()
                    newRow(0) = file_doc.DocumentName
                    newRow(1) = Count
                    table_result.Rows.Add(newRow)
                Else
                    MessageBox.Show("(Properties.DecreasingSegments.TotalLength) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainwin.Log_Reload("Error", "(Properties.DecreasingSegments.TotalLength) Selected document is not time series.")
                End If
            End If
        Next
        If table_result.Rows.Count > 0 Then
            Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim documentname2 As String = ""
            ' The naming follows the same single-selection and multi-selection rules as the other
            ' summary methods.
            If SelectedDocuments.Count = 1 Then
                documentname2 = documentname.Split(".")(0) + "." + CStr(pocitadlo)
            ElseIf SelectedDocuments.Count > 1 Then
                documentname2 = "DecreasingSegments_TotalLength." + CStr(pocitadlo)
                documentsource = "From more files"
            End If
            Dim newFile As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", False, Nothing, documentname2, documentsource, "Properties.DecreasingSegments.TotalLength", "", DateTime.Now, "", documentname, table_result)
            My.Application.MyDocuments.Add(newFile)
            Dim newProcessing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Properties.DecreasingSegments.TotalLength", newFile.DocumentName)
            My.Application.ProcessingHistory.Add(newProcessing)
            mainwin.Log_Reload("OK", "Properties.DecreasingSegments.TotalLength")
            ' The returned ID is the counter value reserved above.
            Return pocitadlo
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Lists every strictly falling run of each selected series as a row of start date and point
    ''' count, one document per series. For values 2,5,3,1,4 it yields one row, with the date of the
    ''' row holding 5 and a length of 3 (points 5,3,1). Returns the IDs of the created documents in
    ''' selection order.
    ''' </summary>
    Public Function Properties_DecreasingSegments_Lenght(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim mainwin As MainWindow = Application.Current.MainWindow
        Dim result As New List(Of Integer)
        ' Each selection gets its own result table and, when that table has rows, its own output
        ' document.
        For it = 0 To SelectedDocuments.Count - 1
            Dim table_result As New DataTable
            table_result = New DataTable("Series")
            Dim col1 As New DataColumn("Date")
            col1.DataType = System.Type.GetType("System.DateTime")
            table_result.Columns.Add(col1)
            Dim col2 As New DataColumn("Length")
            col2.DataType = System.Type.GetType("System.Decimal")
            table_result.Columns.Add(col2)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim position As Integer = -1
            Dim file_doc As MyDataClass.MyDocumentClass
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(it) Then
                    file_doc = My.Application.MyDocuments(i)
                    position = i
                    Exit For
                End If
            Next
            If IsNothing(file_doc) = False Then
                If file_doc.IsSeries = True Then
                    documentname = file_doc.DocumentName
                    documentsource = file_doc.DocumentSource
                    For m = 0 To file_doc.Document.Rows.Count - 2
                        Dim y1 As Decimal = file_doc.Document.Rows(m)(1)
                        Dim y2 As Decimal = file_doc.Document.Rows(m + 1)(1)
                        ' A strict fall between rows m and m + 1 opens a run at row m.
                        If y1 > y2 Then  'klesajuci usek
                            Dim Count As New Integer
                            ' Count covers the first point here; the pass at k = m adds the
                            ' second.
                            Count = 1
                            For k = m To file_doc.Document.Rows.Count - 2
                                If file_doc.Document.Rows(k + 1)(1) < file_doc.Document.Rows(k)(1) Then
                                    Count = Count + 1
                                Else
                                    ' The fall has stopped: a row records the starting row's date
                                    ' and the run's point count.
                                    Dim newRow As DataRow = table_result.NewRow()
                                    newRow(0) = file_doc.Document.Rows(m)(0)
                                    newRow(1) = Count
                                    table_result.Rows.Add(newRow)
                                    ' m = k - 1 makes the outer Next resume at row k, where the
                                    ' run ended.
                                    m = k - 1
                                    Count = 0
                                    Exit For
                                End If
                                ' A run still falling at the last pair is recorded here, and m = k
                                ' ends the outer loop.
                                If k = file_doc.Document.Rows.Count - 2 Then
                                    If Count > 0 Then
                                        Dim newRow As DataRow = table_result.NewRow()
                                        newRow(0) = file_doc.Document.Rows(m)(0)
                                        newRow(1) = Count
                                        table_result.Rows.Add(newRow)
                                        m = k
                                        Count = 0
                                    End If
                                End If
                            Next
                        End If
                    Next
                Else
                    MessageBox.Show("(Properties.DecreasingSegments.Length) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainwin.Log_Reload("Error", "(Properties.DecreasingSegments.Length) Selected document is not time series.")
                End If
                ' A non-series document or a series without a fall leaves the table empty, so no
                ' document is created for it.
                If table_result.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1
                    Dim documentname2 As String = ""
                    ' The output is named after the input document up to its first dot, followed
                    ' by the counter value.
                    documentname2 = documentname.Split(".")(0) + "." + CStr(pocitadlo)
                    Dim newFile As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, documentname2, documentsource, "Properties.DecreasingSegments.Length", "", DateTime.Now, "", documentname, table_result)
                    My.Application.MyDocuments.Add(newFile)
                    Dim newProcessing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Properties.DecreasingSegments.Length", newFile.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)
                    mainwin.Log_Reload("OK", "Properties.DecreasingSegments.Length")
                    ' The new ID is added only when a document was actually created.
                    result.Add(pocitadlo)
                End If
            End If
        Next
        Return result
    End Function

#End Region
End Module

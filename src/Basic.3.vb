' Computes statistics on runs of equal consecutive values and on runs of strictly rising values,
' read from the second column of time-series documents, and publishes each result as a new
' document in the application's shared document list. Each function finds the selected IDs in
' My.Application.MyDocuments by a linear search on DocumentID. It scans the rows of each series
' document and fills a DataTable with the results. When at least one result row exists, it takes
' the next number from the shared counter My.Application.PocitadloDocumentov, registers the new
' document and a matching record in My.Application.ProcessingHistory, logs through the main
' window, and returns the new ID. A return of 0, or an empty list, means nothing was created.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Windows.Input

Partial Module Basic

#Region "Properties"
    'Properties.ConstantSegments.AverageLength
    Public Function Properties_ConstantSegments_AverageLenght(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim Mainform As MainWindow = Application.Current.MainWindow
        ' The busy cursor set here is restored to the arrow on both return paths at the end.
        Mainform.Cursor = Cursors.Wait
        Dim DataTable = New Data.DataTable
        DataTable = New Data.DataTable("Series")
        Dim typeName_string = Type.GetType("System.String")
        Dim typeName_decimal = Type.GetType("System.Decimal")

        Dim DocumentNameColumn = New Data.DataColumn("Document")
        DocumentNameColumn.DataType = typeName_string
        DataTable.Columns.Add(DocumentNameColumn)
        ' The result column is Decimal, so a fractional mean such as 2.5 is kept.
        Dim DocumentLenght_avg = New Data.DataColumn("AverageLength")
        DocumentLenght_avg.DataType = typeName_decimal
        DataTable.Columns.Add(DocumentLenght_avg)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim i As Integer = -1
        Dim Document As MyDataClass.MyDocumentClass
        ' Each selected ID is matched against the shared list by a linear search, and the first
        ' document with that DocumentID is used.
        For ID = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(ID) Then
                    Document = My.Application.MyDocuments(j)
                    i = j
                    Exit For
                End If
            Next
            If Not IsNothing(Document) Then
                If Document.IsSeries = True Then
                    DocumentName = Document.DocumentName
                    DocumentSource = Document.DocumentSource

                    Dim Current As Decimal
                    Dim [Next] As Decimal

                    ' Both totals are inferred as Integer and cover the whole series: Constant_sum
                    ' counts rows inside runs, and Constant_count counts runs.
                    Dim Constant_sum = 0
                    Dim Constant_count = 0
                    ' Visual Basic evaluates the upper bound once and allows k to be changed
                    ' inside the body, which is how the scan jumps past a finished run. The bound
                    ' Count - 2 keeps k + 1 a valid row index. A series with fewer than two rows
                    ' skips the loop and ends with a count of 0.
                    For k = 0 To Document.Document.Rows.Count - 2
                        Current = Document.Document.Rows(k).Item(1)
                        [Next] = Document.Document.Rows(k + 1).Item(1)
                        ' A run starts only where two neighbouring values are equal, so every run
                        ' counted here has at least 2 rows.
                        If Current = [Next] Then
                            Constant_count += 1
                            ' The inner scan starts at row k itself, so the run's first row is
                            ' included in Constant_sum.
                            For w = k To Document.Document.Rows.Count - 1
                                If Document.Document.Rows(w).Item(1) = Current Then
                                    Constant_sum += 1
                                Else
                                    ' Setting k to w - 1 makes the outer Next land on w, the first
                                    ' row with a different value, so that row can begin the next
                                    ' run.
                                    k = w - 1
                                    Exit For
                                End If
                                ' A run that reaches the last row has no differing row to stop it.
                                ' Here k becomes w - 1, and the outer Next then moves it to Count
                                ' - 1, past the outer bound, which ends the scan. Constant_sum is
                                ' already positive at this point because row k matched.
                                If w = Document.Document.Rows.Count - 1 Then
                                    If Constant_sum > 0 Then
                                        k = w - 1
                                    End If
                                End If
                            Next
                        End If
                    Next

                    Dim DataRow As Data.DataRow
                    DataRow = DataTable.NewRow
                    DataRow.Item(0) = Document.DocumentName
                    ' In Visual Basic, / on two Integers yields a Double, so 5 / 2 gives 2.5
                    ' rather than 2 before it is stored in the Decimal column. The If avoids
                    ' dividing by zero when no run was found.
                    DataRow.Item(1) = If(Constant_count > 0, Constant_sum / Constant_count, 0)
                    DataTable.Rows.Add(DataRow)
                Else
                    ' A non-series document adds no row, but the remaining selected documents are
                    ' still processed.
                    MessageBox.Show("(Properties.ConstantSegments.AverageLength) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Mainform.Log_Reload("Error", "(Properties.ConstantSegments.AverageLength) Selected document is not time series.")
                End If
            End If
        Next

        ' No document is created and the shared counter is not advanced when no selected document
        ' produced a row.
        If DataTable.Rows.Count > 0 Then
            ' The new ID is the counter plus one, and the counter is advanced immediately, so each
            ' later output receives a different number.
            Dim PocitadloDocumetov As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim DocumentName_out = ""
            ' With a single selection, the output name is the source name up to its first dot
            ' followed by the new ID; for example sales.csv with ID 7 becomes sales.7.
            ' DocumentName holds the name of the last series document processed.
            If SelectedDocuments.Count = 1 Then
                Dim DocumentName_list = DocumentName.Split(".")
                DocumentName_out = DocumentName_list(0) & "." & PocitadloDocumetov
            ElseIf SelectedDocuments.Count > 1 Then
                ' With several selections, a fixed prefix replaces the source name and the source
                ' is recorded as coming from more files.
                DocumentName_out = "CostantSegments_AverageLength." & PocitadloDocumetov
                DocumentSource = "From more files"
            End If

            ' The output document carries the new ID and the result table, and it names the source
            ' document and this operation.
            Dim MyDataDocument = New MyDataClass.MyDocumentClass(PocitadloDocumetov, False, "Created", False, Nothing,
                                                                        DocumentName_out, DocumentSource, "Properties.ConstantSegments.AverageLength", "",
                                                                        DateTime.Now, "", DocumentName, DataTable)
            My.Application.MyDocuments.Add(MyDataDocument)
            ' The processing record links the same ID to the source name, the operation label and
            ' the output name, so the history can trace which input produced which output.
            Dim MyDataProcessing = New MyDataClass.MyProcessingClass(PocitadloDocumetov, DocumentName, "Properties.ConstantSegments.AverageLength",
                                                                     MyDataDocument.DocumentName)
            My.Application.ProcessingHistory.Add(MyDataProcessing)

            Mainform.Log_Reload("OK", "Properties.ConstantSegments.AverageLength")

            Mainform.Cursor = Cursors.Arrow

            Return PocitadloDocumetov
        Else
            Mainform.Cursor = Cursors.Arrow
            ' A return of 0 tells the caller that no document was created.
            Return 0
        End If
    End Function
    'Properties.ConstantSegments.TotalLength
    Public Function Properties_ConstantSegments_TotalLenght(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim Mainform As MainWindow = Application.Current.MainWindow
        Mainform.Cursor = Cursors.Wait
        Dim DataTable = New Data.DataTable
        DataTable = New Data.DataTable("Series")
        Dim typeName_string = Type.GetType("System.String")
        Dim typeName_int = Type.GetType("System.Int32")

        Dim DocumentNameColumn = New Data.DataColumn("Document")
        DocumentNameColumn.DataType = typeName_string
        DataTable.Columns.Add(DocumentNameColumn)
        Dim DocumentLenght = New Data.DataColumn("TotalLength")
        DocumentLenght.DataType = typeName_int
        DataTable.Columns.Add(DocumentLenght)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim i As Integer = -1
        Dim Document As MyDataClass.MyDocumentClass
        For ID = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(ID) Then
                    Document = My.Application.MyDocuments(j)
                    i = j
                    Exit For
                End If
            Next
            If Not IsNothing(Document) Then
                If Document.IsSeries = True Then
                    DocumentName = Document.DocumentName
                    DocumentSource = Document.DocumentSource

                    Dim Current As Decimal
                    Dim [Next] As Decimal
                    ' One total covers every run in the series; runs are not counted separately
                    ' here.
                    Dim Constant_sum As Integer = 0
                    ' As in the average version, k is moved inside the body to skip a run once it
                    ' has been measured.
                    For k = 0 To Document.Document.Rows.Count - 2
                        Current = Document.Document.Rows(k).Item(1)
                        [Next] = Document.Document.Rows(k + 1).Item(1)
                        If Current = [Next] Then
                            For w = k To Document.Document.Rows.Count - 1
                                If Document.Document.Rows(w).Item(1) = Current Then
                                    Constant_sum += 1
                                Else
                                    ' The outer loop resumes at the first row after the run,
                                    ' because the following Next adds one to w - 1.
                                    k = w - 1
                                    Exit For
                                End If
                                ' When the run reaches the last row, moving k to w - 1 sends the
                                ' outer Next past its bound and ends the scan.
                                If w = Document.Document.Rows.Count - 1 Then
                                    If Constant_sum > 0 Then
                                        k = w - 1
                                    End If
                                End If
                            Next
                        End If
                    Next

                    Dim DataRow As Data.DataRow
                    DataRow = DataTable.NewRow
                    DataRow.Item(0) = Document.DocumentName
                    ' The total goes into the Int32 column; nothing is divided here.
                    DataRow.Item(1) = Constant_sum
                    DataTable.Rows.Add(DataRow)
                Else
                    MessageBox.Show("(Properties.ConstantSegments.TotalLength) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Mainform.Log_Reload("Error", "(Properties.ConstantSegments.TotalLength) Selected document is not time series.")
                End If
            End If
        Next

        ' Publishing follows the same steps as the average version: the counter advances only when
        ' at least one row exists.
        If DataTable.Rows.Count > 0 Then
            Dim PocitadloDocumetov As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            Dim DocumentName_out = ""
            If SelectedDocuments.Count = 1 Then
                Dim DocumentName_list = DocumentName.Split(".")
                DocumentName_out = DocumentName_list(0) & "." & PocitadloDocumetov
            ElseIf SelectedDocuments.Count > 1 Then
                ' The fixed prefix is used only when more than one document was selected.
                DocumentName_out = "ConstantSegments_TotalLength." & PocitadloDocumetov
                DocumentSource = "From more files"
            End If

            Dim MyDataDocument = New MyDataClass.MyDocumentClass(PocitadloDocumetov, False, "Created", False, Nothing,
                                                                        DocumentName_out, DocumentSource, "Properties.ConstantSegments.TotalLength", "",
                                                                        DateTime.Now, "", DocumentName, DataTable)
            My.Application.MyDocuments.Add(MyDataDocument)
            Dim MyDataProcessing = New MyDataClass.MyProcessingClass(PocitadloDocumetov, DocumentName, "Properties.ConstantSegments.TotalLength",
                                                                     MyDataDocument.DocumentName)
            My.Application.ProcessingHistory.Add(MyDataProcessing)

            Mainform.Log_Reload("OK", "Properties.ConstantSegments.TotalLength")

            Mainform.Cursor = Cursors.Arrow

            Return PocitadloDocumetov
        Else
            Mainform.Cursor = Cursors.Arrow
            Return 0
        End If
    End Function
    'Properties.ConstantSegments.Length
    Public Function Properties_ConstantSegments_Lenght(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim PoleDocuments As New List(Of Integer)
        Dim Mainform As MainWindow = Application.Current.MainWindow

        For ID = 0 To SelectedDocuments.Count - 1
            ' A fresh table is built for each selected document, so each output holds only that
            ' document's runs.
            Dim DataTable = New Data.DataTable
            DataTable = New Data.DataTable("Series")
            Dim DocumentDate As DataColumn = New Data.DataColumn("Date")
            ' The first-column value of a source row is stored here, so it must convert to
            ' DateTime.
            DocumentDate.DataType() = Type.GetType("System.DateTime")
            DataTable.Columns.Add(DocumentDate)
            Dim DocumentLenght = New Data.DataColumn("Length")
            DocumentLenght.DataType = Type.GetType("System.Decimal")
            DataTable.Columns.Add(DocumentLenght)

            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim i As Integer = -1
            Dim Document As MyDataClass.MyDocumentClass
            ' Each selected ID is looked up in the shared list, and the first document with that
            ' DocumentID is used.
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(ID) Then
                    Document = My.Application.MyDocuments(j)
                    i = j
                    Exit For
                End If
            Next

            If Not IsNothing(Document) Then
                If Document.IsSeries = True Then
                    DocumentName = Document.DocumentName
                    DocumentSource = Document.DocumentSource

                    Dim Current As Decimal
                    Dim [Next] As Decimal
                    For k = 0 To Document.Document.Rows.Count - 2
                        Current = Document.Document.Rows(k).Item(1)
                        [Next] = Document.Document.Rows(k + 1).Item(1)
                        If Current = [Next] Then
                            ' Constant_sum is declared inside the run branch, so each run is
                            ' measured from zero.
                            Dim Constant_sum As Integer = 0

                            For w = k To Document.Document.Rows.Count - 1
                                If Document.Document.Rows(w).Item(1) = Current Then
                                    Constant_sum += 1
                                Else
                                    ' The first differing row closes the run, and the run is
                                    ' written out keyed by row k, where it began.
                                    Dim DataRow As Data.DataRow
                                    DataRow = DataTable.NewRow
                                    DataRow.Item(0) = Document.Document.Rows(k).Item(0)
                                    DataRow.Item(1) = Constant_sum
                                    DataTable.Rows.Add(DataRow)

                                    ' The outer loop resumes at the differing row, since the
                                    ' following Next adds one to w - 1.
                                    k = w - 1
                                    Constant_sum = 0

                                    Exit For
                                End If

                                ' A run that reaches the last row never meets a differing row, so
                                ' it is written here. Moving k to w - 1 then sends the outer loop
                                ' past its bound.
                                If w = Document.Document.Rows.Count - 1 Then
                                    If Constant_sum > 0 Then
                                        Dim DataRow As Data.DataRow
                                        DataRow = DataTable.NewRow
                                        DataRow.Item(0) = Document.Document.Rows(k).Item(0)
                                        DataRow.Item(1) = Constant_sum
                                        DataTable.Rows.Add(DataRow)

                                        k = w - 1
                                        Constant_sum = 0
                                    End If
                                End If
                            Next
                        End If
                    Next
                Else
                    MessageBox.Show("(Properties.ConstantSegments.Length) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Mainform.Log_Reload("Error", "(Properties.ConstantSegments.Length) Selected document is not time series.")
                End If

                ' This check sits inside the per-document loop, so each series with at least one
                ' run gets its own ID. A series without runs, or a non-series document, produces
                ' no document.
                If DataTable.Rows.Count > 0 Then
                    Dim PocitadloDocumetov As Integer = My.Application.PocitadloDocumentov + 1
                    ' Each output document advances the shared counter separately.
                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    Dim DocumentName_out = ""
                    ' The name is always the source name up to its first dot plus the new ID,
                    ' because each output comes from exactly one document.
                    Dim DocumentName_list = DocumentName.Split(".")
                    DocumentName_out = DocumentName_list(0) & "." & PocitadloDocumetov


                    ' The fourth constructor argument is True here, while the aggregate functions
                    ' in this module pass False.
                    Dim MyDataDocument = New MyDataClass.MyDocumentClass(PocitadloDocumetov, False, "Created", True, Nothing,
                                                                            DocumentName_out, DocumentSource, "Properties.ConstantSegments.Length", "",
                                                                            DateTime.Now, "", DocumentName, DataTable)
                    My.Application.MyDocuments.Add(MyDataDocument)
                    Dim MyDataProcessing = New MyDataClass.MyProcessingClass(PocitadloDocumetov, DocumentName, "Properties.ConstantSegments.Length",
                                                                             MyDataDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(MyDataProcessing)

                    Mainform.Log_Reload("OK", "Properties.ConstantSegments.Length")

                    ' The new ID is collected so that the caller receives every document created
                    ' in this call.
                    PoleDocuments.Add(PocitadloDocumetov)
                End If
            End If
        Next

        Return PoleDocuments
    End Function
    'Properties.ConstantSegments.Count
    Public Function Properties_ConstantSegments_Count(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim Mainform As MainWindow = Application.Current.MainWindow
        Dim DataTable = New Data.DataTable
        DataTable = New Data.DataTable("Series")
        Dim typeName_string = Type.GetType("System.String")
        Dim typeName_int = Type.GetType("System.Int32")

        Dim DocumentNameColumn = New Data.DataColumn("Document")
        DocumentNameColumn.DataType = typeName_string
        DataTable.Columns.Add(DocumentNameColumn)
        Dim DocumentLenght = New Data.DataColumn("Count")
        DocumentLenght.DataType = typeName_int
        DataTable.Columns.Add(DocumentLenght)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim i As Integer = -1
        Dim Document As MyDataClass.MyDocumentClass
        For ID = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(ID) Then
                    Document = My.Application.MyDocuments(j)
                    i = j
                    Exit For
                End If
            Next
            If Not IsNothing(Document) Then
                If Document.IsSeries = True Then
                    DocumentName = Document.DocumentName
                    DocumentSource = Document.DocumentSource

                    Dim Current As Decimal
                    Dim [Next] As Decimal

                    ' One count covers the whole series and is increased once per run.
                    Dim Constant_count = 0

                    For k = 0 To Document.Document.Rows.Count - 2
                        Current = Document.Document.Rows(k).Item(1)
                        [Next] = Document.Document.Rows(k + 1).Item(1)
                        If Current = [Next] Then
                            ' A run is counted once, at the first equal pair that starts it.
                            Constant_count += 1
                            ' The inner loop only moves w to the end of the run; the empty branch
                            ' means the row still matches and is simply passed over.
                            For w = k To Document.Document.Rows.Count - 1
                                If Document.Document.Rows(w).Item(1) = Current Then
                                Else
                                    ' The outer scan resumes at the first row holding the next
                                    ' value.
                                    k = w - 1
                                    Exit For
                                End If
                                If w = Document.Document.Rows.Count - 1 Then
                                    ' Here k is moved without any check because no length is
                                    ' tracked. At the last row this sends the outer loop past its
                                    ' bound.
                                    k = w - 1
                                End If
                            Next
                        End If
                    Next

                    Dim DataRow As Data.DataRow
                    DataRow = DataTable.NewRow
                    DataRow.Item(0) = Document.DocumentName
                    DataRow.Item(1) = Constant_count
                    DataTable.Rows.Add(DataRow)
                Else
                    MessageBox.Show("(Properties.ConstantSegments.Count) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Mainform.Log_Reload("Error", "(Properties.ConstantSegments.Count) Selected document is not time series.")
                End If
            End If
        Next

        ' As in the other aggregate functions, the counter advances only when a row was produced.
        If DataTable.Rows.Count > 0 Then
            Dim PocitadloDocumetov As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            Dim DocumentName_out = ""
            If SelectedDocuments.Count = 1 Then
                Dim DocumentName_list = DocumentName.Split(".")
                DocumentName_out = DocumentName_list(0) & "." & PocitadloDocumetov
            ElseIf SelectedDocuments.Count > 1 Then
                DocumentName_out = "ConstantSegments_Count." & PocitadloDocumetov
                DocumentSource = "From more files"
            End If

            Dim MyDataDocument = New MyDataClass.MyDocumentClass(PocitadloDocumetov, False, "Created", False, Nothing,
                                                                        DocumentName_out, DocumentSource, "Properties.ConstantSegments.Count", "",
                                                                        DateTime.Now, "", DocumentName, DataTable)
            My.Application.MyDocuments.Add(MyDataDocument)
            Dim MyDataProcessing = New MyDataClass.MyProcessingClass(PocitadloDocumetov, DocumentName, "Properties.ConstantSegments.Count",
                                                                     MyDataDocument.DocumentName)
            My.Application.ProcessingHistory.Add(MyDataProcessing)

            Mainform.Log_Reload("OK", "Properties.ConstantSegments.Count")

            Return PocitadloDocumetov
        Else
            Return 0
        End If
    End Function

    'Properties.IncreasingSegments.AverageLength
    Public Function Properties_IncreasingSegments_AverageLenght(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim Mainform As MainWindow = Application.Current.MainWindow
        Dim DataTable = New Data.DataTable
        DataTable = New Data.DataTable("Series")
        Dim typeName_string = Type.GetType("System.String")
        Dim typeName_decimal = Type.GetType("System.Decimal")

        Dim DocumentNameColumn = New Data.DataColumn("Document")
        DocumentNameColumn.DataType = typeName_string
        DataTable.Columns.Add(DocumentNameColumn)
        Dim DocumentLenght_avg = New Data.DataColumn("AverageLength")
        DocumentLenght_avg.DataType = typeName_decimal
        DataTable.Columns.Add(DocumentLenght_avg)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim i As Integer = -1
        Dim Document As MyDataClass.MyDocumentClass
        For ID = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(ID) Then
                    Document = My.Application.MyDocuments(j)
                    i = j
                    Exit For
                End If
            Next
            If Not IsNothing(Document) Then
                If Document.IsSeries = True Then
                    DocumentName = Document.DocumentName
                    DocumentSource = Document.DocumentSource

                    Dim Current As Decimal
                    Dim [Next] As Decimal

                    ' Both totals cover the whole series: Segments_sum counts rows inside rising
                    ' runs, and Segments_count counts runs.
                    Dim Segments_sum As Integer = 0
                    Dim Segments_count As Integer = 0

                    For k = 0 To Document.Document.Rows.Count - 2
                        Current = Document.Document.Rows(k).Item(1)
                        [Next] = Document.Document.Rows(k + 1).Item(1)

                        ' Only a strict rise starts a run; equal neighbours do not.
                        If Current < [Next] Then
                            Segments_count += 1
                            ' The starting row is counted here because the inner loop counts only
                            ' rows w + 1 that rise.
                            Segments_sum += 1
                            ' The inner bound is Count - 2 so that w + 1 stays a valid row index.
                            For w = k To Document.Document.Rows.Count - 2
                                ' Row w + 1 joins the run only when it is strictly greater than
                                ' row w.
                                If Document.Document.Rows(w + 1).Item(1) > Document.Document.Rows(w).Item(1) Then
                                    Segments_sum += 1
                                Else
                                    ' Row w is the peak. Setting k to w - 1 makes the outer loop
                                    ' resume at w; that row cannot start a run, since its
                                    ' successor did not rise, so the next possible run begins
                                    ' after it.
                                    k = w - 1
                                    Exit For
                                End If

                                ' When the rise reaches the last pair, setting k to w makes the
                                ' outer Next step to Count - 1, beyond its bound, which ends the
                                ' scan. This differs from the constant-run functions because this
                                ' inner bound is one lower. Segments_sum is always at least 1
                                ' here.
                                If w = Document.Document.Rows.Count - 2 Then
                                    If Segments_sum > 0 Then
                                        k = w
                                    End If
                                End If
                            Next
                        End If
                    Next

                    Dim DataRow As Data.DataRow
                    DataRow = DataTable.NewRow

                    DataRow.Item(0) = Document.DocumentName
                    ' Dividing two Integers with / yields a Double, for example 5 / 2 = 2.5, which
                    ' is then stored in the Decimal column. The If returns 0 when no rising run
                    ' exists.
                    DataRow.Item(1) = If(Segments_count > 0, Segments_sum / Segments_count, 0)
                    DataTable.Rows.Add(DataRow)
                Else
                    MessageBox.Show("(Properties.IncreasingSegments.AverageLength) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Mainform.Log_Reload("Error", "(Properties.IncreasingSegments.AverageLength) Selected document is not time series.")
                End If
            End If
        Next

        ' Publishing matches the constant-run functions: the counter advances and a document plus
        ' history record are added only when at least one row exists.
        If DataTable.Rows.Count > 0 Then

            Dim PocitadloDocumetov As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim DocumentName_out = ""
            If SelectedDocuments.Count = 1 Then
                Dim DocumentName_list = DocumentName.Split(".")
                DocumentName_out = DocumentName_list(0) & "." & PocitadloDocumetov
            ElseIf SelectedDocuments.Count > 1 Then
                ' The fixed prefix applies only when several documents were selected; a single
                ' selection keeps the source name up to its first dot.
                DocumentName_out = "IncreasingSegments_AverageLength." & PocitadloDocumetov
                DocumentSource = "From more files"
            End If

            Dim MyDataDocument = New MyDataClass.MyDocumentClass(PocitadloDocumetov, False, "Created", False, Nothing,
                                                                        DocumentName_out, DocumentSource, "Properties.IncreasingSegments.AverageLength", "",
                                                                        DateTime.Now, "", DocumentName, DataTable)
            My.Application.MyDocuments.Add(MyDataDocument)
            Dim MyDataProcessing = New MyDataClass.MyProcessingClass(PocitadloDocumetov, DocumentName, "Properties.IncreasingSegments.AverageLength",
                                                                     MyDataDocument.DocumentName)
            My.Application.ProcessingHistory.Add(MyDataProcessing)

            Mainform.Log_Reload("OK", "Properties.IncreasingSegments.AverageLength")


            Return PocitadloDocumetov
        Else
            ' A return of 0 tells the caller that no document was created.
            Return 0
        End If
    End Function

#End Region
End Module

' Implements the Edit menu's gap, selection and update commands. The gap and some selection
' commands only open a modal dialog. The other commands work directly on the shared
' My.Application.MyDocuments list. Each of those walks the selected document IDs, finds each
' document by a linear scan, checks that it is a series, and copies the rows it keeps into a fresh
' two-column Date/Value DataTable. When that table has at least one row, the command takes the
' next number from My.Application.PocitadloDocumentov, registers a new document and a
' ProcessingHistory entry, logs through MainWindow.Log_Reload and returns the new IDs, while the
' source documents are only read.
Imports TS_Editor.MyDataClass.MyProcessingClass
Imports TS_Editor.MyDataClass
Imports TS_Editor.MyDataClass.MyFileClass
Imports TS_Editor.MyDataClass.MyColumnClass
Imports System.Data
Imports System.Windows

Partial Module Edit
#Region "Main Window - Edit > Gaps"
    ''' <summary>
    ''' Vyplnenie medzier v časových radoch pomocou lineárnej alebo logaritmickej interpolácie.
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam označených dokumentov v Hlavnom okne aplikácie.</param>
    Public Sub Edit_Gaps_Fill(ByVal SelectedDocuments As List(Of Integer))
        ' Opens the interpolation window modally; ShowDialog blocks, so this sub returns only
        ' after the user closes that window.
        Dim Win As New myWin_Edit_Gaps_Fill
        Win.ShowDialog()
    End Sub

    ''' <summary>
    ''' Vyplnenie medzier v časových radoch pomocou hodnôt z iných
    ''' časových radov.
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam označených dokumentov v Hlavnom okne aplikácie.</param>
    Public Sub Edit_Gaps_FillByComparing(ByVal SelectedDocuments As List(Of Integer))
        ' Opens the comparison-based fill window modally; control returns here only once the
        ' window is closed.
        Dim Win As New myWin_Edit_Paps_FillByComparing
        Win.ShowDialog()
    End Sub


    ''' <summary>
    ''' Výber dátových hodnôt v časových radoch podľa zadaného časového rozsahu.
    ''' </summary>
    ''' <param name="SelectedDocument">ID dokumentu z Hlavného okna aplikácie.</param>
    Public Sub Edit_Selection_ByTimeRange(ByVal SelectedDocument As Integer)
        ' Shows the time-range selection window as a modal dialog and returns when it is closed.
        Dim Win As New myWin_Edit_Selection_ByRange
        Win.ShowDialog()
    End Sub

    ''' <summary>
    ''' Selecting specific data values in time series or non-series documents
    ''' by entered time filter.
    ''' </summary>
    Public Sub Edit_Selection_ByTimeFilter(ByVal SelectedDocument As List(Of Integer))
        ' Shows the time-filter selection window as a modal dialog; nothing is returned to the
        ' caller.
        Dim Win As New myWin_Edit_Selection_ByTimeFilter
        Win.ShowDialog()
    End Sub

    ''' <summary>
    ''' Selecting specific data values in time series or non-series documents
    ''' by entered value filter.
    ''' </summary>
    Public Sub Edit_Selection_ByValueRange(ByVal SelectedDocument As List(Of Integer))
        ' Shows the value-filter selection window as a modal dialog; control comes back only after
        ' it closes.
        Dim Win As New myWin_Edit_Selection_ByValueFilter
        Win.ShowDialog()
    End Sub


    ''' <summary>
    ''' Selecting specific data values in time series or non-series documents
    ''' by entered conditions.
    ''' </summary>
    Public Sub Edit_Selection_ByConditions(ByVal SelectedDocument As List(Of Integer))
        ' Shows the condition-based selection window as a modal dialog and returns after it
        ' closes.
        Dim Win As New myWin_Edit_Selection_ByConditions
        Win.ShowDialog()
    End Sub


    ''' <summary>
    ''' Selecting empty values which their time value are already given in
    ''' time series documents.
    ''' </summary>
    ''' <param name="SelectedDocuments">List of selected time series documents ID.</param>
    Public Function Edit_Selection_EmptyValues(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Holds the IDs of documents created by this call, in the order of SelectedDocuments.
        ' Unknown IDs, non-series documents and series without empty values add nothing, so the
        ' list can be shorter than the input or empty.
        Dim ReturnVal As New List(Of Integer)

        ' The main window is needed only for Log_Reload; the assignment expects
        ' Application.Current.MainWindow to be a MainWindow.
        Dim MyWin As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim SelectDocument As DataTable
            Dim DocumentColumns(1) As DataColumn

            'Načítanie hodnôt zo ziskaného dátového zdroja.
            SelectDocument = New DataTable
            ' Result table in the same shape as a series document: Date as DateTime and Value as
            ' Decimal. It becomes the data of the new document.
            SelectDocument = New DataTable("Series")

            DocumentColumns(0) = New DataColumn("Date")
            DocumentColumns(0).DataType = System.Type.GetType("System.DateTime")
            SelectDocument.Columns.Add(DocumentColumns(0))

            DocumentColumns(1) = New DataColumn("Value")
            DocumentColumns(1).DataType = System.Type.GetType("System.Decimal")
            SelectDocument.Columns.Add(DocumentColumns(1))

            Dim SelectDocumentName As String = ""
            Dim SelectDocumentSource As String = ""

            'Vyhradanie suradnice v koleckcií My.Application.MyDocuments pre každý jeden označený dokument.   
            Dim SourceDocument As MyDocumentClass
            Dim SelectIndex_DocumentID = -1

            ' Linear search by DocumentID; the first document carrying the selected ID is taken
            ' and Exit For stops the scan.
            For DocumentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(DocumentIndex).DocumentID = SelectedDocuments(i) Then
                    SourceDocument = My.Application.MyDocuments(DocumentIndex)
                    SelectIndex_DocumentID = DocumentIndex
                    Exit For
                End If
            Next


            ' A selected ID with no matching document is passed over without any message or log
            ' entry.
            If Not IsNothing(SourceDocument) Then
                If SourceDocument.IsSeries = True Then
                    SelectDocumentName = SourceDocument.DocumentName
                    SelectDocumentSource = SourceDocument.DocumentSource

                    ' Keeps rows whose Value column (index 1) is DBNull, that is timestamps
                    ' present in the series but holding no value.
                    For m As Integer = 0 To SourceDocument.Document.Rows.Count - 1
                        If IsDBNull(SourceDocument.Document.Rows(m)(1)) Then
                            Dim NewRow As DataRow = SelectDocument.NewRow
                            ' Only the date is copied, so the new row's Value stays null,
                            ' reproducing the gap from the source.
                            NewRow.Item(0) = SourceDocument.Document.Rows(m)(0)

                            SelectDocument.Rows.Add(NewRow)
                        End If
                    Next
                Else
                    ' For a non-series document the result table stays empty, so the block below
                    ' creates nothing and the user sees only this error and the log entry.
                    MessageBox.Show("(Edit.Select.EmptyValues) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MyWin.Log_Reload("Error", "(Edit.Select.EmptyValues) Selected document is not time series.")
                End If

                ' A document is created only when at least one row matched, so PocitadloDocumentov
                ' advances only for real results.
                If SelectDocument.Rows.Count > 0 Then
                    ' The new ID is the counter plus one, and the counter is then set to that
                    ' value so the next created document receives a higher number.
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim NewDocumentName As String = ""
                    ' The new name is the source name up to its first dot plus the new ID. For
                    ' example, source Flow.3 with new ID 8 gives Flow.8, and a name without a dot
                    ' keeps its whole text as prefix.
                    Dim NewDocumentTemp() As String = SelectDocumentName.Split("."c)
                    NewDocumentName = NewDocumentTemp(0) + "." + CStr(NewDocumentID)

                    ' The new document receives the filtered table, the source's DocumentSource,
                    ' the operation tag and the source name, which ties it back to its origin.
                    Dim SelectDocument_New As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", True, Nothing, NewDocumentName, SelectDocumentSource, "Edit.Select.EmptyValues", "", Date.Now, "", SelectDocumentName, SelectDocument)
                    My.Application.MyDocuments.Add(SelectDocument_New)

                    Dim SelectProcessing_New As New MyDataClass.MyProcessingClass(NewDocumentID, SelectDocumentName, "Edit.Select.EmptyValues", SelectDocument_New.DocumentName)
                    ' The history entry pairs the source name with the new document name under the
                    ' same operation tag as the document.
                    My.Application.ProcessingHistory.Add(SelectProcessing_New)

                    ' One OK log entry is written per created document, not per call.
                    MyWin.Log_Reload("OK", "Edit.Select.EmptyValues")
                    ReturnVal.Add(NewDocumentID)
                End If
            End If
        Next

        Return ReturnVal
    End Function

    ''' <summary>
    ''' Selecting zero values in time series documents.
    ''' </summary>
    ''' <param name="SelectedDocuments">List of selected time series documents ID.</param>
    Public Function Edit_Selection_ZeroValues(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Same per-document flow as Edit_Selection_EmptyValues: lookup, series check, filtering,
        ' then creation of a new document when anything matched.
        Dim ReturnVal As New List(Of Integer)

        Dim MyWin As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim SelectDocument As DataTable
            Dim DocumentColumns(1) As DataColumn

            'Načítanie hodnôt zo ziskaného dátového zdroja.
            SelectDocument = New DataTable
            SelectDocument = New DataTable("Series")

            DocumentColumns(0) = New DataColumn("Date")
            DocumentColumns(0).DataType = System.Type.GetType("System.DateTime")
            SelectDocument.Columns.Add(DocumentColumns(0))

            DocumentColumns(1) = New DataColumn("Value")
            DocumentColumns(1).DataType = System.Type.GetType("System.Decimal")
            SelectDocument.Columns.Add(DocumentColumns(1))

            Dim SelectDocumentName As String = ""
            Dim SelectDocumentSource As String = ""

            'Vyhradanie suradnice v koleckcií My.Application.MyDocuments pre každý jeden označený dokument.   
            Dim SourceDocument As MyDocumentClass
            Dim SelectIndex_DocumentID = -1

            For DocumentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(DocumentIndex).DocumentID = SelectedDocuments(i) Then
                    SourceDocument = My.Application.MyDocuments(DocumentIndex)
                    SelectIndex_DocumentID = DocumentIndex
                    Exit For
                End If
            Next


            If Not IsNothing(SourceDocument) Then
                If SourceDocument.IsSeries = True Then
                    SelectDocumentName = SourceDocument.DocumentName
                    SelectDocumentSource = SourceDocument.DocumentSource

                    For m As Integer = 0 To SourceDocument.Document.Rows.Count - 1
                        ' Null values are excluded first, so the comparison with zero below only
                        ' ever sees real values.
                        If Not IsDBNull(SourceDocument.Document.Rows(m)(1)) Then
                            ' The cell is an Object, so the comparison is late-bound and any
                            ' numeric zero matches, for example both 0 and 0.00.
                            If SourceDocument.Document.Rows(m)(1) = 0 Then
                                Dim NewRow As DataRow = SelectDocument.NewRow
                                NewRow.Item(0) = SourceDocument.Document.Rows(m)(0)
                                ' The value is written as the literal 0 rather than copied, which
                                ' is equivalent because only zeros reach this line.
                                NewRow.Item(1) = 0
                                SelectDocument.Rows.Add(NewRow)
                            End If
                        End If
                    Next
                Else
                    MessageBox.Show("(Edit.Select.ZeroValues) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MyWin.Log_Reload("Error", "(Edit.Select.ZeroValues) Selected document is not time series.")
                End If

                ' Only a series with at least one zero yields a new document and a new ID.
                If SelectDocument.Rows.Count > 0 Then
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim NewDocumentName As String = ""
                    Dim NewDocumentTemp() As String = SelectDocumentName.Split("."c)
                    ' Naming follows the same rule as the other commands: prefix before the first
                    ' dot, a dot, then the new ID.
                    NewDocumentName = NewDocumentTemp(0) + "." + CStr(NewDocumentID)

                    Dim SelectDocument_New As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", True, Nothing, NewDocumentName, SelectDocumentSource, "Edit.Select.ZeroValues", "", Date.Now, "", SelectDocumentName, SelectDocument)
                    My.Application.MyDocuments.Add(SelectDocument_New)

                    Dim SelectProcessing_New As New MyDataClass.MyProcessingClass(NewDocumentID, SelectDocumentName, "Edit.Select.ZeroValues", SelectDocument_New.DocumentName)
                    My.Application.ProcessingHistory.Add(SelectProcessing_New)

                    ' Logged under the ZeroValues tag used for the document and the history entry.
                    MyWin.Log_Reload("OK", "Edit.Select.ZeroValues")
                    ReturnVal.Add(NewDocumentID)
                End If
            End If
        Next

        Return ReturnVal
    End Function

    ''' <summary>
    ''' Selecting data values which are representing moments where
    ''' time series are increasing.
    ''' </summary>
    Public Function Edit_Selection_ByCourse_Increasing(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Collects new document IDs in selection order; series with no rising points contribute
        ' nothing.
        Dim ReturnVal As New List(Of Integer)

        Dim MyWin As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim SelectDocument As DataTable
            Dim DocumentColumns(1) As DataColumn

            'Načítanie hodnôt zo ziskaného dátového zdroja.
            SelectDocument = New DataTable
            SelectDocument = New DataTable("Series")

            DocumentColumns(0) = New DataColumn("Date")
            DocumentColumns(0).DataType = System.Type.GetType("System.DateTime")
            SelectDocument.Columns.Add(DocumentColumns(0))

            DocumentColumns(1) = New DataColumn("Value")
            DocumentColumns(1).DataType = System.Type.GetType("System.Decimal")
            SelectDocument.Columns.Add(DocumentColumns(1))

            Dim SelectDocumentName As String = ""
            Dim SelectDocumentSource As String = ""

            'Vyhradanie suradnice v koleckcií My.Application.MyDocuments pre každý jeden označený dokument.   
            Dim SourceDocument As MyDocumentClass
            Dim SelectIndex_DocumentID = -1

            For DocumentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(DocumentIndex).DocumentID = SelectedDocuments(i) Then
                    SourceDocument = My.Application.MyDocuments(DocumentIndex)
                    SelectIndex_DocumentID = DocumentIndex
                    Exit For
                End If
            Next


            If Not IsNothing(SourceDocument) Then
                If SourceDocument.IsSeries = True Then
                    SelectDocumentName = SourceDocument.DocumentName
                    SelectDocumentSource = SourceDocument.DocumentSource

                    ' Starts at 1 and stops at Count-2 so that both Rows(m-1) and Rows(m+1) exist.
                    ' Row 0 and the last row are therefore never selected, and a series with fewer
                    ' than three rows yields nothing.
                    For m As Integer = 1 To SourceDocument.Document.Rows.Count - 2
                        Dim PreviousValue As Decimal = CDec(SourceDocument.Document.Rows(m)(1))
                        ' PreviousValue actually holds row m and ActualValue holds the row after
                        ' it; the comparison looks forward from row m.
                        Dim ActualValue As Decimal = CDec(SourceDocument.Document.Rows(m + 1)(1))

                        ' Row m is kept when the next value is higher, meaning the series rises
                        ' out of this point. Equal neighbours are not kept.
                        If PreviousValue < ActualValue Then
                            Dim NewRow As DataRow = SelectDocument.NewRow
                            NewRow.Item(0) = SourceDocument.Document.Rows(m)(0)
                            NewRow.Item(1) = SourceDocument.Document.Rows(m)(1)
                            SelectDocument.Rows.Add(NewRow)
                        ElseIf PreviousValue > ActualValue And PreviousValue > SourceDocument.Document.Rows(m - 1)(1) Then
                            Dim NewRow As DataRow = SelectDocument.NewRow
                            NewRow.Item(0) = SourceDocument.Document.Rows(m)(0)
                            NewRow.Item(1) = SourceDocument.Document.Rows(m)(1)
                            SelectDocument.Rows.Add(NewRow)
                        End If
                    Next
                Else
                    MessageBox.Show("(Edit.Select.ByCourse.Increasing) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MyWin.Log_Reload("Error", "(Edit.Select.ByCourse.Increasing) Selected document is not time series.")
                End If

                ' A series that only falls or stays flat leaves the table empty and gets no new
                ' document.
                If SelectDocument.Rows.Count > 0 Then
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim NewDocumentName As String = ""
                    Dim NewDocumentTemp() As String = SelectDocumentName.Split("."c)
                    NewDocumentName = NewDocumentTemp(0) + "." + CStr(NewDocumentID)

                    ' The new document is tagged Edit.Select.ByCourse.Increasing and references
                    ' the source name.
                    Dim SelectDocument_New As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", True, Nothing, NewDocumentName, SelectDocumentSource, "Edit.Select.ByCourse.Increasing", "", Date.Now, "", SelectDocumentName, SelectDocument)
                    My.Application.MyDocuments.Add(SelectDocument_New)

                    Dim SelectProcessing_New As New MyDataClass.MyProcessingClass(NewDocumentID, SelectDocumentName, "Edit.Select.ByCourse.Increasing", SelectDocument_New.DocumentName)
                    My.Application.ProcessingHistory.Add(SelectProcessing_New)

                    MyWin.Log_Reload("OK", "Edit.Select.ByCourse.Increasing")
                    ReturnVal.Add(NewDocumentID)
                End If
            End If
        Next

        Return ReturnVal
    End Function

    ''' <summary>
    ''' Selecting data values which are representing moments where
    ''' time series are constants.
    ''' </summary>
    Public Function Edit_Selection_ByCourse_Constant(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Collects IDs of new documents holding the constant stretches of each selected series.
        Dim ReturnVal As New List(Of Integer)

        Dim MyWin As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim SelectDocument As DataTable
            Dim DocumentColumns(1) As DataColumn

            'Načítanie hodnôt zo ziskaného dátového zdroja.
            SelectDocument = New DataTable
            SelectDocument = New DataTable("Series")

            DocumentColumns(0) = New DataColumn("Date")
            DocumentColumns(0).DataType = System.Type.GetType("System.DateTime")
            SelectDocument.Columns.Add(DocumentColumns(0))

            DocumentColumns(1) = New DataColumn("Value")
            DocumentColumns(1).DataType = System.Type.GetType("System.Decimal")
            SelectDocument.Columns.Add(DocumentColumns(1))

            Dim SelectDocumentName As String = ""
            Dim SelectDocumentSource As String = ""

            'Vyhradanie suradnice v koleckcií My.Application.MyDocuments pre každý jeden označený dokument.   
            Dim SourceDocument As MyDocumentClass
            Dim SelectIndex_DocumentID = -1

            For DocumentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(DocumentIndex).DocumentID = SelectedDocuments(i) Then
                    SourceDocument = My.Application.MyDocuments(DocumentIndex)
                    SelectIndex_DocumentID = DocumentIndex
                    Exit For
                End If
            Next


            If Not IsNothing(SourceDocument) Then
                If SourceDocument.IsSeries = True Then
                    SelectDocumentName = SourceDocument.DocumentName
                    SelectDocumentSource = SourceDocument.DocumentSource

                    ' Each row m is paired with row m+1, so the loop stops at Count-2. The loop
                    ' variable m is also advanced from inside the inner loop.
                    For m As Integer = 0 To SourceDocument.Document.Rows.Count - 2
                        Dim ActualValue As Decimal = CDec(SourceDocument.Document.Rows(m)(1))
                        Dim NextValue As Decimal = CDec(SourceDocument.Document.Rows(m + 1)(1))

                        ' Two equal neighbours start a run. The inner loop then copies every
                        ' following row whose value equals the run value.
                        If ActualValue = NextValue Then
                            Dim Counter As Integer = 0
                            ' The inner loop starts at m itself, so the first row of the run is
                            ' included in the output.
                            For n As Integer = m To SourceDocument.Document.Rows.Count - 1
                                ' Late-bound comparison between the Object cell and the Decimal
                                ' run value; the first differing row ends the run.
                                If SourceDocument.Document.Rows(n)(1) = ActualValue Then
                                    Dim NewRow As DataRow = SelectDocument.NewRow
                                    NewRow.Item(0) = SourceDocument.Document.Rows(n)(0)
                                    NewRow.Item(1) = SourceDocument.Document.Rows(n)(1)
                                    SelectDocument.Rows.Add(NewRow)
                                    Counter += 1
                                Else
                                    ' Moving m to the last row of the run makes the outer Next
                                    ' continue at the first differing row, so a run is never
                                    ' copied twice. For values 5, 5, 5, 7, rows 0 to 2 are copied,
                                    ' n=3 breaks with m=2, and the outer loop resumes at m=3.
                                    m = n - 1
                                    Counter = 0
                                    Exit For
                                End If

                                ' When the run reaches the last row, m is set to the
                                ' second-to-last index, so the outer Next passes Count-2 and the
                                ' loop ends. For values 1, 3, 3, rows 1 and 2 are copied and
                                ' nothing else is examined.
                                If n = SourceDocument.Document.Rows.Count - 1 AndAlso Counter > 0 Then
                                    m = n - 1
                                    Counter = 0
                                End If
                            Next
                        End If
                    Next
                Else
                    MessageBox.Show("(Edit.Select.ByCourse.Constant) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MyWin.Log_Reload("Error", "(Edit.Select.ByCourse.Constant) Selected document is not time series.")
                End If

                ' A series with no two equal neighbouring values produces no document.
                If SelectDocument.Rows.Count > 0 Then
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim NewDocumentName As String = ""
                    Dim NewDocumentTemp() As String = SelectDocumentName.Split("."c)
                    NewDocumentName = NewDocumentTemp(0) + "." + CStr(NewDocumentID)

                    Dim SelectDocument_New As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", True, Nothing, NewDocumentName, SelectDocumentSource, "Edit.Select.ByCourse.Constant", "", Date.Now, "", SelectDocumentName, SelectDocument)
                    My.Application.MyDocuments.Add(SelectDocument_New)

                    Dim SelectProcessing_New As New MyDataClass.MyProcessingClass(NewDocumentID, SelectDocumentName, "Edit.Select.ByCourse.Constant", SelectDocument_New.DocumentName)
                    My.Application.ProcessingHistory.Add(SelectProcessing_New)

                    MyWin.Log_Reload("OK", "Edit.Select.ByCourse.Constant")
                    ReturnVal.Add(NewDocumentID)
                End If
            End If
        Next

        Return ReturnVal
    End Function

    ''' <summary>
    ''' Selecting data values which are representing moments where
    ''' time series are decreasing.
    ''' </summary>
    Public Function Edit_Selection_ByCourse_Decreasing(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Collects IDs of new documents holding the falling points of each selected series.
        Dim ReturnVal As New List(Of Integer)

        Dim MyWin As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim SelectDocument As DataTable
            Dim DocumentColumns(1) As DataColumn

            'Načítanie hodnôt zo ziskaného dátového zdroja.
            SelectDocument = New DataTable
            SelectDocument = New DataTable("Series")

            DocumentColumns(0) = New DataColumn("Date")
            DocumentColumns(0).DataType = System.Type.GetType("System.DateTime")
            SelectDocument.Columns.Add(DocumentColumns(0))

            DocumentColumns(1) = New DataColumn("Value")
            DocumentColumns(1).DataType = System.Type.GetType("System.Decimal")
            SelectDocument.Columns.Add(DocumentColumns(1))

            Dim SelectDocumentName As String = ""
            Dim SelectDocumentSource As String = ""

            'Vyhradanie suradnice v koleckcií My.Application.MyDocuments pre každý jeden označený dokument.   
            Dim SourceDocument As MyDocumentClass
            Dim SelectIndex_DocumentID = -1

            For DocumentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(DocumentIndex).DocumentID = SelectedDocuments(i) Then
                    SourceDocument = My.Application.MyDocuments(DocumentIndex)
                    SelectIndex_DocumentID = DocumentIndex
                    Exit For
                End If
            Next


            If Not IsNothing(SourceDocument) Then
                If SourceDocument.IsSeries = True Then
                    SelectDocumentName = SourceDocument.DocumentName
                    SelectDocumentSource = SourceDocument.DocumentSource

                    ' Same bounds as the increasing variant: row m needs both neighbours, so the
                    ' first and last rows are never selected.
                    For m As Integer = 1 To SourceDocument.Document.Rows.Count - 2
                        Dim PreviousValue As Decimal = CDec(SourceDocument.Document.Rows(m)(1))
                        Dim ActualValue As Decimal = CDec(SourceDocument.Document.Rows(m + 1)(1))

                        ' Row m is kept when the next value is lower, meaning the series falls
                        ' from this point. Flat stretches are not kept.
                        If PreviousValue > ActualValue Then
                            Dim NewRow As DataRow = SelectDocument.NewRow
                            NewRow.Item(0) = SourceDocument.Document.Rows(m)(0)
                            NewRow.Item(1) = SourceDocument.Document.Rows(m)(1)
                            SelectDocument.Rows.Add(NewRow)
                        ElseIf PreviousValue < ActualValue And PreviousValue < SourceDocument.Document.Rows(m - 1)(1) Then
                            Dim NewRow As DataRow = SelectDocument.NewRow
                            NewRow.Item(0) = SourceDocument.Document.Rows(m)(0)
                            NewRow.Item(1) = SourceDocument.Document.Rows(m)(1)
                            SelectDocument.Rows.Add(NewRow)
                        End If
                    Next
                Else
                    MessageBox.Show("(Edit.Select.ByCourse.Decreasing) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MyWin.Log_Reload("Error", "(Edit.Select.ByCourse.Decreasing) Selected document is not time series.")
                End If

                ' A series that only rises or stays flat gets no new document.
                If SelectDocument.Rows.Count > 0 Then
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim NewDocumentName As String = ""
                    Dim NewDocumentTemp() As String = SelectDocumentName.Split("."c)
                    NewDocumentName = NewDocumentTemp(0) + "." + CStr(NewDocumentID)

                    Dim SelectDocument_New As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", True, Nothing, NewDocumentName, SelectDocumentSource, "Edit.Select.ByCourse.Decreasing", "", Date.Now, "", SelectDocumentName, SelectDocument)
                    My.Application.MyDocuments.Add(SelectDocument_New)

                    Dim SelectProcessing_New As New MyDataClass.MyProcessingClass(NewDocumentID, SelectDocumentName, "Edit.Select.ByCourse.Decreasing", SelectDocument_New.DocumentName)
                    My.Application.ProcessingHistory.Add(SelectProcessing_New)

                    MyWin.Log_Reload("OK", "Edit.Select.ByCourse.Decreasing")
                    ReturnVal.Add(NewDocumentID)
                End If
            End If
        Next

        Return ReturnVal
    End Function


    ''' <summary>
    ''' Pripočítavanie nastavenej hodnoty ku všetkým dátovým prvkom a na všetkým zvolených dokumentoch.
    ''' </summary>
    ''' <param name="SelectedDocuments">Vstupné dokumenty.</param>
    Public Function Edit_Update_Plus(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        'Setting
        Dim Setting_Value As New Decimal
        ' TryParse leaves Setting_Value at 0 when the typed text cannot be parsed. Parsing follows
        ' the current culture's number format.
        Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update"), Setting_Value)

        ' For a Decimal, Nothing equals 0, so this rejects both unparseable text and a typed 0.
        ' The function then returns Nothing rather than an empty list, which callers must expect.
        If Setting_Value = Nothing Then
            MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        '/
        Dim ReturnValue As New List(Of Integer)
        ' Main window reference used only for logging each result.
        Dim Mywin As MainWindow = System.Windows.Application.Current.MainWindow

        For SelectedIndex As Integer = 0 To SelectedDocuments.Count - 1
            Dim Document_New As DataTable
            Dim Columns_New(1) As DataColumn

            'Reading the selected document
            Document_New = New DataTable
            ' Output table with the Date/Value shape; unlike the selection commands, it receives
            ' every source row.
            Document_New = New DataTable("Series")

            Columns_New(0) = New DataColumn("Date")
            Columns_New(0).DataType = System.Type.GetType("System.DateTime")
            Document_New.Columns.Add(Columns_New(0))

            Columns_New(1) = New DataColumn("Value")
            Columns_New(1).DataType = System.Type.GetType("System.Decimal")
            Document_New.Columns.Add(Columns_New(1))

            Dim Document_Old_Name As String = ""
            Dim Document_Old_Source As String = ""

            Dim Document_Old As MyDocumentClass
            Dim Document_Old_Seriesence As Integer = -1
            ' First document whose DocumentID matches wins; an ID with no match leaves
            ' Document_Old unset and is skipped below.
            For DocumentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(DocumentIndex).DocumentID = SelectedDocuments(SelectedIndex) Then
                    Document_Old = My.Application.MyDocuments(DocumentIndex)
                    Document_Old_Seriesence = DocumentIndex
                    Exit For
                End If
            Next


            If Not IsNothing(Document_Old) Then
                If Document_Old.IsSeries = True Then
                    Document_Old_Name = Document_Old.DocumentName
                    Document_Old_Source = Document_Old.DocumentSource

                    ' Every source row is copied, so the new series keeps all timestamps in their
                    ' original order.
                    For RowIndex As Integer = 0 To Document_Old.Document.Rows.Count - 1
                        Dim NewRow As DataRow = Document_New.NewRow
                        NewRow.Item(0) = Document_Old.Document.Rows(RowIndex)(0)
                        Try
                            ' The addition is late-bound on the Object cell; a value of 10 with
                            ' Setting_Value 2.5 becomes 12.5. If the addition throws, the empty
                            ' Catch leaves Value null and the row is still added with its date.
                            NewRow.Item(1) = Document_Old.Document.Rows(RowIndex)(1) + Setting_Value
                        Catch ex As Exception

                        End Try
                        Document_New.Rows.Add(NewRow)
                    Next
                Else
                    ' The error path leaves Document_New empty, so no document is created for this
                    ' selection.
                    MessageBox.Show("(Edit.Update.+) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Mywin.Log_Reload("Error", "(Edit.Update.+) Selected document is not time series.")
                End If


                ' Any non-empty series produces a new document, even when none of its values could
                ' be increased.
                If Document_New.Rows.Count > 0 Then
                    'Adding to List of Documets
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    ' Counter moves to the new ID so the next created document gets a distinct,
                    ' higher number.
                    My.Application.PocitadloDocumentov += 1

                    Dim NewDocumentName As String = ""
                    Dim NewDocumentTemp() As String = Document_Old_Name.Split("."c)
                    NewDocumentName = NewDocumentTemp(0) + "." + CStr(NewDocumentID)

                    ' The new document keeps the source's DocumentSource and name for traceability
                    ' and is tagged Edit.Update.+.
                    Dim Document_New_NewClass As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", True, Nothing, NewDocumentName, Document_Old_Source, "Edit.Update.+", "", Date.Now, "", Document_Old_Name, Document_New)
                    My.Application.MyDocuments.Add(Document_New_NewClass)

                    Dim Processing_New_NewClass As New MyDataClass.MyProcessingClass(NewDocumentID, Document_Old_Name, "Edit.Update.+", Document_New_NewClass.DocumentName)
                    My.Application.ProcessingHistory.Add(Processing_New_NewClass)
                    '/Adding to List of Documets

                    Mywin.Log_Reload("OK", "Edit.Update.+")

                    ' Only created documents are reported back; the caller receives their IDs in
                    ' selection order.
                    ReturnValue.Add(NewDocumentID)
                End If
            End If
        Next

        Return ReturnValue
    End Function

#End Region

End Module

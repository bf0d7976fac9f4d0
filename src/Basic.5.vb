' Derives new documents from time-series documents held in My.Application.MyDocuments. One result
' is a count of falling runs in the value column; the others are tables of gaps between
' consecutive timestamps at daily, annual, monthly, weekly and hourly granularity. Each function
' looks up every selected ID by linear search and skips IDs that match no document. It rejects
' non-series documents with a message box and a log entry through the main window's Log_Reload. A
' non-empty result table becomes a new document whose ID comes from the shared counter
' My.Application.PocitadloDocumentov, and is appended to MyDocuments together with a matching
' ProcessingHistory entry. The run count merges all selections into one document, each gap
' function makes one document per selection and returns the new IDs, and the user-defined gap
' variant only opens a dialog.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Threading
Imports RibbonControlsLibrary

Partial Module Basic

#Region "Properties.DecreasingSegments.Count"
    ''' <summary>
    ''' Returns the ID of one new document holding, for each selected series, its name and the
    ''' number of maximal runs in which the value in column 1 strictly falls from row to row; an
    ''' empty selection, unmatched IDs or only non-series documents leave the table empty and no
    ''' document is created.
    ''' </summary>
    Public Function Properties_DecreasingSegments_Count(ByVal SelectedDocuments As List(Of Integer)) As Integer
        ' The main window is used only to call Log_Reload for success and error entries.
        Dim M As MainWindow = Application.Current.MainWindow

        Dim dtProcessingDataTable As New DataTable


        ' A single table accumulates one row per series across all selections, so the result is
        ' one combined document rather than one per input.
        dtProcessingDataTable = New DataTable("Series")

        ' Result schema: the series name as text and its run count as Int32.
        Dim col0 As New DataColumn("Document")
        col0.DataType = System.Type.GetType("System.String")
        dtProcessingDataTable.Columns.Add(col0)

        Dim col1 As New DataColumn("Count")
        col1.DataType = System.Type.GetType("System.Int32")
        dtProcessingDataTable.Columns.Add(col1)

        ' These keep the values of the last series processed; after the loop they name the new
        ' document and fill its source and name arguments.
        Dim MyDocumentName As String = ""
        Dim MyDocumentSource As String = ""
        Dim MyDocumentArrayIndex As Integer = -1

        For MyDocument As Integer = 0 To SelectedDocuments.Count - 1
            Dim selectedDocument_ As MyDataClass.MyDocumentClass = Nothing


            ' Linear search by DocumentID where the first match wins; an ID with no match leaves
            ' selectedDocument_ as Nothing, and that selection is skipped without any message.
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(MyDocument) Then
                    selectedDocument_ = My.Application.MyDocuments(i)
                    MyDocumentArrayIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(selectedDocument_) Then
                If selectedDocument_.IsSeries Then
                    MyDocumentName = selectedDocument_.DocumentName
                    MyDocumentSource = selectedDocument_.DocumentSource

                    ' Counts falling runs, incremented once at the start of each run rather than
                    ' once per falling pair.
                    Dim Count_Increasing As Integer = 0


                    Dim HodnotaMerania As Decimal
                    Dim HodnotaMerania_next As Decimal

                    ' Walks consecutive pairs (i, i+1); with fewer than two rows the upper bound
                    ' is below zero, the body never runs and the series is stored with a count of
                    ' 0.
                    For i As Integer = 0 To selectedDocument_.Document.Rows.Count - 2
                        ' Column 1 is read by position and converted to Decimal; a cell that
                        ' cannot be converted throws, and nothing in this function catches it.
                        HodnotaMerania = CDec(selectedDocument_.Document.Rows(i).ItemArray(1))
                        HodnotaMerania_next = CDec(selectedDocument_.Document.Rows(i + 1).ItemArray(1))


                        ' A drop starts a run; the inner loop then finds where the run ends and
                        ' moves i there, so the remaining falling pairs of the same run are not
                        ' counted again.
                        If HodnotaMerania_next < HodnotaMerania Then
                            Count_Increasing += 1
                            ' Scanning from i, the first pair that does not fall ends the run, and
                            ' setting i to j - 1 makes the outer Next resume at j. Example with
                            ' values 5, 4, 3, 6, 2: the run 5, 4, 3 stops at j = 2, the outer loop
                            ' resumes at i = 2 (3 to 6, no drop), then 6 to 2 starts a second run,
                            ' giving 2.
                            For j As Integer = i To selectedDocument_.Document.Rows.Count - 2
                                ' This test compares the raw cell objects rather than the Decimal
                                ' values used above, so the comparison depends on the runtime type
                                ' stored in column 1.
                                If Not (selectedDocument_.Document.Rows(j + 1).ItemArray(1) < selectedDocument_.Document.Rows(j).ItemArray(1)) Then
                                    i = j - 1
                                    Exit For
                                End If
                                ' Reached only while the run is still falling at the last pair;
                                ' setting i to that index makes the outer Next step past its
                                ' bound, so the loop ends.
                                If j = selectedDocument_.Document.Rows.Count - 2 Then
                                    i = j
                                End If
                            Next
                        End If
                    Next

                    ' One result row per series, labelled with that series' document name.
                    Dim new_row As DataRow
                    new_row = dtProcessingDataTable.NewRow()
                    new_row.Item(0) = selectedDocument_.DocumentName
                    new_row.Item(1) = Count_Increasing
                    dtProcessingDataTable.Rows.Add(new_row)

                Else
                    ' A non-series selection is reported but does not stop the remaining
                    ' selections from being counted.
                    MessageBox.Show("(Properties.DecreasingSegments.Count) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    M.Log_Reload("Error", "(Properties.DecreasingSegments.Count) Selected document is not time series.")
                End If
            End If
        Next


        ' No document is created when no series produced a row.
        If dtProcessingDataTable.Rows.Count > 0 Then


            ' The shared counter is read and then incremented, so the new ID equals the counter's
            ' value after this call; every operation in this module draws IDs this way.
            Dim newID As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1

            Dim newDocumentName As String = ""
            ' One selection keeps the text before the first dot of the source name and appends the
            ' new ID, so "Rain.3" with new ID 8 becomes "Rain.8"; a name without a dot is kept
            ' whole. Several selections use a fixed prefix and a fixed source text, decided by how
            ' many IDs were passed, not by how many were series.
            If SelectedDocuments.Count = 1 Then
                Dim MyDocumentName_pole = MyDocumentName.Split(".")
                newDocumentName = MyDocumentName_pole(0) & "." & newID
            ElseIf SelectedDocuments.Count > 1 Then
                newDocumentName = "DecreasingSegments_Count." & newID
                MyDocumentSource = "From more files"
            End If

            ' The name passed here is that of the last series processed, and Date.Now stamps the
            ' creation time.
            Dim newDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(newID, False, "Created", False, Nothing, newDocumentName, MyDocumentSource, "Properties.DecreasingSegments.Count", "", Date.Now, "", MyDocumentName, dtProcessingDataTable)
            My.Application.MyDocuments.Add(newDocument)


            ' The history entry links the new ID to the input name and the operation label, which
            ' is the same label written to the log.
            Dim newProcessing As New MyDataClass.MyProcessingClass(newID, MyDocumentName, "Properties.DecreasingSegments.Count", newDocument.DocumentName)
            My.Application.ProcessingHistory.Add(newProcessing)

            M.Log_Reload("OK", "Properties.DecreasingSegments.Count")

            Return newID
        Else
            ' Nothing converts to 0 for an Integer return, so callers receive 0 when no document
            ' was created.
            Return Nothing
        End If

    End Function
#End Region


#Region "Properties.Gaps"
    ''' <summary>
    ''' Creates one gap document per selected series and returns the IDs of those created; a series
    ''' whose consecutive timestamps in column 0 are never more than one day apart produces only a
    ''' message. The returned list is empty, not Nothing, when nothing was created.
    ''' </summary>
    Public Function Properties_Gaps_Daily(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim M As MainWindow = Application.Current.MainWindow
        Dim dsSuccess As List(Of Integer) = New List(Of Integer)

        For MyDocument As Integer = 0 To SelectedDocuments.Count - 1

            Dim dtProcessingDataTable As New DataTable


            ' A fresh table per selection, because each series gets its own result document.
            dtProcessingDataTable = New DataTable("Series")

            ' Result schema: start and end timestamps of each gap plus its length as a Double, so
            ' fractional days are kept.
            Dim col0 As New DataColumn("GapStart")
            col0.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col0)

            Dim col1 As New DataColumn("GapEnd")
            col1.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col1)

            Dim col2 As New DataColumn("Days")
            col2.DataType = System.Type.GetType("System.Double")
            dtProcessingDataTable.Columns.Add(col2)

            Dim MyDocumentName As String = ""
            Dim MyDocumentSource As String = ""
            Dim MyDocumentArrayIndex As Integer = -1
            ' Declared inside the loop with an initializer, so a failed lookup cannot reuse the
            ' previous selection's document.
            Dim selectedDocument_ As MyDataClass.MyDocumentClass = Nothing


            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(MyDocument) Then
                    selectedDocument_ = My.Application.MyDocuments(i)
                    MyDocumentArrayIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(selectedDocument_) Then
                If selectedDocument_.IsSeries Then
                    MyDocumentName = selectedDocument_.DocumentName
                    MyDocumentSource = selectedDocument_.DocumentSource

                    Dim RozdielDni As TimeSpan
                    ' Threshold: only a step longer than exactly one day is a gap, and a step of
                    ' exactly one day counts as regular spacing.
                    RozdielDni = TimeSpan.FromDays(1)


                    Dim HodnotaMerania As Date
                    Dim HodnotaMerania_next As Date

                    ' Rows are compared in stored order; a step back in time gives a negative
                    ' difference that never exceeds the threshold. With fewer than two rows no
                    ' pair exists and the no-gap message follows.
                    For i As Integer = 0 To selectedDocument_.Document.Rows.Count - 2
                        ' Column 0 is read as the timestamp; a cell that cannot be converted to
                        ' Date throws out of the whole call.
                        HodnotaMerania = CDate(selectedDocument_.Document.Rows(i).ItemArray(0))
                        HodnotaMerania_next = CDate(selectedDocument_.Document.Rows(i + 1).ItemArray(0))


                        Dim RozdielDni_rečiaskutočný As TimeSpan = HodnotaMerania_next - HodnotaMerania

                        If RozdielDni_rečiaskutočný > RozdielDni Then
                            ' Days counts the time missing beyond one regular step: 2020-01-01 to
                            ' 2020-01-04 is 3 days, stored as 2. Since TotalDays is fractional,
                            ' timestamps with times of day give fractions, for example 1.5 days
                            ' apart stores 0.5.
                            Dim RozdielDni_rečiastatistický As TimeSpan = HodnotaMerania_next - HodnotaMerania + TimeSpan.FromDays(-1)
                            Dim new_row As DataRow
                            new_row = dtProcessingDataTable.NewRow()
                            new_row.Item(0) = HodnotaMerania
                            new_row.Item(1) = HodnotaMerania_next
                            new_row.Item(2) = RozdielDni_rečiastatistický.TotalDays
                            dtProcessingDataTable.Rows.Add(new_row)
                        End If
                    Next


                    ' An empty result after a full scan is reported as an error dialog and log
                    ' entry, and the check below then creates nothing.
                    If dtProcessingDataTable.Rows.Count = 0 Then
                        MessageBox.Show("(Properties.Gaps.Daily) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        M.Log_Reload("Error", "(Properties.Gaps.Daily) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.")
                    End If
                Else
                    MessageBox.Show("(Properties.Gaps.Daily) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    M.Log_Reload("Error", "(Properties.Gaps.Daily) Selected document is not time series.")
                End If


                ' Also reached for non-series documents, whose table is still empty, so only a
                ' series with at least one gap creates a document.
                If dtProcessingDataTable.Rows.Count > 0 Then


                    ' The shared counter is incremented and its new value becomes the document ID,
                    ' as in the other operations.
                    Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newDocumentName As String = ""
                    ' The name is the text before the first dot of the source name plus the new
                    ' ID.
                    Dim MyDocumentName_pole = MyDocumentName.Split(".")
                    newDocumentName = MyDocumentName_pole(0) & "." & newID


                    Dim newDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(newID, False, "Created", False, Nothing, newDocumentName, MyDocumentSource, "Properties.Gaps.Daily", "", Date.Now, "", MyDocumentName, dtProcessingDataTable)
                    My.Application.MyDocuments.Add(newDocument)


                    Dim newProcessing As New MyDataClass.MyProcessingClass(newID, MyDocumentName, "Properties.Gaps.Daily", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)

                    M.Log_Reload("OK", "Properties.Gaps.Daily")

                    ' Only documents actually created are returned, so the list can be shorter
                    ' than the selection and its order follows the selection order.
                    dsSuccess.Add(newID)
                End If
            End If
        Next

        Return dsSuccess

    End Function

    ''' <summary>
    ''' Same per-selection flow as the daily variant, but a gap is judged by calendar year numbers
    ''' rather than by elapsed time.
    ''' </summary>
    Public Function Properties_Gaps_Annual(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim M As MainWindow = Application.Current.MainWindow
        Dim dsSuccess As List(Of Integer) = New List(Of Integer)

        For MyDocument As Integer = 0 To SelectedDocuments.Count - 1

            Dim dtProcessingDataTable As New DataTable


            dtProcessingDataTable = New DataTable("Series")

            Dim col0 As New DataColumn("GapStart")
            col0.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col0)

            Dim col1 As New DataColumn("GapEnd")
            col1.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col1)

            ' Int32 fits here because the stored value is a difference of year numbers.
            Dim col2 As New DataColumn("Years")
            col2.DataType = System.Type.GetType("System.Int32")
            dtProcessingDataTable.Columns.Add(col2)

            Dim MyDocumentName As String = ""
            Dim MyDocumentSource As String = ""
            Dim MyDocumentArrayIndex As Integer = -1
            Dim selectedDocument_ As MyDataClass.MyDocumentClass = Nothing


            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(MyDocument) Then
                    selectedDocument_ = My.Application.MyDocuments(i)
                    MyDocumentArrayIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(selectedDocument_) Then
                If selectedDocument_.IsSeries Then
                    MyDocumentName = selectedDocument_.DocumentName
                    MyDocumentSource = selectedDocument_.DocumentSource


                    Dim HodnotaMerania As Date
                    Dim HodnotaMerania_next As Date

                    For i As Integer = 0 To selectedDocument_.Document.Rows.Count - 2
                        HodnotaMerania = CDate(selectedDocument_.Document.Rows(i).ItemArray(0))
                        HodnotaMerania_next = CDate(selectedDocument_.Document.Rows(i + 1).ItemArray(0))


                        ' Only the Year parts are compared, so 2015-12-31 to 2017-01-01 differs by
                        ' 2 and is reported, while 2015-01-01 to 2016-12-31 differs by 1 and is
                        ' not. The stored value is this raw difference, so 2015 to 2018 stores 3,
                        ' with no regular step subtracted.
                        Dim RozdielRokov As Integer = HodnotaMerania_next.Year - HodnotaMerania.Year
                        If RozdielRokov > 1 Then
                            Dim new_row As DataRow
                            new_row = dtProcessingDataTable.NewRow()
                            new_row.Item(0) = HodnotaMerania
                            new_row.Item(1) = HodnotaMerania_next
                            new_row.Item(2) = RozdielRokov
                            dtProcessingDataTable.Rows.Add(new_row)
                        End If
                    Next


                    ' A series whose year numbers never jump by more than one is reported as
                    ' having no gap.
                    If dtProcessingDataTable.Rows.Count = 0 Then
                        MessageBox.Show("(Properties.Gaps.Annual) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        M.Log_Reload("Error", "(Properties.Gaps.Annual) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.")
                    End If
                Else
                    MessageBox.Show("(Properties.Gaps.Annual) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    M.Log_Reload("Error", "(Properties.Gaps.Annual) Selected document is not time series.")
                End If


                ' The new document follows the same ID, naming and history steps as the daily
                ' variant, labelled with the annual operation name.
                If dtProcessingDataTable.Rows.Count > 0 Then


                    Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newDocumentName As String = ""
                    Dim MyDocumentName_pole = MyDocumentName.Split(".")
                    newDocumentName = MyDocumentName_pole(0) & "." & newID


                    Dim newDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(newID, False, "Created", False, Nothing, newDocumentName, MyDocumentSource, "Properties.Gaps.Annual", "", Date.Now, "", MyDocumentName, dtProcessingDataTable)
                    My.Application.MyDocuments.Add(newDocument)


                    Dim newProcessing As New MyDataClass.MyProcessingClass(newID, MyDocumentName, "Properties.Gaps.Annual", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)

                    M.Log_Reload("OK", "Properties.Gaps.Annual")

                    dsSuccess.Add(newID)
                End If
            End If
        Next

        Return dsSuccess

    End Function

    ''' <summary>
    ''' Monthly variant: elapsed days are divided by 30.436875, and anything above one such unit
    ''' counts as a gap.
    ''' </summary>
    Public Function Properties_Gaps_Monthly(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim M As MainWindow = Application.Current.MainWindow
        Dim dsSuccess As List(Of Integer) = New List(Of Integer)

        For MyDocument As Integer = 0 To SelectedDocuments.Count - 1

            Dim dtProcessingDataTable As New DataTable


            dtProcessingDataTable = New DataTable("Series")

            Dim col0 As New DataColumn("GapStart")
            col0.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col0)

            Dim col1 As New DataColumn("GapEnd")
            col1.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col1)

            ' Months is Int32 because the stored value is rounded by CInt below.
            Dim col2 As New DataColumn("Months")
            col2.DataType = System.Type.GetType("System.Int32")
            dtProcessingDataTable.Columns.Add(col2)

            Dim MyDocumentName As String = ""
            Dim MyDocumentSource As String = ""
            Dim MyDocumentArrayIndex As Integer = -1
            Dim selectedDocument_ As MyDataClass.MyDocumentClass = Nothing


            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(MyDocument) Then
                    selectedDocument_ = My.Application.MyDocuments(i)
                    MyDocumentArrayIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(selectedDocument_) Then
                If selectedDocument_.IsSeries Then
                    MyDocumentName = selectedDocument_.DocumentName
                    MyDocumentSource = selectedDocument_.DocumentSource


                    Dim HodnotaMerania As Date
                    Dim HodnotaMerania_next As Date

                    For i As Integer = 0 To selectedDocument_.Document.Rows.Count - 2
                        HodnotaMerania = CDate(selectedDocument_.Document.Rows(i).ItemArray(0))
                        HodnotaMerania_next = CDate(selectedDocument_.Document.Rows(i + 1).ItemArray(0))


                        ' The difference is elapsed time, so time of day affects whether a pair
                        ' crosses the threshold.
                        Dim RozdielMesiacov As TimeSpan = HodnotaMerania_next - HodnotaMerania
                        ' Unlike the daily, weekly and hourly variants, no regular step is
                        ' subtracted: 60 days gives about 1.97 and is a gap, 31 days gives about
                        ' 1.02 and is still a gap, and 30 days gives about 0.99 and is not.
                        If RozdielMesiacov.TotalDays / 30.436875 > 1 Then
                            Dim new_row As DataRow
                            new_row = dtProcessingDataTable.NewRow()
                            new_row.Item(0) = HodnotaMerania
                            new_row.Item(1) = HodnotaMerania_next
                            ' CInt rounds to the nearest integer with ties to even, so 45 days
                            ' (about 1.48) stores 1 and 46 days (about 1.51) stores 2.
                            new_row.Item(2) = CInt(RozdielMesiacov.TotalDays / 30.436875)
                            dtProcessingDataTable.Rows.Add(new_row)
                        End If
                    Next


                    If dtProcessingDataTable.Rows.Count = 0 Then
                        MessageBox.Show("(Properties.Gaps.Monthly) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        M.Log_Reload("Error", "(Properties.Gaps.Monthly) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.")
                    End If
                Else
                    MessageBox.Show("(Properties.Gaps.Monthly) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    M.Log_Reload("Error", "(Properties.Gaps.Monthly) Selected document is not time series.")
                End If


                ' Creation only happens when the scan found at least one gap; otherwise this
                ' selection adds nothing to the returned list.
                If dtProcessingDataTable.Rows.Count > 0 Then


                    Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newDocumentName As String = ""
                    Dim MyDocumentName_pole = MyDocumentName.Split(".")
                    newDocumentName = MyDocumentName_pole(0) & "." & newID


                    Dim newDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(newID, False, "Created", False, Nothing, newDocumentName, MyDocumentSource, "Properties.Gaps.Monthly", "", Date.Now, "", MyDocumentName, dtProcessingDataTable)
                    My.Application.MyDocuments.Add(newDocument)


                    Dim newProcessing As New MyDataClass.MyProcessingClass(newID, MyDocumentName, "Properties.Gaps.Monthly", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)

                    M.Log_Reload("OK", "Properties.Gaps.Monthly")

                    dsSuccess.Add(newID)
                End If
            End If
        Next

        Return dsSuccess

    End Function

    ''' <summary>
    ''' Weekly variant: a step longer than seven days is a gap, and the stored length is measured
    ''' beyond that regular step.
    ''' </summary>
    Public Function Properties_Gaps_Weekly(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim M As MainWindow = Application.Current.MainWindow
        Dim dsSuccess As List(Of Integer) = New List(Of Integer)

        For MyDocument As Integer = 0 To SelectedDocuments.Count - 1

            Dim dtProcessingDataTable As New DataTable


            dtProcessingDataTable = New DataTable("Series")

            Dim col0 As New DataColumn("GapStart")
            col0.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col0)

            Dim col1 As New DataColumn("GapEnd")
            col1.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col1)

            Dim col2 As New DataColumn("Weeks")
            col2.DataType = System.Type.GetType("System.Int32")
            dtProcessingDataTable.Columns.Add(col2)

            Dim MyDocumentName As String = ""
            Dim MyDocumentSource As String = ""
            Dim MyDocumentArrayIndex As Integer = -1
            Dim selectedDocument_ As MyDataClass.MyDocumentClass = Nothing


            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(MyDocument) Then
                    selectedDocument_ = My.Application.MyDocuments(i)
                    MyDocumentArrayIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(selectedDocument_) Then
                If selectedDocument_.IsSeries Then
                    MyDocumentName = selectedDocument_.DocumentName
                    MyDocumentSource = selectedDocument_.DocumentSource

                    Dim RozdielDni As TimeSpan
                    ' Exactly seven days between rows counts as regular spacing, not as a gap.
                    RozdielDni = TimeSpan.FromDays(7)


                    Dim HodnotaMerania As Date
                    Dim HodnotaMerania_next As Date

                    For i As Integer = 0 To selectedDocument_.Document.Rows.Count - 2
                        HodnotaMerania = CDate(selectedDocument_.Document.Rows(i).ItemArray(0))
                        HodnotaMerania_next = CDate(selectedDocument_.Document.Rows(i + 1).ItemArray(0))


                        Dim RozdielDni_rečiaskutočný As TimeSpan = HodnotaMerania_next - HodnotaMerania

                        If RozdielDni_rečiaskutočný > RozdielDni Then
                            ' The regular 7-day step is subtracted before dividing, so 21 days
                            ' apart stores 14 / 7 = 2. With CInt rounding, short overruns can
                            ' store 0: 10 days gives 3 / 7, about 0.43, stored as 0, while 11 days
                            ' gives about 0.57, stored as 1.
                            Dim RozdielDni_rečiastatistický As TimeSpan = HodnotaMerania_next - HodnotaMerania + TimeSpan.FromDays(-7)
                            Dim new_row As DataRow
                            new_row = dtProcessingDataTable.NewRow()
                            new_row.Item(0) = HodnotaMerania
                            new_row.Item(1) = HodnotaMerania_next
                            new_row.Item(2) = CInt(RozdielDni_rečiastatistický.TotalDays / 7)
                            dtProcessingDataTable.Rows.Add(new_row)
                        End If
                    Next


                    If dtProcessingDataTable.Rows.Count = 0 Then
                        MessageBox.Show("(Properties.Gaps.Weekly) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        M.Log_Reload("Error", "(Properties.Gaps.Weekly) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.")
                    End If
                Else
                    MessageBox.Show("(Properties.Gaps.Weekly) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    M.Log_Reload("Error", "(Properties.Gaps.Weekly) Selected document is not time series.")
                End If


                ' As in the other gap variants, one new document per series that had gaps, with
                ' its ID added to the returned list.
                If dtProcessingDataTable.Rows.Count > 0 Then


                    Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newDocumentName As String = ""
                    Dim MyDocumentName_pole = MyDocumentName.Split(".")
                    newDocumentName = MyDocumentName_pole(0) & "." & newID


                    Dim newDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(newID, False, "Created", False, Nothing, newDocumentName, MyDocumentSource, "Properties.Gaps.Weekly", "", Date.Now, "", MyDocumentName, dtProcessingDataTable)
                    My.Application.MyDocuments.Add(newDocument)


                    Dim newProcessing As New MyDataClass.MyProcessingClass(newID, MyDocumentName, "Properties.Gaps.Weekly", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)

                    M.Log_Reload("OK", "Properties.Gaps.Weekly")

                    dsSuccess.Add(newID)
                End If
            End If
        Next

        Return dsSuccess

    End Function

    ''' <summary>
    ''' Hourly variant: a step longer than one hour is a gap, and the stored length is the whole
    ''' hours beyond that regular step.
    ''' </summary>
    Public Function Properties_Gaps_Hourly(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim M As MainWindow = Application.Current.MainWindow
        Dim dsSuccess As List(Of Integer) = New List(Of Integer)

        For MyDocument As Integer = 0 To SelectedDocuments.Count - 1

            Dim dtProcessingDataTable As New DataTable


            dtProcessingDataTable = New DataTable("Series")

            Dim col0 As New DataColumn("GapStart")
            col0.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col0)

            Dim col1 As New DataColumn("GapEnd")
            col1.DataType = System.Type.GetType("System.DateTime")
            dtProcessingDataTable.Columns.Add(col1)

            Dim col2 As New DataColumn("Hours")
            col2.DataType = System.Type.GetType("System.Int32")
            dtProcessingDataTable.Columns.Add(col2)

            Dim MyDocumentName As String = ""
            Dim MyDocumentSource As String = ""
            Dim MyDocumentArrayIndex As Integer = -1
            Dim selectedDocument_ As MyDataClass.MyDocumentClass = Nothing


            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(MyDocument) Then
                    selectedDocument_ = My.Application.MyDocuments(i)
                    MyDocumentArrayIndex = i
                    Exit For
                End If
            Next

            If Not IsNothing(selectedDocument_) Then
                If selectedDocument_.IsSeries Then
                    MyDocumentName = selectedDocument_.DocumentName
                    MyDocumentSource = selectedDocument_.DocumentSource

                    Dim RozdielDni As TimeSpan
                    ' Exactly one hour between rows counts as regular spacing.
                    RozdielDni = TimeSpan.FromHours(1)


                    Dim HodnotaMerania As Date
                    Dim HodnotaMerania_next As Date

                    For i As Integer = 0 To selectedDocument_.Document.Rows.Count - 2
                        HodnotaMerania = CDate(selectedDocument_.Document.Rows(i).ItemArray(0))
                        HodnotaMerania_next = CDate(selectedDocument_.Document.Rows(i + 1).ItemArray(0))


                        Dim RozdielDni_rečiaskutočný As TimeSpan = HodnotaMerania_next - HodnotaMerania

                        If RozdielDni_rečiaskutočný > RozdielDni Then
                            ' One regular hour is subtracted: 01:00 to 05:00 is 4 hours, stored as
                            ' 3. A difference of 1.4 hours leaves 0.4, which CInt stores as 0, yet
                            ' the row is still added.
                            Dim RozdielDni_rečiastatistický As TimeSpan = HodnotaMerania_next - HodnotaMerania + TimeSpan.FromHours(-1)
                            Dim new_row As DataRow
                            new_row = dtProcessingDataTable.NewRow()
                            new_row.Item(0) = HodnotaMerania
                            new_row.Item(1) = HodnotaMerania_next
                            new_row.Item(2) = CInt(RozdielDni_rečiastatistický.TotalHours)
                            dtProcessingDataTable.Rows.Add(new_row)
                        End If
                    Next


                    If dtProcessingDataTable.Rows.Count = 0 Then
                        MessageBox.Show("(Properties.Gaps.Hourly) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        M.Log_Reload("Error", "(Properties.Gaps.Hourly) Selected document (" & selectedDocument_.DocumentName & ") do not contain any gap.")
                    End If
                Else
                    MessageBox.Show("(Properties.Gaps.Hourly) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    M.Log_Reload("Error", "(Properties.Gaps.Hourly) Selected document is not time series.")
                End If


                ' The result document carries the hourly operation label in both the document and
                ' the history entry.
                If dtProcessingDataTable.Rows.Count > 0 Then


                    Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newDocumentName As String = ""
                    Dim MyDocumentName_pole = MyDocumentName.Split(".")
                    newDocumentName = MyDocumentName_pole(0) & "." & newID


                    Dim newDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(newID, False, "Created", False, Nothing, newDocumentName, MyDocumentSource, "Properties.Gaps.Hourly", "", Date.Now, "", MyDocumentName, dtProcessingDataTable)
                    My.Application.MyDocuments.Add(newDocument)


                    Dim newProcessing As New MyDataClass.MyProcessingClass(newID, MyDocumentName, "Properties.Gaps.Hourly", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newProcessing)

                    M.Log_Reload("OK", "Properties.Gaps.Hourly")

                    dsSuccess.Add(newID)
                End If
            End If
        Next

        Return dsSuccess

    End Function

    ''' <summary>
    ''' Unlike the other gap functions, this only opens a modal dialog when at least one document is
    ''' selected. The selected IDs are not passed to the dialog, and the function returns Nothing, a
    ''' null list, on both paths.
    ''' </summary>
    Public Function Properties_Gaps_UserDefined(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        If SelectedDocuments.Count > 0 Then
            Dim MyWin As New myWin_Properties_Gaps_UserDefined()

            ' ShowDialog blocks until the dialog closes, and its result is not read here.
            MyWin.ShowDialog()
        Else
            ' An empty selection is reported with an exclamation icon and is not logged, unlike
            ' the errors in the other functions.
            MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
        Return Nothing
    End Function

#End Region


End Module

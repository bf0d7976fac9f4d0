' Builds new time series from documents in the application's shared document list. Two methods
' rewrite every value (cotangent and absolute value), four drop rows (empty values, zeros, points
' chosen by their neighbours, and runs of equal values), and four more only open modal delete
' dialogs. Each builder walks the selected IDs in order and finds the matching document in
' My.Application.MyDocuments. It then writes that document's rows into a fresh two-column
' Date/Value table and leaves the source rows untouched. A non-empty result becomes a new
' document: its ID comes from the shared counter My.Application.PocitadloDocumentov, it is
' appended to MyDocuments and ProcessingHistory, and it is logged through the main window. Each
' builder returns the new IDs, one for each selection that produced at least one row.
Imports System.Windows

Partial Module Edit

#Region "Math"

    ''' <summary>
    ''' For each selected ID, builds a new series whose values are the cotangent of the source
    ''' values, which Math.Tan reads as radians. Every source row yields exactly one output row, so
    ''' any series with at least one row produces a new document. Rows whose value cannot be
    ''' computed keep their date but get an empty value. Example: a value of 1 gives 1 / tan(1) ≈ 1
    ''' / 1.5574 ≈ 0.6421.
    ''' </summary>
    Public Function Edit_Math_Cotan(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim ListOfUpdatedDocuments As New List(Of Integer)
        ' The main window is fetched once per call and is used only for logging. CType throws if
        ' the application's current main window is not a MainWindow.
        Dim myWin As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        For d As Integer = 0 To SelectedDocuments.Count - 1
            Dim NewRow As DataRow

            'Vytvorenie dat
            Dim MyNewDocument As New DataTable
            ' The output table has a DateTime "Date" column and a Decimal "Value" column, in that
            ' order. The loops below read and write by position, 0 for the date and 1 for the
            ' value, so both this table and the source series must keep that column order.
            Dim DocumentDateType As Type
            DocumentDateType = System.Type.GetType("System.DateTime")
            Dim DocumentValueType As Type
            DocumentValueType = System.Type.GetType("System.Decimal")
            ' A new table named "Series" is built on every pass of the outer loop, so rows from
            ' one selection never reach the next.
            MyNewDocument = New DataTable("Series")
            Dim DataColumnDate As DataColumn = _
                New DataColumn("Date")
            DataColumnDate.DataType = DocumentDateType
            MyNewDocument.Columns.Add(DataColumnDate)
            Dim DataColumnValue As DataColumn = _
               New DataColumn("Value")
            DataColumnValue.DataType = DocumentValueType
            MyNewDocument.Columns.Add(DataColumnValue)

            ' DocumentName and DocumentSource stay empty unless a series is found, and the naming
            ' and constructor calls below read them.
            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim Index As Integer = -1
            ' Linear scan that uses the first document whose DocumentID equals the selected ID.
            ' Because this variable is reset to Nothing on every pass, an ID with no match is
            ' skipped silently: there is no message and no new document.
            Dim ObserverDocument As MyDataClass.MyDocumentClass = Nothing
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(d) Then
                    ObserverDocument = My.Application.MyDocuments(i)
                    Index = i
                    Exit For
                End If
            Next

            If Not IsNothing(ObserverDocument) Then
                ' Only series documents are transformed. Any other kind gets an error dialog and a
                ' log entry, and its table stays empty, so no document is created for it.
                If ObserverDocument.IsSeries Then

                    DocumentName = ObserverDocument.DocumentName
                    DocumentSource = ObserverDocument.DocumentSource

                    For i As Integer = 0 To ObserverDocument.Document.Rows.Count - 1 Step 1
                        NewRow = MyNewDocument.NewRow()
                        ' Dates are copied unchanged and rows keep their source order, so the new
                        ' series lines up point for point with the source.
                        NewRow(0) = ObserverDocument.Document.Rows(i)(0)

                        ' The empty Catch swallows any failure for this row, leaving its value
                        ' empty while the row is still added below. This happens for an empty
                        ' source value, which cannot be cast to Double. It also happens for a
                        ' value of 0, where tan(0) = 0 makes 1 / 0 a Double infinity that the
                        ' Decimal column cannot hold, and for any result beyond the Decimal range.
                        Try
                            'Update dat
                            NewRow(1) = 1 / Math.Tan(CType(ObserverDocument.Document.Rows(i)(1), Double))
                        Catch ex As Exception
                        End Try

                        MyNewDocument.Rows.Add(NewRow)
                    Next
                Else
                    ' The dialog is modal, so the loop pauses on each non-series selection until
                    ' the user closes it, then goes on to the next ID.
                    MessageBox.Show("(Edit.Update.Math.Cotan) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWin.Log_Reload("Error", "(Edit.Update.Math.Cotan) Selected document is not time series.")
                End If
            End If

            ' A new document is made only when the table received at least one row; otherwise the
            ' counter and both shared lists are left untouched.
            If MyNewDocument.Rows.Count > 0 Then
                'Vytvorenie noveho dokumentu
                Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                ' The counter is read and then bumped, so the new ID equals the counter's new
                ' value. Example: with the counter at 7, the document gets ID 8 and the counter is
                ' left at 8.
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Urcenie nazvu noveho dokumentu
                Dim NewDocumentTemporaryID As String = ""
                ' The temporary ID is the source name up to its first dot, then "." and the new
                ' ID. Example: the source "Rain.4" with new ID 9 gives "Rain.9", and a name
                ' without a dot such as "Rain" also gives "Rain.9". Split always returns at least
                ' one element, so index 0 exists even for an empty name.
                Dim NewDocumentNames() As String = DocumentName.Split(".")
                NewDocumentTemporaryID = NewDocumentNames(0) & "." & NewDocumentID

                ' The source's DocumentSource is carried over and the source DocumentName is
                ' passed with the new table. The string "Edit.Update.Math.Cotan" is the same one
                ' written to the processing history and the log below.
                Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, _
                                                                   False, _
                                                                   "Created", _
                                                                   True, _
                                                                   Nothing, _
                                                                    NewDocumentTemporaryID, _
                                                                   DocumentSource, _
                                                                   "Edit.Update.Math.Cotan", _
                                                                   "", DateTime.Now, _
                                                                   "", _
                                                                   DocumentName, _
                                                                   MyNewDocument)
                ' Appending puts the new document at the end of MyDocuments, where the ID scans at
                ' the top of every method in this module can find it on a later call.
                My.Application.MyDocuments.Add(NewDocument)

                'Processing
                Dim NewProcessing As New MyDataClass.MyProcessingClass(NewDocumentID,
                                                                       DocumentName,
                                                                       "Edit.Update.Math.Cotan",
                                                                       NewDocument.DocumentName)
                ' The history entry ties the new ID and the source name to the operation label. It
                ' also records the new document's DocumentName, which is read back from the object
                ' after construction.
                My.Application.ProcessingHistory.Add(NewProcessing)

                myWin.Log_Reload("OK", "Edit.Update.Math.Cotan")
                ' Only IDs of newly created documents go into the result, in selection order; the
                ' selected source IDs themselves never appear.
                ListOfUpdatedDocuments.Add(NewDocumentID)
            End If

        Next

        ' An empty list means nothing was created: the selection was empty, or no ID matched, or
        ' no match was a series, or each matched series had no rows.
        Return ListOfUpdatedDocuments
    End Function

    ''' <summary>
    ''' For each selected series, builds a copy with every value replaced by its absolute value.
    ''' Like the cotangent builder, it keeps every row, so row count and dates match the source.
    ''' Example: -2.5 becomes 2.5 and 3 stays 3.
    ''' </summary>
    Public Function Edit_Math_Abs(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim ListOfUpdatedDocuments As New List(Of Integer)
        Dim myWin As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        For d As Integer = 0 To SelectedDocuments.Count - 1
            Dim NewRow As DataRow

            'Vytvorenie dat
            Dim MyNewDocument As New DataTable
            Dim DocumentDateType As Type
            DocumentDateType = System.Type.GetType("System.DateTime")
            Dim DocumentValueType As Type
            DocumentValueType = System.Type.GetType("System.Decimal")
            ' Same Date/Value layout as the cotangent builder, and the row loop below depends on
            ' the same positions 0 and 1.
            MyNewDocument = New DataTable("Series")
            Dim DataColumnDate As DataColumn = _
                New DataColumn("Date")
            DataColumnDate.DataType = DocumentDateType
            MyNewDocument.Columns.Add(DataColumnDate)
            Dim DataColumnValue As DataColumn = _
               New DataColumn("Value")
            DataColumnValue.DataType = DocumentValueType
            MyNewDocument.Columns.Add(DataColumnValue)

            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim Index As Integer = -1
            Dim ObserverDocument As MyDataClass.MyDocumentClass
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(d) Then
                    ObserverDocument = My.Application.MyDocuments(i)
                    Index = i
                    Exit For
                End If
            Next

            If Not IsNothing(ObserverDocument) Then
                ' A non-series match is reported by dialog and log, and no rows are written for
                ' it.
                If ObserverDocument.IsSeries Then

                    DocumentName = ObserverDocument.DocumentName
                    DocumentSource = ObserverDocument.DocumentSource

                    For i As Integer = 0 To ObserverDocument.Document.Rows.Count - 1 Step 1
                        NewRow = MyNewDocument.NewRow()
                        ' The date is copied before the value is tried, so a row whose value fails
                        ' still keeps its timestamp.
                        NewRow(0) = ObserverDocument.Document.Rows(i)(0)

                        ' Math.Abs receives the raw cell object, so the overload is chosen at run
                        ' time from the value's actual type. An empty value fits no numeric
                        ' overload, and the call throws; the empty Catch then leaves that row's
                        ' value empty.
                        Try
                            'Update dat
                            NewRow(1) = Math.Abs(ObserverDocument.Document.Rows(i)(1))
                        Catch ex As Exception
                        End Try

                        MyNewDocument.Rows.Add(NewRow)
                    Next
                Else
                    MessageBox.Show("(Edit.Update.Math.Abs) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWin.Log_Reload("Error", "(Edit.Update.Math.Abs) Selected document is not time series.")
                End If
            End If

            ' Because every source row is copied, any series with rows reaches this point and gets
            ' a new document.
            If MyNewDocument.Rows.Count > 0 Then
                'Vytvorenie noveho dokumentu
                Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Urcenie nazvu noveho dokumentu
                Dim NewDocumentTemporaryID As String = ""
                Dim NewDocumentNames() As String = DocumentName.Split(".")
                ' Same naming rule as above: the text before the first dot, a dot, then the new
                ' ID.
                NewDocumentTemporaryID = NewDocumentNames(0) & "." & NewDocumentID

                Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, _
                                                                   False, _
                                                                   "Created", _
                                                                   True, _
                                                                   Nothing, _
                                                                    NewDocumentTemporaryID, _
                                                                   DocumentSource, _
                                                                   "Edit.Update.Math.Abs", _
                                                                   "", DateTime.Now, _
                                                                   "", _
                                                                   DocumentName, _
                                                                   MyNewDocument)
                My.Application.MyDocuments.Add(NewDocument)

                'Processing
                Dim NewProcessing As New MyDataClass.MyProcessingClass(NewDocumentID,
                                                                       DocumentName,
                                                                       "Edit.Update.Math.Abs",
                                                                       NewDocument.DocumentName)
                ' The history label and the log text below use the same string,
                ' "Edit.Update.Math.Abs".
                My.Application.ProcessingHistory.Add(NewProcessing)

                myWin.Log_Reload("OK", "Edit.Update.Math.Abs")
                ListOfUpdatedDocuments.Add(NewDocumentID)
            End If

        Next

        Return ListOfUpdatedDocuments
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Opens the delete-by-time-range window as a modal dialog. ShowDialog returns only after that
    ''' window is closed, and this method itself creates no document and returns no result.
    ''' </summary>
    Public Sub Edit_Delete_ByTimeRange(ByVal SelectedDocument As Integer)
        Dim Form As New myWin_Edit_Delete_ByRange
        Form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the time-filter delete window modally and returns once it has been closed.
    ''' </summary>
    Public Sub Edit_Delete_ByTimeFilter(ByVal SelectedDocuments As List(Of Integer))
        Dim Form As New myWin_Edit_Delete_ByTimeFilter
        Form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the myWin_Edit_Delete_ByValueFilter window modally and returns once it has been
    ''' closed.
    ''' </summary>
    Public Sub Edit_Delete_ByValueRange(ByVal SelectedDocuments As List(Of Integer))
        Dim Form As New myWin_Edit_Delete_ByValueFilter
        Form.ShowDialog()
    End Sub

    ''' <summary>
    ''' Opens the conditions delete window modally and returns once it has been closed.
    ''' </summary>
    Public Sub Edit_Delete_ByConditions(ByVal SelectedDocuments As List(Of Integer))
        Dim Form As New myWin_Edit_Delete_ByConditions
        Form.ShowDialog()
    End Sub

    ''' <summary>
    ''' For each selected series, builds a copy that keeps only rows whose value is not DBNull, with
    ''' dates and values copied as they are. Example: the values 4, empty, 6 give a two-row series
    ''' 4, 6. A series whose values are all empty produces no document.
    ''' </summary>
    Public Function Edit_Delete_EmptyValues(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim ListOfUpdatedDocuments As New List(Of Integer)
        Dim myWin As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        For d As Integer = 0 To SelectedDocuments.Count - 1
            Dim NewRow As DataRow

            'Vytvorenie dat
            Dim MyNewDocument As New DataTable
            Dim DocumentDateType As Type
            DocumentDateType = System.Type.GetType("System.DateTime")
            Dim DocumentValueType As Type
            DocumentValueType = System.Type.GetType("System.Decimal")
            MyNewDocument = New DataTable("Series")
            Dim DataColumnDate As DataColumn = _
                New DataColumn("Date")
            DataColumnDate.DataType = DocumentDateType
            MyNewDocument.Columns.Add(DataColumnDate)
            Dim DataColumnValue As DataColumn = _
               New DataColumn("Value")
            DataColumnValue.DataType = DocumentValueType
            MyNewDocument.Columns.Add(DataColumnValue)

            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim Index As Integer = -1
            Dim ObserverDocument As MyDataClass.MyDocumentClass
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(d) Then
                    ObserverDocument = My.Application.MyDocuments(i)
                    Index = i
                    Exit For
                End If
            Next

            If Not IsNothing(ObserverDocument) Then
                ' Only series documents are filtered; others get the usual error dialog and log
                ' entry.
                If ObserverDocument.IsSeries Then

                    DocumentName = ObserverDocument.DocumentName
                    DocumentSource = ObserverDocument.DocumentSource

                    For i As Integer = 0 To ObserverDocument.Document.Rows.Count - 1 Step 1

                        ' Only the value column is tested, so a row with an empty date but a
                        ' present value is still copied.
                        If Not IsDBNull(ObserverDocument.Document.Rows(i)(1)) Then
                            NewRow = MyNewDocument.NewRow()
                            NewRow(0) = ObserverDocument.Document.Rows(i)(0)
                            NewRow(1) = ObserverDocument.Document.Rows(i)(1)
                            MyNewDocument.Rows.Add(NewRow)
                        End If
                    Next
                Else
                    MessageBox.Show("(Edit.Delete.EmptyValues) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWin.Log_Reload("Error", "(Edit.Delete.EmptyValues) Selected document is not time series.")
                End If
            End If
            ' A series with no rows, or with every value empty, ends here with nothing created.
            ' Unlike a non-series selection, it gets no message.
            If MyNewDocument.Rows.Count > 0 Then
                'Vytvorenie noveho dokumentu
                Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Urcenie nazvu noveho dokumentu
                Dim NewDocumentTemporaryID As String = ""
                Dim NewDocumentNames() As String = DocumentName.Split(".")
                ' The new name keeps the source prefix before its first dot and appends the new
                ' ID.
                NewDocumentTemporaryID = NewDocumentNames(0) & "." & NewDocumentID

                Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, _
                                                                   False, _
                                                                   "Created", _
                                                                   True, _
                                                                   Nothing, _
                                                                    NewDocumentTemporaryID, _
                                                                   DocumentSource, _
                                                                   "Edit.Delete.EmptyValues", _
                                                                   "", DateTime.Now, _
                                                                   "", _
                                                                   DocumentName, _
                                                                   MyNewDocument)
                My.Application.MyDocuments.Add(NewDocument)

                'Processing
                Dim NewProcessing As New MyDataClass.MyProcessingClass(NewDocumentID,
                                                                        DocumentName,
                                                                        "Edit.Delete.EmptyValues",
                                                                        NewDocument.DocumentName)
                My.Application.ProcessingHistory.Add(NewProcessing)

                myWin.Log_Reload("OK", "Edit.Delete.EmptyValues")
                ListOfUpdatedDocuments.Add(NewDocumentID)
            End If

        Next

        Return ListOfUpdatedDocuments
    End Function

    ''' <summary>
    ''' Works like the empty-value filter but also drops rows whose value is zero. Example: the
    ''' values 0, 2, empty, -1 give 2, -1. A value stored as 0.00 also equals 0 and is dropped.
    ''' </summary>
    Public Function Edit_Delete_ZeroValues(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim ListOfUpdatedDocuments As New List(Of Integer)
        Dim myWin As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        For d As Integer = 0 To SelectedDocuments.Count - 1
            Dim NewRow As DataRow

            'Vytvorenie dat
            Dim MyNewDocument As New DataTable
            Dim DocumentDateType As Type
            DocumentDateType = System.Type.GetType("System.DateTime")
            Dim DocumentValueType As Type
            DocumentValueType = System.Type.GetType("System.Decimal")
            MyNewDocument = New DataTable("Series")
            Dim DataColumnDate As DataColumn = _
                New DataColumn("Date")
            DataColumnDate.DataType = DocumentDateType
            MyNewDocument.Columns.Add(DataColumnDate)
            Dim DataColumnValue As DataColumn = _
               New DataColumn("Value")
            DataColumnValue.DataType = DocumentValueType
            MyNewDocument.Columns.Add(DataColumnValue)

            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim Index As Integer = -1
            Dim ObserverDocument As MyDataClass.MyDocumentClass
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(d) Then
                    ObserverDocument = My.Application.MyDocuments(i)
                    Index = i
                    Exit For
                End If
            Next

            If Not IsNothing(ObserverDocument) Then
                ' Non-series selections get the error dialog and log entry and create nothing.
                If ObserverDocument.IsSeries Then

                    DocumentName = ObserverDocument.DocumentName
                    DocumentSource = ObserverDocument.DocumentSource

                    For i As Integer = 0 To ObserverDocument.Document.Rows.Count - 1 Step 1

                        ' AndAlso makes sure the late-bound comparison with 0 never sees DBNull,
                        ' for which the = operator is not defined and would throw. Swapping the
                        ' two tests or using And would stop the call at the first empty value.
                        If Not IsDBNull(ObserverDocument.Document.Rows(i)(1)) AndAlso Not ObserverDocument.Document.Rows(i)(1) = 0 Then
                            NewRow = MyNewDocument.NewRow()
                            NewRow(0) = ObserverDocument.Document.Rows(i)(0)
                            NewRow(1) = ObserverDocument.Document.Rows(i)(1)
                            MyNewDocument.Rows.Add(NewRow)
                        End If
                    Next
                Else
                    MessageBox.Show("(Edit.Delete.ZeroValues) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWin.Log_Reload("Error", "(Edit.Delete.ZeroValues) Selected document is not time series.")
                End If
            End If
            ' If every value was empty or zero, the table stays empty and this selection adds
            ' nothing to the result.
            If MyNewDocument.Rows.Count > 0 Then
                'Vytvorenie noveho dokumentu
                Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Urcenie nazvu noveho dokumentu
                Dim NewDocumentTemporaryID As String = ""
                Dim NewDocumentNames() As String = DocumentName.Split(".")
                NewDocumentTemporaryID = NewDocumentNames(0) & "." & NewDocumentID

                Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, _
                                                                   False, _
                                                                   "Created", _
                                                                   True, _
                                                                   Nothing, _
                                                                    NewDocumentTemporaryID, _
                                                                   DocumentSource, _
                                                                   "Edit.Delete.ZeroValues", _
                                                                   "", DateTime.Now, _
                                                                   "", _
                                                                   DocumentName, _
                                                                   MyNewDocument)
                My.Application.MyDocuments.Add(NewDocument)

                'Processing
                Dim NewProcessing As New MyDataClass.MyProcessingClass(NewDocumentID,
                                                                        DocumentName,
                                                                        "Edit.Delete.ZeroValues",
                                                                        NewDocument.DocumentName)
                My.Application.ProcessingHistory.Add(NewProcessing)

                myWin.Log_Reload("OK", "Edit.Delete.ZeroValues")
                ListOfUpdatedDocuments.Add(NewDocumentID)
            End If

        Next

        Return ListOfUpdatedDocuments
    End Function

    ''' <summary>
    ''' Builds, for each selected series, a copy holding only the interior points allowed by the
    ''' neighbour rule below.
    ''' </summary>
    Public Function Edit_Delete_ByCourse_Increasing(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Follows the shared pattern: lookup by ID, series check, a fresh Date/Value table, then a
        ' new document only if any point survived.
        Dim ListOfUpdatedDocuments As New List(Of Integer)
        Dim myWin As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        For d As Integer = 0 To SelectedDocuments.Count - 1
            Dim NewRow As DataRow

            'Vytvorenie dat
            Dim MyNewDocument As New DataTable
            Dim DocumentDateType As Type
            DocumentDateType = System.Type.GetType("System.DateTime")
            Dim DocumentValueType As Type
            DocumentValueType = System.Type.GetType("System.Decimal")
            MyNewDocument = New DataTable("Series")
            Dim DataColumnDate As DataColumn = _
                New DataColumn("Date")
            DataColumnDate.DataType = DocumentDateType
            MyNewDocument.Columns.Add(DataColumnDate)
            Dim DataColumnValue As DataColumn = _
               New DataColumn("Value")
            DataColumnValue.DataType = DocumentValueType
            MyNewDocument.Columns.Add(DataColumnValue)

            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim Index As Integer = -1
            Dim ObserverDocument As MyDataClass.MyDocumentClass
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(d) Then
                    ObserverDocument = My.Application.MyDocuments(i)
                    Index = i
                    Exit For
                End If
            Next

            If Not IsNothing(ObserverDocument) Then
                If ObserverDocument.IsSeries Then

                    DocumentName = ObserverDocument.DocumentName
                    DocumentSource = ObserverDocument.DocumentSource

                    ' Only interior points are visited, so the first and last rows are never
                    ' copied. A series with fewer than three rows skips the loop and produces
                    ' nothing, without any message.
                    For i As Integer = 1 To ObserverDocument.Document.Rows.Count - 2 Step 1
                        ' Both this point and the next must hold values, because converting an
                        ' empty value to Decimal throws and nothing here catches it.
                        Dim CurrentValue As Decimal = ObserverDocument.Document.Rows(i)(1)
                        Dim NextValue As Decimal = ObserverDocument.Document.Rows(i + 1)(1)

                        ' A point is dropped when its successor is higher, or when it is a peak
                        ' above both neighbours. It is kept when it equals its successor, or when
                        ' it is above its successor but not above its predecessor. Example: in 1,
                        ' 3, 2, 2, 5, index 1 (value 3) is a peak and dropped, index 2 (value 2)
                        ' equals its successor and is kept, and index 3 (value 2) lies below 5 and
                        ' is dropped.
                        If CurrentValue < NextValue Then Continue For
                        ' And evaluates both comparisons, so the previous row's value is read even
                        ' when CurrentValue is not above NextValue. Example: in 5, 4, 3, index 1
                        ' has 4 above 3 but not above 5, so it is kept.
                        If CurrentValue > NextValue And CurrentValue > ObserverDocument.Document.Rows(i - 1)(1) Then Continue For

                        NewRow = MyNewDocument.NewRow()
                        NewRow(0) = ObserverDocument.Document.Rows(i)(0)
                        NewRow(1) = ObserverDocument.Document.Rows(i)(1)
                        MyNewDocument.Rows.Add(NewRow)
                    Next
                Else
                    MessageBox.Show("(Edit.Delete.ByCourse.Increasing) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWin.Log_Reload("Error", "(Edit.Delete.ByCourse.Increasing) Selected document is not time series.")
                End If
            End If

            ' When no interior point passes the rule, the table stays empty and no document or
            ' history entry is made.
            If MyNewDocument.Rows.Count > 0 Then
                'Vytvorenie noveho dokumentu
                Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Urcenie nazvu noveho dokumentu
                Dim NewDocumentTemporaryID As String = ""
                Dim NewDocumentNames() As String = DocumentName.Split(".")
                ' Same naming rule as the other builders: the source prefix before the first dot,
                ' then "." and the new ID.
                NewDocumentTemporaryID = NewDocumentNames(0) & "." & NewDocumentID

                Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, _
                                                                   False, _
                                                                   "Created", _
                                                                   True, _
                                                                   Nothing, _
                                                                    NewDocumentTemporaryID, _
                                                                   DocumentSource, _
                                                                   "Edit.Delete.ByCourse.Increasing", _
                                                                   "", DateTime.Now, _
                                                                   "", _
                                                                   DocumentName, _
                                                                   MyNewDocument)
                My.Application.MyDocuments.Add(NewDocument)

                'Processing
                Dim NewProcessing As New MyDataClass.MyProcessingClass(NewDocumentID,
                                                                        DocumentName,
                                                                        "Edit.Delete.ByCourse.Increasing",
                                                                        NewDocument.DocumentName)
                My.Application.ProcessingHistory.Add(NewProcessing)

                myWin.Log_Reload("OK", "Edit.Delete.ByCourse.Increasing")
                ListOfUpdatedDocuments.Add(NewDocumentID)
            End If

        Next

        Return ListOfUpdatedDocuments
    End Function

    ''' <summary>
    ''' Builds, for each selected series, a new series without its runs of equal consecutive values. The
    ''' outer loop variable is moved forward inside the body to skip each run once it has been
    ''' counted.
    ''' </summary>
    Public Function Edit_Delete_ByCourse_Constant(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Shares the lookup, table layout and document creation of the other builders. Only the
        ' run-skipping scan in the middle is specific to it.
        Dim ListOfUpdatedDocuments As New List(Of Integer)
        Dim myWin As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        For d As Integer = 0 To SelectedDocuments.Count - 1
            Dim NewRow As DataRow

            'Vytvorenie dat
            Dim MyNewDocument As New DataTable
            Dim DocumentDateType As Type
            DocumentDateType = System.Type.GetType("System.DateTime")
            Dim DocumentValueType As Type
            DocumentValueType = System.Type.GetType("System.Decimal")
            MyNewDocument = New DataTable("Series")
            Dim DataColumnDate As DataColumn = _
                New DataColumn("Date")
            DataColumnDate.DataType = DocumentDateType
            MyNewDocument.Columns.Add(DataColumnDate)
            Dim DataColumnValue As DataColumn = _
               New DataColumn("Value")
            DataColumnValue.DataType = DocumentValueType
            MyNewDocument.Columns.Add(DataColumnValue)

            Dim DocumentName As String = ""
            Dim DocumentSource As String = ""
            Dim Index As Integer = -1
            Dim ObserverDocument As MyDataClass.MyDocumentClass
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(d) Then
                    ObserverDocument = My.Application.MyDocuments(i)
                    Index = i
                    Exit For
                End If
            Next

            If Not IsNothing(ObserverDocument) Then
                ' A non-series selection gets the error dialog and log entry; nothing is scanned
                ' for it.
                If ObserverDocument.IsSeries Then

                    DocumentName = ObserverDocument.DocumentName
                    DocumentSource = ObserverDocument.DocumentSource

                    ' The loop stops at the second-to-last row, so i + 1 stays in range; an empty
                    ' or one-row series skips it entirely. An empty value at i or i + 1 makes the
                    ' Decimal conversion throw, and nothing here catches it. The exception then
                    ' leaves the function, while documents already created for earlier selections
                    ' remain in MyDocuments.
                    For i As Integer = 0 To ObserverDocument.Document.Rows.Count - 2 Step 1
                        Dim CurrentValue As Decimal = ObserverDocument.Document.Rows(i)(1)
                        Dim NextValue As Decimal = ObserverDocument.Document.Rows(i + 1)(1)

                        ' Trace for 1, 2, 2, 2, 3, 4: i = 0 copies 1. At i = 1 the run loop counts
                        ' indexes 1 to 3 and stops at index 4 (value 3), setting i to 3. The outer
                        ' Next then moves i to 4, which copies 3, and the check after the loop
                        ' keeps 4, so the result is 1, 3, 4.
                        If CurrentValue = NextValue Then
                            Dim AllDeleted As Integer = 0
                            ' Counts the run of points equal to CurrentValue, starting at i
                            ' itself. The first point that differs ends the run. Points inside
                            ' the run are never copied.
                            For j As Integer = i To ObserverDocument.Document.Rows.Count - 1
                                ' Each cell is compared with the run's first value, CurrentValue,
                                ' through a late-bound Object-to-Decimal comparison, so 2.0 still
                                ' matches a run of 2.
                                If ObserverDocument.Document.Rows(j)(1) = CurrentValue Then
                                    AllDeleted = AllDeleted + 1
                                Else
                                    'Set new i
                                    i = j - 1
                                    AllDeleted = 0

                                    ' Exit For ends the run loop. Because i was just set to j - 1,
                                    ' the outer Next moves i to j, so the scan resumes at the
                                    ' point that ended the run. That point is compared with its
                                    ' successor, since it may start the next run, and is copied
                                    ' below only when it does not.
                                    Exit For
                                End If

                                'If last
                                If j = ObserverDocument.Document.Rows.Count - 1 Then
                                    ' Here the run reaches the end of the series. Setting i to j -
                                    ' 1 puts it at the loop limit, so the outer Next ends the scan
                                    ' and the trailing run is dropped. Example: for 5, 7, 7, i = 0
                                    ' copies 5, and i = 1 counts indexes 1 and 2 and finishes the
                                    ' scan. The last-point check finds 7 equal to 7, so the result
                                    ' is only 5.
                                    If AllDeleted > 0 Then
                                        'Set new i - Just skip it
                                        i = j - 1
                                        AllDeleted = 0
                                    Else
                                        'Create row
                                        Dim NewRow2 As DataRow
                                        NewRow2 = MyNewDocument.NewRow()
                                        NewRow2(0) = ObserverDocument.Document.Rows(j)(0)
                                        NewRow2(1) = ObserverDocument.Document.Rows(j)(1)
                                        MyNewDocument.Rows.Add(NewRow2)

                                        'Set new i
                                        i = j - 1
                                        AllDeleted = 0
                                    End If
                                End If
                            Next
                        Else
                            'Create row
                            NewRow = MyNewDocument.NewRow()
                            ' Only points outside every run reach this branch, because run members
                            ' are skipped by moving i. Each point copied here differs from its
                            ' successor and from its predecessor, if it has one.
                            NewRow(0) = ObserverDocument.Document.Rows(i)(0)
                            NewRow(1) = ObserverDocument.Document.Rows(i)(1)
                            MyNewDocument.Rows.Add(NewRow)
                        End If

                    Next
                    ' The last point is never i above; it is kept when it differs from the point
                    ' before it, so it belongs to no run.
                    Dim LastIndex As Integer = ObserverDocument.Document.Rows.Count - 1
                    ' AndAlso keeps the lookup at LastIndex - 1 from running for an empty or
                    ' one-row series, where it would index outside the rows.
                    If LastIndex > 0 AndAlso ObserverDocument.Document.Rows(LastIndex)(1) <> ObserverDocument.Document.Rows(LastIndex - 1)(1) Then
                        NewRow = MyNewDocument.NewRow()
                        NewRow(0) = ObserverDocument.Document.Rows(LastIndex)(0)
                        NewRow(1) = ObserverDocument.Document.Rows(LastIndex)(1)
                        MyNewDocument.Rows.Add(NewRow)
                    End If
                Else
                    MessageBox.Show("(Edit.Delete.ByCourse.Constant) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWin.Log_Reload("Error", "(Edit.Delete.ByCourse.Constant) Selected document is not time series.")
                End If
            End If

            ' A series whose values are all equal, such as 5, 5, 5, leaves the table empty, so no
            ' document, history entry or ID is produced for it.
            If MyNewDocument.Rows.Count > 0 Then
                'Vytvorenie noveho dokumentu
                Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                'Urcenie nazvu noveho dokumentu
                Dim NewDocumentTemporaryID As String = ""
                Dim NewDocumentNames() As String = DocumentName.Split(".")
                ' The new name is the source prefix before its first dot, a dot, and the new ID;
                ' for example, "Flow.2" with ID 11 gives "Flow.11".
                NewDocumentTemporaryID = NewDocumentNames(0) & "." & NewDocumentID

                Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, _
                                                                   False, _
                                                                   "Created", _
                                                                   True, _
                                                                   Nothing, _
                                                                    NewDocumentTemporaryID, _
                                                                   DocumentSource, _
                                                                   "Edit.Delete.ByCourse.Constant", _
                                                                   "", DateTime.Now, _
                                                                   "", _
                                                                   DocumentName, _
                                                                   MyNewDocument)
                My.Application.MyDocuments.Add(NewDocument)

                'Processing
                Dim NewProcessing As New MyDataClass.MyProcessingClass(NewDocumentID,
                                                                        DocumentName,
                                                                        "Edit.Delete.ByCourse.Constant",
                                                                        NewDocument.DocumentName)
                My.Application.ProcessingHistory.Add(NewProcessing)

                myWin.Log_Reload("OK", "Edit.Delete.ByCourse.Constant")
                ' The returned list again holds only new IDs, in the order their sources were
                ' selected.
                ListOfUpdatedDocuments.Add(NewDocumentID)
            End If

        Next

        Return ListOfUpdatedDocuments
    End Function

#End Region


End Module

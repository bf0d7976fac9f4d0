' Applies one math function per method (tangent, natural log, rounding, square root, n-th root,
' truncation) to the Value column of selected time-series documents, and each result becomes a new
' derived document. Every method walks the SelectedDocuments IDs and finds the first matching
' entry in My.Application.MyDocuments. It then rebuilds a Date/Value table row by row and, if that
' table has rows, increments My.Application.PocitadloDocumentov to mint a new ID. The new document
' is appended to MyDocuments, a matching record goes into My.Application.ProcessingHistory, and
' the main window log gets an OK entry. Each method returns the new IDs in processing order; Round
' and Sqrt_x return Nothing instead when the typed parameter is rejected.
Imports System.Math
Imports System.Windows

Partial Module Edit

    ''' <summary>
    ''' Takes the tangent of each value, in radians. A source ID with no match in MyDocuments is
    ''' skipped without a message, so the returned list can be shorter than SelectedDocuments.
    ''' </summary>
    Public Function Edit_Math_Tan(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim result As New List(Of Integer)
        ' Read once per call and used only for logging here.
        Dim main_window As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim temp_data As New DataTable()
            ' Output schema is Date as DateTime and Value as Decimal, so every computed Double is
            ' converted to Decimal when stored into row(1).
            temp_data = New DataTable("Series")
            Dim column As DataColumn = New DataColumn("Date")
            column.DataType = Type.GetType("System.DateTime")
            temp_data.Columns.Add(column)
            column = New DataColumn("Value")
            column.DataType = Type.GetType("System.Decimal")
            temp_data.Columns.Add(column)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim pozicia As Integer = -1

            Dim selecteddocument As MyDataClass.MyDocumentClass = Nothing

            ' Linear search: the first document with a matching DocumentID wins, and Exit For
            ' stops there.
            For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(j).DocumentID = SelectedDocuments.Item(i) Then
                    selecteddocument = My.Application.MyDocuments.Item(j)
                    pozicia = j
                    Exit For
                End If
            Next

            If Not IsNothing(selecteddocument) Then


                ' Only series documents are transformed. For any other document the table stays
                ' empty, so the row-count check below creates nothing.
                If selecteddocument.IsSeries Then
                    documentname = selecteddocument.DocumentName
                    documentsource = selecteddocument.DocumentSource
                    For j As Integer = 0 To selecteddocument.Document.Rows.Count - 1
                        Dim row As DataRow = temp_data.NewRow()
                        ' The date is copied unchanged, so the derived series keeps the source's
                        ' timeline.
                        row(0) = selecteddocument.Document.Rows.Item(j).Item(0)
                        ' A failing conversion or store is swallowed, and the row is still added
                        ' with an empty Value. This keeps row counts equal to the source's; for
                        ' example, a DBNull value makes CDbl throw.
                        Try
                            ' Near odd multiples of pi/2 the tangent grows huge, and any result
                            ' past Decimal's range fails to store and leaves Value empty.
                            row(1) = Tan(CDbl(selecteddocument.Document.Rows.Item(j).Item(1)))
                        Catch ex As Exception

                        End Try
                        temp_data.Rows.Add(row)
                    Next
                Else
                    ' Raised once per offending document, so selecting three non-series documents
                    ' shows three dialogs.
                    MessageBox.Show("(Edit.Update.Math.Tan) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main_window.Log_Reload("Error", "(Edit.Update.Math.Tan) Selected document is not time series.")
                End If

                ' Zero rows means a non-series or empty source; no ID is consumed in that case.
                If temp_data.Rows.Count > 0 Then
                    ' pocitadlo equals the counter after the increment, e.g. counter 7 gives ID 8.
                    ' That one number serves as DocumentID, processing-record key and return
                    ' value.
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newdocumentname As String = ""
                    ' Keeps the text before the first dot and appends the new ID: "Sales.2" with
                    ' ID 8 becomes "Sales.8", and "a.b.c" becomes "a.8".
                    newdocumentname = documentname.Split(".")(0) + "." + CStr(pocitadlo)

                    ' Passes the new ID, the derived name, the inherited source, the operation
                    ' label, the current time, the source document's name and the computed table.
                    Dim temp_document As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, newdocumentname, documentsource, "Edit.Update.Math.Tan", "", Date.Now, "", documentname, temp_data)


                    My.Application.MyDocuments.Add(temp_document)

                    ' The history record ties the source name to the new document's name under the
                    ' same ID and label.
                    Dim processing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Edit.Update.Math.Tan", temp_document.DocumentName)
                    My.Application.ProcessingHistory.Add(processing)

                    main_window.Log_Reload("OK", "Edit.Update.Math.Tan")
                    ' Only IDs of documents actually created are collected.
                    result.Add(pocitadlo)
                End If


            End If
        Next
        ' An empty list means nothing was created, for example when no ID matched.
        Return result
    End Function

    ''' <summary>
    ''' Same pipeline as Edit_Math_Tan, with the natural logarithm as the transform and
    ''' Edit.Update.Math.Ln as the label.
    ''' </summary>
    Public Function Edit_Math_Ln(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim result As New List(Of Integer)
        Dim main_window As MainWindow = Application.Current.MainWindow
        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim temp_data As New DataTable()
            temp_data = New DataTable("Series")
            Dim column As DataColumn = New DataColumn("Date")
            column.DataType = Type.GetType("System.DateTime")
            temp_data.Columns.Add(column)
            column = New DataColumn("Value")
            column.DataType = Type.GetType("System.Decimal")
            temp_data.Columns.Add(column)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim pozicia As Integer = -1

            Dim selecteddocument As MyDataClass.MyDocumentClass = Nothing

            For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(j).DocumentID = SelectedDocuments.Item(i) Then
                    selecteddocument = My.Application.MyDocuments.Item(j)
                    pozicia = j
                    Exit For
                End If
            Next

            If Not IsNothing(selecteddocument) Then

                ' A non-series document contributes no rows, so only the dialog and the error log
                ' entry result from it.
                If selecteddocument.IsSeries Then
                    documentname = selecteddocument.DocumentName
                    documentsource = selecteddocument.DocumentSource

                    For j As Integer = 0 To selecteddocument.Document.Rows.Count - 1
                        Dim row As DataRow = temp_data.NewRow()
                        row(0) = selecteddocument.Document.Rows.Item(j).Item(0)
                        Try
                            ' Log here is base e. Log(0) is negative infinity and a negative input
                            ' gives NaN; neither converts to Decimal, so such rows keep an empty
                            ' Value.
                            row(1) = Log(CDbl(selecteddocument.Document.Rows.Item(j).Item(1)))
                        Catch ex As Exception

                        End Try
                        ' Added even after a failed log, so a series with some non-positive values
                        ' still yields a full-length document with gaps.
                        temp_data.Rows.Add(row)
                    Next
                Else
                    MessageBox.Show("(Edit.Update.Math.Ln) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main_window.Log_Reload("Error", "(Edit.Update.Math.Ln) Selected document is not time series.")
                End If

                If temp_data.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newdocumentname As String = ""
                    ' For a source named "Prices" with no dot, Split returns the whole name,
                    ' giving e.g. "Prices.12".
                    newdocumentname = documentname.Split(".")(0) + "." + CStr(pocitadlo)

                    Dim temp_document As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, newdocumentname, documentsource, "Edit.Update.Math.Ln", "", Date.Now, "", documentname, temp_data)
                    My.Application.MyDocuments.Add(temp_document)

                    Dim processing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Edit.Update.Math.Ln", temp_document.DocumentName)
                    My.Application.ProcessingHistory.Add(processing)

                    main_window.Log_Reload("OK", "Edit.Update.Math.Ln")
                    ' The returned IDs let the caller locate the new documents in MyDocuments.
                    result.Add(pocitadlo)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Asks the user once for a digit count, then applies it to every selected document.
    ''' </summary>
    Public Function Edit_Math_Round(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim digits As Integer = 0
        Dim exp2 As String = InputBox("Type value for selected function", "Edit.Update")
        ' The parsed Decimal is converted back into the Integer digits, so typing 2.6 gives 3;
        ' unparsable text leaves 0.
        Decimal.TryParse(exp2, digits)
        ' Zero is rejected whether typed or from a failed parse, so rounding to whole numbers is
        ' not offered. The caller receives Nothing here, not an empty list.
        If digits = 0 Then
            MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        Dim result As New List(Of Integer)
        Dim main_window As MainWindow = Application.Current.MainWindow
        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim temp_data As New DataTable()
            temp_data = New DataTable("Series")
            Dim column As DataColumn = New DataColumn("Date")
            column.DataType = Type.GetType("System.DateTime")
            temp_data.Columns.Add(column)
            column = New DataColumn("Value")
            column.DataType = Type.GetType("System.Decimal")
            temp_data.Columns.Add(column)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim pozicia As Integer = -1

            Dim selecteddocument As MyDataClass.MyDocumentClass

            For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(j).DocumentID = SelectedDocuments.Item(i) Then
                    selecteddocument = My.Application.MyDocuments.Item(j)
                    pozicia = j
                    Exit For
                End If
            Next

            If Not IsNothing(selecteddocument) Then

                If selecteddocument.IsSeries Then
                    documentname = selecteddocument.DocumentName
                    documentsource = selecteddocument.DocumentSource
                    For j As Integer = 0 To selecteddocument.Document.Rows.Count - 1
                        Dim row As DataRow = temp_data.NewRow()
                        row(0) = selecteddocument.Document.Rows.Item(j).Item(0)
                        Try
                            ' The stored value is passed to Round without CDbl; e.g. 3.14159 with
                            ' digits 2 gives 3.14. A negative digit count makes Round throw on
                            ' every row, so the document is still created with all Values empty.
                            row(1) = Round(selecteddocument.Document.Rows.Item(j).Item(1), digits)
                        Catch ex As Exception

                        End Try
                        temp_data.Rows.Add(row)
                    Next
                Else
                    MessageBox.Show("(Edit.Update.Math.Round) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main_window.Log_Reload("Error", "(Edit.Update.Math.Round) Selected document is not time series.")
                End If

                ' Rows exist whenever the source series had any, even if every rounding failed.
                If temp_data.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newdocumentname As String = ""
                    newdocumentname = documentname.Split(".")(0) + "." + CStr(pocitadlo)

                    ' The same digit count applies to all selected documents, and the label does
                    ' not record it.
                    Dim temp_document As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, newdocumentname, documentsource, "Edit.Update.Math.Round", "", Date.Now, "", documentname, temp_data)
                    My.Application.MyDocuments.Add(temp_document)

                    Dim processing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Edit.Update.Math.Round", temp_document.DocumentName)
                    My.Application.ProcessingHistory.Add(processing)

                    main_window.Log_Reload("OK", "Edit.Update.Math.Round")
                    result.Add(pocitadlo)
                End If
            End If
        Next
        ' Reached only after a valid digit count; the early exit above returns Nothing instead.
        Return result
    End Function

    ''' <summary>
    ''' Square-root variant of the same pipeline, labelled Edit.Update.Math.Sqrt.
    ''' </summary>
    Public Function Edit_Math_Sqrt(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim result As New List(Of Integer)
        Dim main_window As MainWindow = Application.Current.MainWindow
        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim temp_data As New DataTable()
            temp_data = New DataTable("Series")
            Dim column As DataColumn = New DataColumn("Date")
            column.DataType = Type.GetType("System.DateTime")
            temp_data.Columns.Add(column)
            column = New DataColumn("Value")
            column.DataType = Type.GetType("System.Decimal")
            temp_data.Columns.Add(column)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim pozicia As Integer = -1

            Dim selecteddocument As MyDataClass.MyDocumentClass

            For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(j).DocumentID = SelectedDocuments.Item(i) Then
                    selecteddocument = My.Application.MyDocuments.Item(j)
                    pozicia = j
                    Exit For
                End If
            Next

            If Not IsNothing(selecteddocument) Then


                If selecteddocument.IsSeries Then
                    documentname = selecteddocument.DocumentName
                    documentsource = selecteddocument.DocumentSource
                    For j As Integer = 0 To selecteddocument.Document.Rows.Count - 1
                        Dim row As DataRow = temp_data.NewRow()
                        row(0) = selecteddocument.Document.Rows.Item(j).Item(0)
                        Try
                            ' A negative input gives NaN, which cannot be stored as Decimal, so
                            ' that row keeps an empty Value; e.g. 16 gives 4.
                            row(1) = Sqrt(CDbl(selecteddocument.Document.Rows.Item(j).Item(1)))
                        Catch ex As Exception

                        End Try
                        temp_data.Rows.Add(row)
                    Next
                Else
                    MessageBox.Show("(Edit.Update.Math.Sqrt) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main_window.Log_Reload("Error", "(Edit.Update.Math.Sqrt) Selected document is not time series.")
                End If

                ' Holds for any non-empty series, including one whose values are all negative and
                ' so all empty.
                If temp_data.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newdocumentname As String = ""
                    newdocumentname = documentname.Split(".")(0) + "." + CStr(pocitadlo)


                    Dim temp_document As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, newdocumentname, documentsource, "Edit.Update.Math.Sqrt", "", Date.Now, "", documentname, temp_data)
                    My.Application.MyDocuments.Add(temp_document)

                    Dim processing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Edit.Update.Math.Sqrt", temp_document.DocumentName)
                    My.Application.ProcessingHistory.Add(processing)

                    main_window.Log_Reload("OK", "Edit.Update.Math.Sqrt")
                    ' Each created document adds exactly one ID, one MyDocuments entry and one
                    ' history record.
                    result.Add(pocitadlo)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Takes a user-typed root degree n and raises each value to 1/n.
    ''' </summary>
    Public Function Edit_Math_Sqrt_x(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim root As Decimal = 0
        Dim exp2 As String = InputBox("Type value for selected function", "Edit.Update")
        ' Unlike Round, the degree stays a Decimal, so fractional degrees work: 0.5 gives exponent
        ' 2 and squares the values.
        Decimal.TryParse(exp2, root)
        ' Zero is rejected because 1 / root would divide by zero; an unparsable entry also ends up
        ' here.
        If root = 0 Then
            MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        Dim result As New List(Of Integer)
        Dim main_window As MainWindow = Application.Current.MainWindow
        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim temp_data As New DataTable()
            temp_data = New DataTable("Series")
            Dim column As DataColumn = New DataColumn("Date")
            column.DataType = Type.GetType("System.DateTime")
            temp_data.Columns.Add(column)
            column = New DataColumn("Value")
            column.DataType = Type.GetType("System.Decimal")
            temp_data.Columns.Add(column)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim pozicia As Integer = -1

            Dim selecteddocument As MyDataClass.MyDocumentClass

            For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(j).DocumentID = SelectedDocuments.Item(i) Then
                    selecteddocument = My.Application.MyDocuments.Item(j)
                    pozicia = j
                    Exit For
                End If
            Next

            If Not IsNothing(selecteddocument) Then

                If selecteddocument.IsSeries Then
                    documentname = selecteddocument.DocumentName
                    documentsource = selecteddocument.DocumentSource
                    For j As Integer = 0 To selecteddocument.Document.Rows.Count - 1
                        Dim row As DataRow = temp_data.NewRow()
                        row(0) = selecteddocument.Document.Rows.Item(j).Item(0)
                        Try
                            ' 1 / root is computed in Decimal, then converted; e.g. root 3 on 8
                            ' gives Pow(8, 0.333…) ≈ 2. A negative base with a fractional exponent
                            ' yields NaN and an empty Value, so -8 gets no cube root.
                            row(1) = Pow(CDbl(selecteddocument.Document.Rows.Item(j).Item(1)), CDbl(1 / root))
                        Catch ex As Exception

                        End Try
                        temp_data.Rows.Add(row)
                    Next
                Else
                    MessageBox.Show("(Edit.Update.Math.Sqrt(x)) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main_window.Log_Reload("Error", "(Edit.Update.Math.Sqrt(x)) Selected document is not time series.")
                End If

                If temp_data.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newdocumentname As String = ""
                    newdocumentname = documentname.Split(".")(0) + "." + CStr(pocitadlo)

                    ' The label contains parentheses, but it is only stored and logged here, not
                    ' parsed.
                    Dim temp_document As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, newdocumentname, documentsource, "Edit.Update.Math.Sqrt(x)", "", Date.Now, "", documentname, temp_data)
                    My.Application.MyDocuments.Add(temp_document)

                    Dim processing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Edit.Update.Math.Sqrt(x)", temp_document.DocumentName)
                    My.Application.ProcessingHistory.Add(processing)

                    main_window.Log_Reload("OK", "Edit.Update.Math.Sqrt(x)")
                    ' The chosen degree is not recorded in the document or the history entry, only
                    ' the label.
                    result.Add(pocitadlo)
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Drops the fractional part toward zero: 3.7 becomes 3 and -3.7 becomes -3.
    ''' </summary>
    Public Function Edit_Math_Trunc(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim result As New List(Of Integer)
        Dim main_window As MainWindow = Application.Current.MainWindow
        For i As Integer = 0 To SelectedDocuments.Count - 1
            Dim temp_data As New DataTable()
            temp_data = New DataTable("Series")
            Dim column As DataColumn = New DataColumn("Date")
            column.DataType = Type.GetType("System.DateTime")
            temp_data.Columns.Add(column)
            column = New DataColumn("Value")
            column.DataType = Type.GetType("System.Decimal")
            temp_data.Columns.Add(column)

            Dim documentname As String = ""
            Dim documentsource As String = ""
            Dim pozicia As Integer = -1

            Dim selecteddocument As MyDataClass.MyDocumentClass

            For j As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(j).DocumentID = SelectedDocuments.Item(i) Then
                    selecteddocument = My.Application.MyDocuments.Item(j)
                    pozicia = j
                    Exit For
                End If
            Next

            If Not IsNothing(selecteddocument) Then

                If selecteddocument.IsSeries Then
                    documentname = selecteddocument.DocumentName
                    documentsource = selecteddocument.DocumentSource
                    For j As Integer = 0 To selecteddocument.Document.Rows.Count - 1
                        Dim row As DataRow = temp_data.NewRow()
                        row(0) = selecteddocument.Document.Rows.Item(j).Item(0)
                        Try
                            ' The stored value is passed to Truncate without conversion; a failure
                            ' is swallowed like the other transforms and leaves Value empty.
                            row(1) = Truncate(selecteddocument.Document.Rows.Item(j).Item(1))
                        Catch ex As Exception

                        End Try
                        temp_data.Rows.Add(row)
                    Next
                Else
                    MessageBox.Show("(Edit.Update.Math.Trunc) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main_window.Log_Reload("Error", "(Edit.Update.Math.Trunc) Selected document is not time series.")
                End If

                ' Reached even for an all-integer series, which produces a copy with identical
                ' values under a new ID.
                If temp_data.Rows.Count > 0 Then
                    Dim pocitadlo As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1

                    Dim newdocumentname As String = ""
                    ' The new name drops everything after the first dot of the source name, so any
                    ' earlier suffix is replaced by this document's ID.
                    newdocumentname = documentname.Split(".")(0) + "." + CStr(pocitadlo)

                    Dim temp_document As New MyDataClass.MyDocumentClass(pocitadlo, False, "Created", True, Nothing, newdocumentname, documentsource, "Edit.Update.Math.Trunc", "", Date.Now, "", documentname, temp_data)
                    My.Application.MyDocuments.Add(temp_document)

                    Dim processing As New MyDataClass.MyProcessingClass(pocitadlo, documentname, "Edit.Update.Math.Trunc", temp_document.DocumentName)
                    My.Application.ProcessingHistory.Add(processing)

                    main_window.Log_Reload("OK", "Edit.Update.Math.Trunc")
                    result.Add(pocitadlo)
                End If
            End If
        Next
        ' IDs follow the order of SelectedDocuments, skipping those that produced no document.
        Return result
    End Function

End Module

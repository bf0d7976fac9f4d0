' Derives new time-series documents by applying one numeric transform to every Value of each
' selected series: squaring, a typed power, a typed modulus, base-10 log, a log in a typed base,
' or e raised to the value. Each function resolves the given document IDs against the shared
' My.Application.MyDocuments list and copies each Date unchanged. It computes each Value into a
' fresh Date/Value table and, when rows were produced, registers the table as a new document.
' Registration draws an ID from the shared PocitadloDocumentov counter, appends to MyDocuments and
' ProcessingHistory, and logs through the main window. Functions that need a parameter prompt for
' it once, before any document is processed, so one value applies to the whole selection.
Imports System.Windows

Partial Module Edit

    ''' <summary>
    ''' Squares every Value of each selected series and returns the IDs of the documents it created,
    ''' in selection order; the list is empty when nothing was produced.
    ''' </summary>
    Public Function Edit_Math_Power(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim major_cislo As New List(Of Integer)
        Dim imw As MainWindow = Application.Current.MainWindow
        ' Each selected ID gets its own output table, so results of different source documents
        ' never share rows.
        For i = 0 To SelectedDocuments.Count - 1
            Dim output As New DataTable
            ' The result schema is Date as DateTime and Value as Decimal; every computed value
            ' must convert to Decimal to be stored.
            output = New DataTable("Series")
            Dim column_output_date As New DataColumn("Date")
            column_output_date.DataType = Type.GetType("System.DateTime")
            output.Columns.Add(column_output_date)
            Dim column_output_value As New DataColumn("Value")
            column_output_value.DataType = Type.GetType("System.Decimal")
            output.Columns.Add(column_output_value)
            Dim mainDocName As String = ""
            Dim mainDocSource As String = ""

            Dim selectedDocumentIndex As Integer = -1
            Dim selectedDocument As MyDataClass.MyDocumentClass
            ' Linear search by DocumentID that stops at the first match, so if two documents share
            ' an ID only the earlier one in MyDocuments is used.
            For x = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(x).DocumentID = SelectedDocuments.Item(i) Then
                    selectedDocument = My.Application.MyDocuments.Item(x)
                    selectedDocumentIndex = x
                    Exit For
                End If
            Next
            ' Continue For skips the rest of this pass whenever no document is held, so nothing is
            ' shown, logged or created for it.
            If IsNothing(selectedDocument) Then
                Continue For
            End If


            ' Only series are transformed; any other document gets an error box and a log entry,
            ' its table stays empty and the creation step below is skipped.
            If selectedDocument.IsSeries = True Then
                mainDocName = selectedDocument.DocumentName
                mainDocSource = selectedDocument.DocumentSource

                For a = 0 To selectedDocument.Document.Rows.Count - 1
                    Dim newRow As DataRow
                    newRow = output.NewRow
                    ' The date cell is copied as is, so the new series keeps the source's row
                    ' order and timestamps.
                    newRow.Item(0) = selectedDocument.Document.Rows(a).Item(0)

                    Try
                        ' The cell is converted with CDbl and squared, e.g. 3 becomes 9 and -1.5
                        ' becomes 2.25, then stored into the Decimal column. If conversion,
                        ' squaring or storing throws, the catch leaves this Value as DBNull and
                        ' the row is still added with its date.
                        newRow.Item(1) = CDbl(selectedDocument.Document.Rows(a).Item(1)) ^ 2
                    Catch ex As Exception

                    End Try
                    output.Rows.Add(newRow)
                Next
            Else
                MessageBox.Show("(Edit.Update.Math.Power) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                imw.Log_Reload("Error", "(Edit.Update.Math.Power) Selected document is not time series.")
            End If

            ' A document is created whenever at least one row exists, even if every Value failed;
            ' a non-series or an empty series creates nothing.
            If output.Rows.Count > 0 Then

                ' The counter holds the last issued ID and is bumped before use, e.g. with the
                ' counter at 41 the new document gets 42 and the counter is left at 42.
                Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                Dim ar() As String
                ' The new name keeps the text before the first dot and appends the new ID, e.g.
                ' "GDP.3" becomes "GDP.42", "a.b.c" becomes "a.42", and a name without a dot gains
                ' ".42".
                ar = mainDocName.Split(".")
                newDocName = ar(0) & "." & newID
                ' The new document carries the source's DocumentSource, this operation's label,
                ' the creation time, the source name and the computed table.
                Dim Document As New MyDataClass.MyDocumentClass(newID, False, "Created", True, Nothing, newDocName, mainDocSource, "Edit.Update.Math.Power", "", Date.Now, "", mainDocName, output)
                My.Application.MyDocuments.Add(Document)

                ' The history entry ties the new ID and name to the source document name and the
                ' operation, and is added only after the document itself is in MyDocuments.
                Dim processing1 As New MyDataClass.MyProcessingClass(newID, mainDocName, "Edit.Update.Math.Power", Document.DocumentName)
                My.Application.ProcessingHistory.Add(processing1)
                imw.Log_Reload("OK", "Edit.Update.Math.Power")
                major_cislo.Add(newID)

            End If

        Next

        Return major_cislo
    End Function

    ''' <summary>
    ''' Raises every Value to an exponent typed by the user; returns Nothing when the typed value is
    ''' rejected, otherwise the list of created IDs.
    ''' </summary>
    Public Function Edit_Math_Power_x(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim mynum As Decimal = Decimal.Zero
        ' InputBox blocks until the user answers; TryParse leaves mynum at zero for unparsable
        ' text or a cancelled dialog, so those cases and a typed 0 all end in the same rejection.
        Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update", ""), mynum)
        If mynum = Decimal.Zero Then
            MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
            ' Nothing rather than an empty list is returned here, so a caller has to check for
            ' Nothing before using the result.
            Return Nothing
        End If

        Dim major_cislo As New List(Of Integer)
        Dim imw As MainWindow = Application.Current.MainWindow
        For i = 0 To SelectedDocuments.Count - 1
            Dim output As New DataTable
            output = New DataTable("Series")
            Dim column_output_date As New DataColumn("Date")
            column_output_date.DataType = Type.GetType("System.DateTime")
            output.Columns.Add(column_output_date)
            Dim column_output_value As New DataColumn("Value")
            column_output_value.DataType = Type.GetType("System.Decimal")
            output.Columns.Add(column_output_value)
            Dim mainDocName As String = ""
            Dim mainDocSource As String = ""

            Dim selectedDocumentIndex As Integer = -1
            Dim selectedDocument As MyDataClass.MyDocumentClass
            For x = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(x).DocumentID = SelectedDocuments.Item(i) Then
                    selectedDocument = My.Application.MyDocuments.Item(x)
                    selectedDocumentIndex = x
                    Exit For
                End If
            Next
            If IsNothing(selectedDocument) Then
                Continue For
            End If


            If selectedDocument.IsSeries = True Then
                mainDocName = selectedDocument.DocumentName
                mainDocSource = selectedDocument.DocumentSource

                For a = 0 To selectedDocument.Document.Rows.Count - 1
                    Dim newRow As DataRow
                    newRow = output.NewRow
                    newRow.Item(0) = selectedDocument.Document.Rows(a).Item(0)

                    Try
                        ' The exponent is converted to Double once per cell, e.g. 4 ^ 0.5 gives 2
                        ' and 2 ^ -1 gives 0.5. A negative base with a fractional exponent yields
                        ' NaN, which cannot be stored as Decimal, so the catch leaves that Value
                        ' as DBNull.
                        newRow.Item(1) = CDbl(selectedDocument.Document.Rows(a).Item(1)) ^ Convert.ToDouble(mynum)
                    Catch ex As Exception

                    End Try
                    output.Rows.Add(newRow)
                Next
            Else
                MessageBox.Show("(Edit.Update.Math.Power(x)) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                imw.Log_Reload("Error", "(Edit.Update.Math.Power(x)) Selected document is not time series.")
            End If

            If output.Rows.Count > 0 Then

                ' Same ID scheme as the squaring function: the counter is advanced once per
                ' created document, never for skipped ones.
                Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                Dim ar() As String
                ar = mainDocName.Split(".")
                newDocName = ar(0) & "." & newID
                ' The label "Edit.Update.Math.Power(x)" records that a typed exponent produced
                ' this document, but the exponent itself is not stored with it.
                Dim Document As New MyDataClass.MyDocumentClass(newID, False, "Created", True, Nothing, newDocName, mainDocSource, "Edit.Update.Math.Power(x)", "", Date.Now, "", mainDocName, output)
                My.Application.MyDocuments.Add(Document)

                Dim processing1 As New MyDataClass.MyProcessingClass(newID, mainDocName, "Edit.Update.Math.Power(x)", Document.DocumentName)
                My.Application.ProcessingHistory.Add(processing1)
                imw.Log_Reload("OK", "Edit.Update.Math.Power(x)")
                major_cislo.Add(newID)

            End If

        Next

        Return major_cislo
    End Function

    ''' <summary>
    ''' Replaces every Value with its remainder after division by a typed divisor, returning Nothing
    ''' on rejected input and otherwise the created IDs.
    ''' </summary>
    Public Function Edit_Math_Mod(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim mynum As Decimal = Decimal.Zero
        Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update", ""), mynum)
        ' Rejecting zero here also means the Mod below never divides by zero.
        If mynum = Decimal.Zero Then
            MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        Dim major_cislo As New List(Of Integer)
        Dim imw As MainWindow = Application.Current.MainWindow
        For i = 0 To SelectedDocuments.Count - 1
            Dim output As New DataTable
            output = New DataTable("Series")
            Dim column_output_date As New DataColumn("Date")
            column_output_date.DataType = Type.GetType("System.DateTime")
            output.Columns.Add(column_output_date)
            Dim column_output_value As New DataColumn("Value")
            column_output_value.DataType = Type.GetType("System.Decimal")
            output.Columns.Add(column_output_value)
            Dim mainDocName As String = ""
            Dim mainDocSource As String = ""

            Dim selectedDocumentIndex As Integer = -1
            Dim selectedDocument As MyDataClass.MyDocumentClass
            For x = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(x).DocumentID = SelectedDocuments.Item(i) Then
                    selectedDocument = My.Application.MyDocuments.Item(x)
                    selectedDocumentIndex = x
                    Exit For
                End If
            Next
            If IsNothing(selectedDocument) Then
                Continue For
            End If


            If selectedDocument.IsSeries = True Then
                mainDocName = selectedDocument.DocumentName
                mainDocSource = selectedDocument.DocumentSource

                For a = 0 To selectedDocument.Document.Rows.Count - 1
                    Dim newRow As DataRow
                    newRow = output.NewRow
                    newRow.Item(0) = selectedDocument.Document.Rows(a).Item(0)

                    Try
                        ' Mod is applied to the raw cell object without CDbl, so the operation is
                        ' resolved at run time. E.g. 7 Mod 3 is 1, -7 Mod 3 is -1 because the sign
                        ' follows the dividend, and 5.5 Mod 2 is 1.5; any exception leaves the
                        ' Value as DBNull.
                        newRow.Item(1) = selectedDocument.Document.Rows(a).Item(1) Mod mynum
                    Catch ex As Exception

                    End Try
                    output.Rows.Add(newRow)
                Next
            Else
                MessageBox.Show("(Edit.Update.Math.Mod) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                imw.Log_Reload("Error", "(Edit.Update.Math.Mod) Selected document is not time series.")
            End If

            ' As in the other functions, only a non-empty result table becomes a document.
            If output.Rows.Count > 0 Then

                Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                Dim ar() As String
                ar = mainDocName.Split(".")
                newDocName = ar(0) & "." & newID
                ' Documents from this function are labelled "Edit.Update.Math.Mod"; the divisor
                ' used is not recorded.
                Dim Document As New MyDataClass.MyDocumentClass(newID, False, "Created", True, Nothing, newDocName, mainDocSource, "Edit.Update.Math.Mod", "", Date.Now, "", mainDocName, output)
                My.Application.MyDocuments.Add(Document)

                Dim processing1 As New MyDataClass.MyProcessingClass(newID, mainDocName, "Edit.Update.Math.Mod", Document.DocumentName)
                My.Application.ProcessingHistory.Add(processing1)
                imw.Log_Reload("OK", "Edit.Update.Math.Mod")
                major_cislo.Add(newID)

            End If

        Next

        Return major_cislo
    End Function

    ''' <summary>
    ''' Replaces every Value with its base-10 logarithm and returns the IDs of the created
    ''' documents.
    ''' </summary>
    Public Function Edit_Math_Log10(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim major_cislo As New List(Of Integer)
        Dim imw As MainWindow = Application.Current.MainWindow
        For i = 0 To SelectedDocuments.Count - 1
            Dim output As New DataTable
            output = New DataTable("Series")
            Dim column_output_date As New DataColumn("Date")
            column_output_date.DataType = Type.GetType("System.DateTime")
            output.Columns.Add(column_output_date)
            Dim column_output_value As New DataColumn("Value")
            column_output_value.DataType = Type.GetType("System.Decimal")
            output.Columns.Add(column_output_value)
            Dim mainDocName As String = ""
            Dim mainDocSource As String = ""

            Dim selectedDocumentIndex As Integer = -1
            Dim selectedDocument As MyDataClass.MyDocumentClass
            For x = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(x).DocumentID = SelectedDocuments.Item(i) Then
                    selectedDocument = My.Application.MyDocuments.Item(x)
                    selectedDocumentIndex = x
                    Exit For
                End If
            Next
            If IsNothing(selectedDocument) Then
                Continue For
            End If


            If selectedDocument.IsSeries = True Then
                mainDocName = selectedDocument.DocumentName
                mainDocSource = selectedDocument.DocumentSource

                For a = 0 To selectedDocument.Document.Rows.Count - 1
                    Dim newRow As DataRow
                    newRow = output.NewRow
                    newRow.Item(0) = selectedDocument.Document.Rows(a).Item(0)

                    Try
                        ' The raw cell is passed to Math.Log10 and converted to Double, e.g. 1000
                        ' gives 3 and 0.01 gives -2. A zero gives negative infinity and a negative
                        ' value gives NaN; neither fits the Decimal column, so the catch leaves
                        ' those Values as DBNull.
                        newRow.Item(1) = Math.Log10(selectedDocument.Document.Rows(a).Item(1))
                    Catch ex As Exception

                    End Try
                    output.Rows.Add(newRow)
                Next
            Else
                MessageBox.Show("(Edit.Update.Math.Log10) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                imw.Log_Reload("Error", "(Edit.Update.Math.Log10) Selected document is not time series.")
            End If

            If output.Rows.Count > 0 Then

                Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                Dim ar() As String
                ar = mainDocName.Split(".")
                newDocName = ar(0) & "." & newID
                ' The source name is passed both to build the new name and as the parent name, so
                ' the lineage can be followed from the new document.
                Dim Document As New MyDataClass.MyDocumentClass(newID, False, "Created", True, Nothing, newDocName, mainDocSource, "Edit.Update.Math.Log10", "", Date.Now, "", mainDocName, output)
                My.Application.MyDocuments.Add(Document)

                Dim processing1 As New MyDataClass.MyProcessingClass(newID, mainDocName, "Edit.Update.Math.Log10", Document.DocumentName)
                My.Application.ProcessingHistory.Add(processing1)
                imw.Log_Reload("OK", "Edit.Update.Math.Log10")
                major_cislo.Add(newID)

            End If

        Next

        Return major_cislo
    End Function

    ''' <summary>
    ''' Replaces every Value with its logarithm in a base typed by the user, returning Nothing when
    ''' the typed base is rejected.
    ''' </summary>
    Public Function Edit_Math_Log_x(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim mynum As Decimal = Decimal.Zero
        Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update", ""), mynum)
        ' Only a zero or unparsable base is rejected; bases such as 1 or negatives pass this check
        ' and are handled per cell below.
        If mynum = Decimal.Zero Then
            MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
            Return Nothing
        End If

        Dim major_cislo As New List(Of Integer)
        Dim imw As MainWindow = Application.Current.MainWindow
        For i = 0 To SelectedDocuments.Count - 1
            Dim output As New DataTable
            output = New DataTable("Series")
            Dim column_output_date As New DataColumn("Date")
            column_output_date.DataType = Type.GetType("System.DateTime")
            output.Columns.Add(column_output_date)
            Dim column_output_value As New DataColumn("Value")
            column_output_value.DataType = Type.GetType("System.Decimal")
            output.Columns.Add(column_output_value)
            Dim mainDocName As String = ""
            Dim mainDocSource As String = ""

            Dim selectedDocumentIndex As Integer = -1
            Dim selectedDocument As MyDataClass.MyDocumentClass
            For x = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(x).DocumentID = SelectedDocuments.Item(i) Then
                    selectedDocument = My.Application.MyDocuments.Item(x)
                    selectedDocumentIndex = x
                    Exit For
                End If
            Next
            If IsNothing(selectedDocument) Then
                Continue For
            End If


            If selectedDocument.IsSeries = True Then
                mainDocName = selectedDocument.DocumentName
                mainDocSource = selectedDocument.DocumentSource

                For a = 0 To selectedDocument.Document.Rows.Count - 1
                    Dim newRow As DataRow
                    newRow = output.NewRow
                    newRow.Item(0) = selectedDocument.Document.Rows(a).Item(0)

                    Try
                        ' Math.Log(value, base) gives e.g. 3 for 8 in base 2 and 2 for 100 in base
                        ' 10. Base 1, a negative base, or a value at or below zero produce NaN or
                        ' an infinity, which the Decimal column refuses, leaving DBNull.
                        newRow.Item(1) = Math.Log(selectedDocument.Document.Rows(a).Item(1), Convert.ToDouble(mynum))
                    Catch ex As Exception

                    End Try
                    output.Rows.Add(newRow)
                Next
            Else
                MessageBox.Show("(Edit.Update.Math.Log(x)) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                imw.Log_Reload("Error", "(Edit.Update.Math.Log(x)) Selected document is not time series.")
            End If

            If output.Rows.Count > 0 Then

                ' The shared counter is read and advanced in one step here, so IDs stay unique
                ' across all these functions as long as calls do not interleave.
                Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                Dim ar() As String
                ar = mainDocName.Split(".")
                newDocName = ar(0) & "." & newID
                ' The label "Edit.Update.Math.Log(x)" marks the document as coming from the
                ' typed-base logarithm.
                Dim Document As New MyDataClass.MyDocumentClass(newID, False, "Created", True, Nothing, newDocName, mainDocSource, "Edit.Update.Math.Log(x)", "", Date.Now, "", mainDocName, output)
                My.Application.MyDocuments.Add(Document)

                Dim processing1 As New MyDataClass.MyProcessingClass(newID, mainDocName, "Edit.Update.Math.Log(x)", Document.DocumentName)
                My.Application.ProcessingHistory.Add(processing1)
                imw.Log_Reload("OK", "Edit.Update.Math.Log(x)")
                major_cislo.Add(newID)

            End If

        Next

        Return major_cislo
    End Function

    ''' <summary>
    ''' Replaces every Value with e raised to that value and returns the IDs of the created
    ''' documents.
    ''' </summary>
    Public Function Edit_Math_Exp(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim major_cislo As New List(Of Integer)
        Dim imw As MainWindow = Application.Current.MainWindow
        For i = 0 To SelectedDocuments.Count - 1
            Dim output As New DataTable
            output = New DataTable("Series")
            Dim column_output_date As New DataColumn("Date")
            column_output_date.DataType = Type.GetType("System.DateTime")
            output.Columns.Add(column_output_date)
            Dim column_output_value As New DataColumn("Value")
            column_output_value.DataType = Type.GetType("System.Decimal")
            output.Columns.Add(column_output_value)
            Dim mainDocName As String = ""
            Dim mainDocSource As String = ""

            Dim selectedDocumentIndex As Integer = -1
            Dim selectedDocument As MyDataClass.MyDocumentClass
            For x = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(x).DocumentID = SelectedDocuments.Item(i) Then
                    selectedDocument = My.Application.MyDocuments.Item(x)
                    selectedDocumentIndex = x
                    Exit For
                End If
            Next
            If IsNothing(selectedDocument) Then
                Continue For
            End If


            If selectedDocument.IsSeries = True Then
                mainDocName = selectedDocument.DocumentName
                mainDocSource = selectedDocument.DocumentSource

                For a = 0 To selectedDocument.Document.Rows.Count - 1
                    Dim newRow As DataRow
                    newRow = output.NewRow
                    newRow.Item(0) = selectedDocument.Document.Rows(a).Item(0)

                    Try
                        ' Math.Exp(0) is 1 and Math.Exp(1) is about 2.71828. Decimal tops out near
                        ' 7.9e28, so inputs above about 66.5 overflow on storing and leave DBNull,
                        ' while very negative inputs give results too small for Decimal that are
                        ' stored as 0.
                        newRow.Item(1) = Math.Exp(selectedDocument.Document.Rows(a).Item(1))
                    Catch ex As Exception

                    End Try
                    output.Rows.Add(newRow)
                Next
            Else
                MessageBox.Show("(Edit.Update.Math.Exp) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                imw.Log_Reload("Error", "(Edit.Update.Math.Exp) Selected document is not time series.")
            End If

            If output.Rows.Count > 0 Then

                ' The new ID is taken only after the table is known to have rows, so a skipped
                ' document does not consume a counter value.
                Dim newID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                Dim ar() As String
                ar = mainDocName.Split(".")
                newDocName = ar(0) & "." & newID
                ' Documents from this function carry the label "Edit.Update.Math.Exp" in both the
                ' document and its history entry.
                Dim Document As New MyDataClass.MyDocumentClass(newID, False, "Created", True, Nothing, newDocName, mainDocSource, "Edit.Update.Math.Exp", "", Date.Now, "", mainDocName, output)
                My.Application.MyDocuments.Add(Document)

                Dim processing1 As New MyDataClass.MyProcessingClass(newID, mainDocName, "Edit.Update.Math.Exp", Document.DocumentName)
                My.Application.ProcessingHistory.Add(processing1)
                imw.Log_Reload("OK", "Edit.Update.Math.Exp")
                ' Only IDs of documents actually added to MyDocuments reach the returned list.
                major_cislo.Add(newID)

            End If

        Next

        ' IDs come back in the order of SelectedDocuments, minus any entry that produced no
        ' document.
        Return major_cislo
    End Function

End Module

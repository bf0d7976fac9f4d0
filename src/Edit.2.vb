Imports System.Data

Partial Module Edit

''' <summary>
''' Function for subtraction value from selected documents
''' </summary>
''' <param name="SelectedDocuments">List of IDs of selected documents</param>
''' <returns>List of IDs of created documents</returns>
Public Function Edit_Update_Minus(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
    Dim Num As Decimal = 0
    ' An empty, cancelled or unparseable entry leaves Num at 0, and a typed 0 is refused the same
    ' way. Parsing follows the current culture, so the decimal separator depends on regional
    ' settings.
    Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update", ""), Num)
    If Num = 0 Then
        MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
        ' Returns Nothing rather than an empty list, so callers must test for Nothing before
        ' reading the result.
        Return Nothing
    End If

    'vytvaranie list, ktory bude obsahovat ID vytovrenych dokumentov
    Dim CreatedDocuments As New List(Of Integer)
    'najdenie hlavneho okna
    Dim mainWin As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

    ' IDs are added to the result in the order of SelectedDocuments. A selection that yields no
    ' rows adds nothing.
    For i = 0 To SelectedDocuments.Count - 1
        Dim MyDoc As MyDataClass.MyDocumentClass = Nothing

        '"prazdny" time series, ktory naplnime datumami a hodnotami
        Dim NewSeries As New DataTable
        NewSeries = New DataTable("Series")
        Dim Sloupec As DataColumn

        'vytvorenie stlpca Date
        Sloupec = New DataColumn("Date")
        ' Columns go in as Date then Value. The row code below addresses them only by index 0 and
        ' 1, so this order must stay.
        Sloupec.DataType = Type.GetType("System.DateTime")
        NewSeries.Columns.Add(Sloupec)

        'vytvorenie stlpca Value
        Sloupec = New DataColumn("Value")
        Sloupec.DataType = Type.GetType("System.Decimal")
        NewSeries.Columns.Add(Sloupec)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim OriginalIndex As Integer = -1

        'najdenie dokumentu s DocumentID
        For i2 = 0 To My.Application.MyDocuments.Count - 1
            ' Only the first document with a matching DocumentID is used.
            If My.Application.MyDocuments(i2).DocumentID = SelectedDocuments(i) Then
                MyDoc = My.Application.MyDocuments(i2)
                OriginalIndex = i2
                Exit For
            End If
        Next

        If IsNothing(MyDoc) = False Then

            'kontrola ci je moj dokument time series
            If MyDoc.IsSeries = True Then

                DocumentName = MyDoc.DocumentName
                DocumentSource = MyDoc.DocumentSource

                'ratanie pre kazdy riadok
                For i3 = 0 To MyDoc.Document.Rows.Count - 1
                    Dim NewRow As DataRow
                    NewRow = NewSeries.NewRow

                    'nastavenie datumu aby ostal rovnaky ako pred vypoctom
                    NewRow(0) = MyDoc.Document.Rows(i3)(0)

                    'definovanie vypoctu
                    Try
                        ' Any exception here is swallowed, for example a non-numeric value or a
                        ' Decimal overflow. The row is still added with its date and an empty
                        ' Value, so the new series keeps every date of the source.
                        NewRow(1) = MyDoc.Document.Rows(i3)(1) - Num
                    Catch ex As Exception
                    End Try

                    NewSeries.Rows.Add(NewRow)
                Next

            Else
                ' For a non-series document NewSeries stays empty, so the check below creates no
                ' document for it.
                MessageBox.Show("(Edit.Update.-) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Update.-) Selected document is not time series.")
            End If

            'vytvorenie a pridanie noveho dokumentu
            If NewSeries.Rows.Count > 0 Then
                ' The counter is raised before the ID is used anywhere else, so each created
                ' document gets a fresh ID. With the counter at 12, the new ID is 13 and the
                ' counter ends at 13.
                Dim DocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim DocumentNameFinal As String = ""

                'nastavit pomocou stringu
                Dim tempNameArray() As String

                DocumentNameFinal = ""
                ' Only the text before the first dot is kept. With ID 13, "Sales.4" becomes
                ' "Sales.13" and "Sales" becomes "Sales.13".
                tempNameArray = DocumentName.Split(".")
                DocumentNameFinal = tempNameArray(0) & "." & DocumentID

                ' The operation label here matches the one in the history entry and the log call
                ' below. Change all three together.
                Dim Document As New MyDataClass.MyDocumentClass(DocumentID, False, "Created", True, Nothing, DocumentNameFinal, DocumentSource, "Edit.Update.-", "", DateTime.Now, "", DocumentName, NewSeries)
                My.Application.MyDocuments.Add(Document)

                'pridanie polozky do historie
                Dim MyHistoryItem As New MyDataClass.MyProcessingClass(DocumentID, DocumentName, "Edit.Update.-", Document.DocumentName)
                My.Application.ProcessingHistory.Add(MyHistoryItem)
                mainWin.Log_Reload("OK", "Edit.Update.-")

                ' Only documents that were actually created are reported back.
                CreatedDocuments.Add(DocumentID)
            End If
        End If
    Next

    Return CreatedDocuments

End Function


''' <summary>
''' Function for multiplication value from selected documents
''' </summary>
''' <param name="SelectedDocuments">List of IDs of selected documents</param>
''' <returns>List of IDs of created documents</returns>
Public Function Edit_Update_Krat(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
    ' The same guard as in subtraction applies, so multiplying by 0 is refused together with bad
    ' input.
    Dim Num As Decimal = 0
    Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update", ""), Num)
    If Num = 0 Then
        MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
        ' Callers get Nothing here instead of an empty list.
        Return Nothing
    End If

    'vytvaranie list, ktory bude obsahovat ID vytovrenych dokumentov
    Dim CreatedDocuments As New List(Of Integer)
    'najdenie hlavneho okna
    Dim mainWin As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

    For i = 0 To SelectedDocuments.Count - 1
        Dim MyDoc As MyDataClass.MyDocumentClass = Nothing

        '"prazdny" time series, ktory naplnime datumami a hodnotami
        Dim NewSeries As New DataTable
        NewSeries = New DataTable("Series")
        Dim Sloupec As DataColumn

        'vytvorenie stlpca Date
        Sloupec = New DataColumn("Date")
        Sloupec.DataType = Type.GetType("System.DateTime")
        NewSeries.Columns.Add(Sloupec)

        'vytvorenie stlpca Value
        Sloupec = New DataColumn("Value")
        Sloupec.DataType = Type.GetType("System.Decimal")
        NewSeries.Columns.Add(Sloupec)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim OriginalIndex As Integer = -1

        'najdenie dokumentu s DocumentID
        For i2 = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i2).DocumentID = SelectedDocuments(i) Then
                MyDoc = My.Application.MyDocuments(i2)
                OriginalIndex = i2
                Exit For
            End If
        Next

        If IsNothing(MyDoc) = False Then

            'kontrola ci je moj dokument time series
            If MyDoc.IsSeries = True Then

                DocumentName = MyDoc.DocumentName
                DocumentSource = MyDoc.DocumentSource

                'ratanie pre kazdy riadok
                For i3 = 0 To MyDoc.Document.Rows.Count - 1
                    Dim NewRow As DataRow
                    NewRow = NewSeries.NewRow

                    'nastavenie datumu aby ostal rovnaky ako pred vypoctom
                    NewRow(0) = MyDoc.Document.Rows(i3)(0)

                    'definovanie vypoctu
                    Try
                        ' A product above the Decimal maximum of about 7.9E+28 throws and is
                        ' swallowed, leaving Value empty. For example, 1E+20 * 1E+10 does this.
                        NewRow(1) = MyDoc.Document.Rows(i3)(1) * Num
                    Catch ex As Exception
                    End Try

                    NewSeries.Rows.Add(NewRow)
                Next

            Else
                ' The message and the log entry carry the same "*" label as the created document.
                MessageBox.Show("(Edit.Update.*) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Update.*) Selected document is not time series.")
            End If

            'vytvorenie a pridanie noveho dokumentu
            If NewSeries.Rows.Count > 0 Then
                ' The ID comes from the shared counter, the same as in the other edits, so IDs
                ' stay unique across all operations.
                Dim DocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim DocumentNameFinal As String = ""

                'nastavit pomocou stringu
                Dim tempNameArray() As String

                DocumentNameFinal = ""
                tempNameArray = DocumentName.Split(".")
                ' A name without a dot keeps its whole text before the new ".ID" suffix.
                DocumentNameFinal = tempNameArray(0) & "." & DocumentID

                Dim Document As New MyDataClass.MyDocumentClass(DocumentID, False, "Created", True, Nothing, DocumentNameFinal, DocumentSource, "Edit.Update.*", "", DateTime.Now, "", DocumentName, NewSeries)
                My.Application.MyDocuments.Add(Document)

                'pridanie polozky do historie
                Dim MyHistoryItem As New MyDataClass.MyProcessingClass(DocumentID, DocumentName, "Edit.Update.*", Document.DocumentName)
                My.Application.ProcessingHistory.Add(MyHistoryItem)
                mainWin.Log_Reload("OK", "Edit.Update.*")

                CreatedDocuments.Add(DocumentID)
            End If
        End If
    Next

    Return CreatedDocuments

End Function


''' <summary>
''' Function for division by value from selected documents
''' </summary>
''' <param name="SelectedDocuments">List of IDs of selected documents</param>
''' <returns>List of IDs of created documents</returns>
Public Function Edit_Update_Deleno(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
    Dim Num As Decimal = 0
    Decimal.TryParse(InputBox("Type value for selected function", "Edit.Update", ""), Num)
    ' Rejecting 0 here is what keeps the division below from ever dividing by zero.
    If Num = 0 Then
        MessageBox.Show("Error in typed value.", "Edit.Update", MessageBoxButton.OK, MessageBoxImage.Error)
        ' Callers get Nothing here, not an empty list.
        Return Nothing
    End If

    'vytvaranie list, ktory bude obsahovat ID vytovrenych dokumentov
    Dim CreatedDocuments As New List(Of Integer)
    'najdenie hlavneho okna
    Dim mainWin As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

    For i = 0 To SelectedDocuments.Count - 1
        Dim MyDoc As MyDataClass.MyDocumentClass = Nothing

        '"prazdny" time series, ktory naplnime datumami a hodnotami
        Dim NewSeries As New DataTable
        NewSeries = New DataTable("Series")
        Dim Sloupec As DataColumn

        'vytvorenie stlpca Date
        Sloupec = New DataColumn("Date")
        Sloupec.DataType = Type.GetType("System.DateTime")
        NewSeries.Columns.Add(Sloupec)

        'vytvorenie stlpca Value
        Sloupec = New DataColumn("Value")
        Sloupec.DataType = Type.GetType("System.Decimal")
        NewSeries.Columns.Add(Sloupec)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim OriginalIndex As Integer = -1

        'najdenie dokumentu s DocumentID
        For i2 = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i2).DocumentID = SelectedDocuments(i) Then
                MyDoc = My.Application.MyDocuments(i2)
                OriginalIndex = i2
                Exit For
            End If
        Next

        If IsNothing(MyDoc) = False Then

            'kontrola ci je moj dokument time series
            If MyDoc.IsSeries = True Then

                DocumentName = MyDoc.DocumentName
                DocumentSource = MyDoc.DocumentSource

                'ratanie pre kazdy riadok
                For i3 = 0 To MyDoc.Document.Rows.Count - 1
                    Dim NewRow As DataRow
                    NewRow = NewSeries.NewRow

                    'nastavenie datumu aby ostal rovnaky ako pred vypoctom
                    NewRow(0) = MyDoc.Document.Rows(i3)(0)

                    'definovanie vypoctu
                    Try
                        ' With Num nonzero, only overflow can fail here, for example 1E+28 / 0.01.
                        ' The failing row keeps its date with an empty Value.
                        NewRow(1) = MyDoc.Document.Rows(i3)(1) / Num
                    Catch ex As Exception
                    End Try

                    NewSeries.Rows.Add(NewRow)
                Next

            Else
                ' A non-series selection only reports an error and produces no document.
                MessageBox.Show("(Edit.Update./) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Update./) Selected document is not time series.")
            End If

            'vytvorenie a pridanie noveho dokumentu
            If NewSeries.Rows.Count > 0 Then
                Dim DocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim DocumentNameFinal As String = ""

                'nastavit pomocou stringu
                Dim tempNameArray() As String

                DocumentNameFinal = ""
                tempNameArray = DocumentName.Split(".")
                ' For example, "Rates.2" with ID 8 becomes "Rates.8".
                DocumentNameFinal = tempNameArray(0) & "." & DocumentID

                Dim Document As New MyDataClass.MyDocumentClass(DocumentID, False, "Created", True, Nothing, DocumentNameFinal, DocumentSource, "Edit.Update./", "", DateTime.Now, "", DocumentName, NewSeries)
                My.Application.MyDocuments.Add(Document)

                'pridanie polozky do historie
                Dim MyHistoryItem As New MyDataClass.MyProcessingClass(DocumentID, DocumentName, "Edit.Update./", Document.DocumentName)
                My.Application.ProcessingHistory.Add(MyHistoryItem)
                mainWin.Log_Reload("OK", "Edit.Update./")

                CreatedDocuments.Add(DocumentID)
            End If
        End If
    Next

    Return CreatedDocuments

End Function


''' <summary>
''' Function for value = 1 / value
''' </summary>
''' <param name="SelectedDocuments">List of IDs of selected documents</param>
''' <returns>List of IDs of created documents</returns>
Public Function Edit_Math_1_value(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
    'vytvaranie list, ktory bude obsahovat ID vytovrenych dokumentov
    Dim CreatedDocuments As New List(Of Integer)
    'najdenie hlavneho okna
    Dim mainWin As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

    ' There is no prompt, so unlike the arithmetic edits this always returns a list, possibly
    ' empty.
    For i = 0 To SelectedDocuments.Count - 1
        Dim MyDoc As MyDataClass.MyDocumentClass = Nothing

        '"prazdny" time series, ktory naplnime datumami a hodnotami
        Dim NewSeries As New DataTable
        NewSeries = New DataTable("Series")
        Dim Sloupec As DataColumn

        'vytvorenie stlpca Date
        Sloupec = New DataColumn("Date")
        Sloupec.DataType = Type.GetType("System.DateTime")
        NewSeries.Columns.Add(Sloupec)

        'vytvorenie stlpca Value
        Sloupec = New DataColumn("Value")
        Sloupec.DataType = Type.GetType("System.Decimal")
        NewSeries.Columns.Add(Sloupec)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim OriginalIndex As Integer = -1

        'najdenie dokumentu s DocumentID
        For pom = 0 To My.Application.MyDocuments.Count - 1
            ' The first matching DocumentID wins.
            If My.Application.MyDocuments(pom).DocumentID = SelectedDocuments(i) Then
                MyDoc = My.Application.MyDocuments(pom)
                OriginalIndex = pom
                Exit For
            End If
        Next

        If IsNothing(MyDoc) = False Then

            'kontrola ci je moj dokument time series
            If MyDoc.IsSeries = True Then

                DocumentName = MyDoc.DocumentName
                DocumentSource = MyDoc.DocumentSource

                'ratanie pre kazdy riadok
                For i2 = 0 To MyDoc.Document.Rows.Count - 1
                    Dim NewRow As DataRow
                    NewRow = NewSeries.NewRow

                    'nastavenie datumu aby ostal rovnaky ako pred vypoctom
                    NewRow(0) = MyDoc.Document.Rows(i2)(0)

                    'definovanie vypoctu
                    Try
                        ' A zero value fails here and leaves Value empty while the row is still
                        ' added. For example, 4 becomes 0.25.
                        NewRow(1) = 1 / MyDoc.Document.Rows(i2)(1)
                    Catch ex As Exception
                    End Try

                    NewSeries.Rows.Add(NewRow)
                Next

            Else
                ' The series check is the only precondition. Rows are not filtered before the
                ' calculation.
                MessageBox.Show("(Edit.Update.Math.1/Value) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Update.Math.1/Value) Selected document is not time series.")
            End If

            'vytvorenie a pridanie noveho dokumentu
            If NewSeries.Rows.Count > 0 Then
                ' The new ID is the counter plus one, and the counter is updated to match.
                Dim DocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim DocumentNameFinal As String = ""

                'nastavit pomocou stringu
                Dim tempNameArray() As String

                DocumentNameFinal = ""
                tempNameArray = DocumentName.Split(".")
                ' The text before the first dot is kept and the new ID is appended after a dot.
                DocumentNameFinal = tempNameArray(0) & "." & DocumentID

                Dim Document As New MyDataClass.MyDocumentClass(DocumentID, False, "Created", True, Nothing, DocumentNameFinal, DocumentSource, "Edit.Update.Math.1/Value", "", DateTime.Now, "", DocumentName, NewSeries)
                My.Application.MyDocuments.Add(Document)

                'pridanie polozky do historie
                Dim MyHistoryItem As New MyDataClass.MyProcessingClass(DocumentID, DocumentName, "Edit.Update.Math.1/Value", Document.DocumentName)
                My.Application.ProcessingHistory.Add(MyHistoryItem)
                mainWin.Log_Reload("OK", "Edit.Update.Math.1/Value")

                CreatedDocuments.Add(DocumentID)
            End If
        End If
    Next

    Return CreatedDocuments

End Function


''' <summary>
''' Function for Sinus of value
''' </summary>
''' <param name="SelectedDocuments">List of IDs of selected documents</param>
''' <returns>List of IDs of created documents</returns>
Public Function Edit_Math_Sin(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
    'vytvaranie list, ktory bude obsahovat ID vytovrenych dokumentov
    Dim CreatedDocuments As New List(Of Integer)
    'najdenie hlavneho okna
    Dim mainWin As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

    ' There is no input value to validate, so this never returns Nothing.
    For i = 0 To SelectedDocuments.Count - 1
        Dim MyDoc As MyDataClass.MyDocumentClass = Nothing

        '"prazdny" time series, ktory naplnime datumami a hodnotami
        Dim NewSeries As New DataTable
        NewSeries = New DataTable("Series")
        Dim Sloupec As DataColumn

        'vytvorenie stlpca Date
        Sloupec = New DataColumn("Date")
        Sloupec.DataType = Type.GetType("System.DateTime")
        NewSeries.Columns.Add(Sloupec)

        'vytvorenie stlpca Value
        Sloupec = New DataColumn("Value")
        Sloupec.DataType = Type.GetType("System.Decimal")
        NewSeries.Columns.Add(Sloupec)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim OriginalIndex As Integer = -1

        'najdenie dokumentu s DocumentID
        For pom = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(pom).DocumentID = SelectedDocuments(i) Then
                MyDoc = My.Application.MyDocuments(pom)
                OriginalIndex = pom
                Exit For
            End If
        Next

        ' Only documents found in MyDocuments reach the calculation.
        If IsNothing(MyDoc) = False Then

            'kontrola ci je moj dokument time series
            If MyDoc.IsSeries = True Then

                DocumentName = MyDoc.DocumentName
                DocumentSource = MyDoc.DocumentSource

                'ratanie pre kazdy riadok
                For i2 = 0 To MyDoc.Document.Rows.Count - 1
                    Dim NewRow As DataRow
                    NewRow = NewSeries.NewRow

                    'nastavenie datumu aby ostal rovnaky ako pred vypoctom
                    NewRow(0) = MyDoc.Document.Rows(i2)(0)

                    'definovanie vypoctu
                    Try
                        ' Math.Sin works in radians on a Double, so the value is converted to
                        ' Double and the result, between -1 and 1, is stored in the Decimal
                        ' column. For example, Sin(0) gives 0.
                        NewRow(1) = Math.Sin(MyDoc.Document.Rows(i2)(1))
                    Catch ex As Exception
                    End Try

                    ' The row is added even if the calculation threw, so dates are never dropped.
                    NewSeries.Rows.Add(NewRow)
                Next

            Else
                MessageBox.Show("(Edit.Update.Math.Sin) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Update.Math.Sin) Selected document is not time series.")
            End If

            'vytvorenie a pridanie noveho dokumentu
            If NewSeries.Rows.Count > 0 Then
                ' Every created document takes its ID from the shared counter.
                Dim DocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim DocumentNameFinal As String = ""

                'nastavit pomocou stringu
                Dim tempNameArray() As String

                DocumentNameFinal = ""
                tempNameArray = DocumentName.Split(".")
                DocumentNameFinal = tempNameArray(0) & "." & DocumentID

                ' The label "Edit.Update.Math.Sin" must match the history entry and the log call
                ' below.
                Dim Document As New MyDataClass.MyDocumentClass(DocumentID, False, "Created", True, Nothing, DocumentNameFinal, DocumentSource, "Edit.Update.Math.Sin", "", DateTime.Now, "", DocumentName, NewSeries)
                My.Application.MyDocuments.Add(Document)

                'pridanie polozky do historie
                Dim MyHistoryItem As New MyDataClass.MyProcessingClass(DocumentID, DocumentName, "Edit.Update.Math.Sin", Document.DocumentName)
                My.Application.ProcessingHistory.Add(MyHistoryItem)
                mainWin.Log_Reload("OK", "Edit.Update.Math.Sin")

                CreatedDocuments.Add(DocumentID)
            End If
        End If
    Next

    Return CreatedDocuments

End Function


''' <summary>
''' Function for Cosinus of value
''' </summary>
''' <param name="SelectedDocuments">List of IDs of selected documents</param>
''' <returns>List of IDs of created documents</returns>
Public Function Edit_Math_Cos(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
    'vytvaranie list, ktory bude obsahovat ID vytovrenych dokumentov
    Dim CreatedDocuments As New List(Of Integer)
    'najdenie hlavneho okna
    Dim mainWin As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

    ' This behaves like the sine edit: no prompt and one new document per usable series.
    For i = 0 To SelectedDocuments.Count - 1
        Dim MyDoc As MyDataClass.MyDocumentClass = Nothing

        '"prazdny" time series, ktory naplnime datumami a hodnotami
        Dim NewSeries As New DataTable
        NewSeries = New DataTable("Series")
        Dim Sloupec As DataColumn

        'vytvorenie stlpca Date
        Sloupec = New DataColumn("Date")
        Sloupec.DataType = Type.GetType("System.DateTime")
        NewSeries.Columns.Add(Sloupec)

        'vytvorenie stlpca Value
        Sloupec = New DataColumn("Value")
        Sloupec.DataType = Type.GetType("System.Decimal")
        NewSeries.Columns.Add(Sloupec)

        Dim DocumentName As String = ""
        Dim DocumentSource As String = ""
        Dim OriginalIndex As Integer = -1

        'najdenie dokumentu s DocumentID
        For pom = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(pom).DocumentID = SelectedDocuments(i) Then
                MyDoc = My.Application.MyDocuments(pom)
                OriginalIndex = pom
                Exit For
            End If
        Next

        If IsNothing(MyDoc) = False Then

            'kontrola ci je moj dokument time series
            If MyDoc.IsSeries = True Then

                DocumentName = MyDoc.DocumentName
                DocumentSource = MyDoc.DocumentSource

                'ratanie pre kazdy riadok
                For i2 = 0 To MyDoc.Document.Rows.Count - 1
                    Dim NewRow As DataRow
                    NewRow = NewSeries.NewRow

                    'nastavenie datumu aby ostal rovnaky ako pred vypoctom
                    NewRow(0) = MyDoc.Document.Rows(i2)(0)

                    'definovanie vypoctu
                    Try
                        ' Math.Cos also takes radians as a Double. The result lies between -1 and
                        ' 1, so Cos(0) stores 1.
                        NewRow(1) = Math.Cos(MyDoc.Document.Rows(i2)(1))
                    Catch ex As Exception
                    End Try

                    ' Failed rows are kept with an empty Value.
                    NewSeries.Rows.Add(NewRow)
                Next

            Else
                MessageBox.Show("(Edit.Update.Math.Cos) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Update.Math.Cos) Selected document is not time series.")
            End If

            'vytvorenie a pridanie noveho dokumentu
            If NewSeries.Rows.Count > 0 Then
                ' The counter with its previous value plus one gives this document's ID.
                Dim DocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim DocumentNameFinal As String = ""

                'nastavit pomocou stringu
                Dim tempNameArray() As String

                DocumentNameFinal = ""
                tempNameArray = DocumentName.Split(".")
                ' For example, "Wave.5" with ID 21 becomes "Wave.21".
                DocumentNameFinal = tempNameArray(0) & "." & DocumentID

                ' Keep the label "Edit.Update.Math.Cos" identical in the history entry and the log
                ' call below.
                Dim Document As New MyDataClass.MyDocumentClass(DocumentID, False, "Created", True, Nothing, DocumentNameFinal, DocumentSource, "Edit.Update.Math.Cos", "", DateTime.Now, "", DocumentName, NewSeries)
                My.Application.MyDocuments.Add(Document)

                'pridanie polozky do historie
                Dim MyHistoryItem As New MyDataClass.MyProcessingClass(DocumentID, DocumentName, "Edit.Update.Math.Cos", Document.DocumentName)
                My.Application.ProcessingHistory.Add(MyHistoryItem)
                mainWin.Log_Reload("OK", "Edit.Update.Math.Cos")

                CreatedDocuments.Add(DocumentID)
            End If
        End If
    Next

    Return CreatedDocuments

End Function

End Module

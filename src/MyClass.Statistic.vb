Option Explicit On

Public Module Statistic

#Region "Základná štatistika"
    ''' <summary>
    ''' Funkcia vypočíta minimum šedzi vybranými dokumentmi
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam ID vybraných dokumentov</param>
    ''' <returns>ID výsledného dokumentu</returns>
    Public Function Statistic_Basic_Min(ByVal SelectedDocuments As List(Of Integer)) As Integer
        ' Start of the pattern shared by the Basic group: each matched series document becomes one
        ' row holding its name and a single minimum taken over column 1 of its data. The table is
        ' then stored as a new document and its ID returned, or 0 when no selected ID is a series
        ' document. DirectCast throws InvalidCastException here if the main window is not a
        ' MainWindow, before any shared state is touched.
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        ' The result table is named Series, and its column 0, Document, holds each source
        ' document's name as text; the value column is added only once at least one document has
        ' matched.
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Document")
        Temp_DC1.DataType = System.Type.GetType("System.String")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        ' For each requested ID, in the order given, scan MyDocuments for the first entry with
        ' that ID whose IsSeries is True; Exit For leaves only the inner scan. IDs that are
        ' missing or not series are dropped without notice, and an ID listed twice yields two
        ' identical output rows. With n IDs and m documents this costs up to n×m comparisons.
        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            Dim Temp_DC As DataColumn
            ' Column 1 of the result is typed Decimal and receives each document's minimum; the
            ' DataTable converts assigned values to this type.
            Temp_DC = New DataColumn("Min")
            Temp_DC.DataType = System.Type.GetType("System.Decimal")
            Temp_DT.Columns.Add(Temp_DC)

            ' The name and source of the first matched document seed both the new document's name
            ' and its provenance, whatever order the other documents come in.
            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource

            For rows = 0 To myDoc.Count - 1
                Dim dRow2 As DataRow = Temp_DT.NewRow()
                dRow2(0) = CStr(myDoc(rows).DocumentName)

                Dim Min As Decimal
                ' The first row seeds the running minimum, so every matched document must have at
                ' least one row, because Rows(0) on an empty table throws. Only column 1 of the
                ' source table is read; the dates in column 0 play no part in this statistic.
                Min = CDec(myDoc(rows).Document.Rows(0)(1))
                For i = 1 To myDoc(rows).Document.Rows.Count - 1
                    ' The cell is compared as a late-bound Object against the Decimal, which
                    ' Option Strict being off permits; CDec converts only when a new minimum is
                    ' stored. Example: values 4.2, 3.1, 5.0 give 4.2, then 3.1, and 3.1 remains.
                    If myDoc(rows).Document.Rows(i)(1) < Min Then
                        Min = CDec(myDoc(rows).Document.Rows(i)(1))
                    End If
                Next
                dRow2(1) = Min
                Temp_DT.Rows.Add(dRow2)
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                ' The shared counter is raised before it is read, so the new document takes the
                ' value one past the previous one. Every creating function in this module uses the
                ' same counter, so IDs are issued in call order.
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                ' The naming branch looks at SelectedDocuments.Count, not at how many documents
                ' matched, so picking two IDs of which only one is a series still gives
                ' LongTerm_Min.<ID>. With one ID the name keeps the text before the first dot, so
                ' Station.csv with ID 7 becomes Station.7.
                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    Name = "LongTerm_Min." & CStr(ID)
                    ' For multi-document results the source is replaced by a fixed label, since no
                    ' single source applies.
                    DocSource = "From multiple files"
                End If


                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                ' The tag Statistic.Basic.Min is repeated in the document, the history record and
                ' the log call, so renaming it means changing all three together. The result table
                ' itself becomes the new document's data.
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.Basic.Min", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                ' The history entry links the new ID and name to DocName, the first matched
                ' document's name, and is written after the document is already in MyDocuments.
                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.Basic.Min", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.Basic.Min")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If

        Else
            ' Reached when no selected ID matched a series document; nothing is created and the ID
            ' counter is not advanced, so 0 tells the caller that no result exists.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Funkcia vypočíta Maximum šedzi vybranými dokumentmi
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam ID vybraných dokumentov</param>
    ''' <returns>ID výsledného dokumentu</returns>
    Public Function Statistic_Basic_Max(ByVal SelectedDocuments As List(Of Integer)) As Integer
        ' Uses the same lookup, naming and registration as the minimum version; only the
        ' per-document reduction differs, keeping the largest value of column 1. Returns the new
        ' document's ID, or 0 when nothing selected is a series document.
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Document")
        Temp_DC1.DataType = System.Type.GetType("System.String")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                ' A document with a matching ID but IsSeries False does not end the scan, so a
                ' later entry with the same ID that is a series can still be picked.
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            Dim Temp_DC As DataColumn
            Temp_DC = New DataColumn("Max")
            Temp_DC.DataType = System.Type.GetType("System.Decimal")
            Temp_DT.Columns.Add(Temp_DC)
            ' Provenance comes from the first matched document; with several selections DocSource
            ' is overwritten further down.
            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource

            For rows = 0 To myDoc.Count - 1
                Dim dRow2 As DataRow = Temp_DT.NewRow()
                dRow2(0) = CStr(myDoc(rows).DocumentName)
                Dim Max As Decimal
                ' Seeding from row 0 means an all-negative series still reports its true maximum,
                ' which a zero seed would not. The cost is that an empty document throws here.
                ' Example: -3, -1, -7 yields -1.
                Max = CDec(myDoc(rows).Document.Rows(0)(1))
                For i = 1 To myDoc(rows).Document.Rows.Count - 1
                    If myDoc(rows).Document.Rows(i)(1) > Max Then
                        Max = CDec(myDoc(rows).Document.Rows(i)(1))
                    End If
                Next
                dRow2(1) = Max
                Temp_DT.Rows.Add(dRow2)
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                ' A single selection keeps the source stem as the name; several selections get the
                ' LongTerm_Max prefix followed by the new ID.
                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    Name = "LongTerm_Max." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                ' The document is built with the Max tag and added to MyDocuments before the
                ' history record refers to its name.
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.Basic.Max", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.Basic.Max", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.Basic.Max")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            ' No matched series document: return 0 without creating anything.
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Funkcia vypočíta Priemer šedzi vybranými dokumentmi
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam ID vybraných dokumentov</param>
    ''' <returns>ID výsledného dokumentu</returns>
    Public Function Statistic_Basic_Avg(ByVal SelectedDocuments As List(Of Integer)) As Integer
        ' Computes each matched document's arithmetic mean of column 1 and stores it as one row
        ' per document, then registers the table as a new document and returns its ID, or 0 when
        ' nothing matched.
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Document")
        Temp_DC1.DataType = System.Type.GetType("System.String")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            Dim Temp_DC As DataColumn
            Temp_DC = New DataColumn("Avg")
            Temp_DC.DataType = System.Type.GetType("System.Decimal")
            Temp_DT.Columns.Add(Temp_DC)
            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource

            For rows = 0 To myDoc.Count - 1
                Dim dRow2 As DataRow = Temp_DT.NewRow()
                dRow2(0) = CStr(myDoc(rows).DocumentName)

                ' Counter and Sum restart for each document, so every row of the result is the
                ' mean of that document alone rather than of the whole selection.
                Dim Counter As Integer = 0
                Dim Sum As Decimal = 0
                ' Starting at row 0 with no seed means an empty document is tolerated here, unlike
                ' the minimum and maximum versions: the loop runs zero times and Counter stays 0.
                For i = 0 To myDoc(rows).Document.Rows.Count - 1
                    Counter = Counter + 1
                    ' Sum plus the Object cell is added late-bound and the result is converted
                    ' back with CDec, which keeps the total in Decimal.
                    Sum = CDec(Sum + myDoc(rows).Document.Rows(i)(1))
                Next
                ' When Counter is 0 the value cell is left unset, so an empty document appears
                ' with a DBNull mean instead of causing a division by zero. Example: values 2, 4,
                ' 9 give Sum 15 and Counter 3, so the mean is 5.
                If Counter > 0 Then
                    dRow2(1) = CDec(Sum / Counter)
                End If
                Temp_DT.Rows.Add(dRow2)
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named LongTerm_Avg.<ID>; the name depends on how many
                    ' IDs were passed, not on how many matched.
                    Name = "LongTerm_Avg." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                ' Registration uses the tag Statistic.Basic.Avg in the document, the history
                ' record and the log call.
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.Basic.Avg", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.Basic.Avg", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.Basic.Avg")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Funkcia vypočíta Sumu šedzi vybranými dokumentmi
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam ID vybraných dokumentov</param>
    ''' <returns>ID výsledného dokumentu</returns>
    Public Function Statistic_Basic_Sum(ByVal SelectedDocuments As List(Of Integer)) As Integer
        ' Totals column 1 of each matched series document into one row per document, registers the
        ' table as a new document and returns its ID, or 0 when no selected ID is a series
        ' document.
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Document")
        Temp_DC1.DataType = System.Type.GetType("System.String")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            Dim Temp_DC As DataColumn
            Temp_DC = New DataColumn("Sum")
            Temp_DC.DataType = System.Type.GetType("System.Decimal")
            Temp_DT.Columns.Add(Temp_DC)
            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource

            For rows = 0 To myDoc.Count - 1
                Dim dRow2 As DataRow = Temp_DT.NewRow()
                dRow2(0) = CStr(myDoc(rows).DocumentName)

                ' The total starts at 0 rather than at the first row, so an empty document
                ' produces 0 instead of failing. Example: 1.5, 2.5, 3 give 7.
                Dim Sum As Decimal = 0
                For i = 0 To myDoc(rows).Document.Rows.Count - 1
                    ' Each step adds the Object cell to the Decimal total through late binding and
                    ' converts the result back with CDec.
                    Sum = CDec(Sum + myDoc(rows).Document.Rows(i)(1))
                Next
                dRow2(1) = Sum
                Temp_DT.Rows.Add(dRow2)
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Multi-selection results are named LongTerm_Sum.<ID> and marked as coming
                    ' from multiple files.
                    Name = "LongTerm_Sum." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.Basic.Sum", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.Basic.Sum", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.Basic.Sum")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Funkcia vypočíta Počet mereni šedzi vybranými dokumentmi
    ''' </summary>
    ''' <param name="SelectedDocuments">Zoznam ID vybraných dokumentov</param>
    ''' <returns>ID výsledného dokumentu</returns>
    Public Function Statistic_Basic_Count(ByVal SelectedDocuments As List(Of Integer)) As Integer
        ' Counts the data rows of each matched series document, writing one row per document, then
        ' registers the table as a new document and returns its ID, or 0 when nothing matched.
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Document")
        Temp_DC1.DataType = System.Type.GetType("System.String")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            Dim Temp_DC As DataColumn
            Temp_DC = New DataColumn("Count")
            ' The count column is typed Decimal like the other Basic results, so the Integer count
            ' is converted when stored.
            Temp_DC.DataType = System.Type.GetType("System.Decimal")
            Temp_DT.Columns.Add(Temp_DC)
            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource

            For rows = 0 To myDoc.Count - 1
                Dim dRow2 As DataRow = Temp_DT.NewRow()
                dRow2(0) = CStr(myDoc(rows).DocumentName)

                ' The loop adds one per row without reading any cell, so the result equals
                ' Rows.Count, including rows whose value cell is empty; an empty document gives 0.
                Dim Count As Integer = 0
                For i = 0 To myDoc(rows).Document.Rows.Count - 1
                    Count = Count + 1
                Next
                dRow2(1) = Count
                Temp_DT.Rows.Add(dRow2)
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named LongTerm_Count.<ID>.
                    Name = "LongTerm_Count." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.Basic.Count", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.Basic.Count", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.Basic.Count")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
#End Region

#Region "Roky"
    ''' <summary>
    ''' Builds a year-by-document table. Column 0 holds each calendar year from the earliest to the
    ''' latest year found across the selection, and each matched series document gets its own
    ''' Decimal column holding the smallest value it recorded in that year, or DBNull for years
    ''' without data. Source rows must be in ascending date order, because the year span is read
    ''' from each document's first and last rows and the fill step moves a forward-only cursor.
    ''' Returns the new document's ID, or 0 when nothing matched.
    ''' </summary>
    Public Function Statistic_Annual_Min(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        ' Year values are written as Integer and converted by the DataTable to Int16 when stored.
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                ' Each document gets a column named after its DocumentName, at index c+1 for
                ' myDoc(c). DataColumnCollection rejects duplicate names, so selecting the same
                ' document twice, or two documents with the same name, makes Columns.Add throw
                ' DuplicateNameException.
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            ' The span is seeded from the first document's first timestamp, so it starts from a
            ' real year. That document must therefore have at least one row, and its column 0 must
            ' convert with CDate.
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            ' Widen the span with every document's first and last rows. Example: one document
            ' running 2008 to 2010 and another running 2009 to 2012 give myYSt 2008 and myYEn
            ' 2012.
            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            ' One row is added per year of the span, gaps included, so the example above yields
            ' five rows, 2008 to 2012, even if no document has data in some year.
            For y = myYSt To myYEn
                Dim dRow As DataRow = Temp_DT.NewRow()
                dRow(0) = y

                Temp_DT.Rows.Add(dRow)
            Next

            ' For each document, r is a row cursor into its source table and cPomoc holds one text
            ' slot per year row; an unset slot means that year has no value yet.
            For c = 0 To myDoc.Count - 1
                Dim r As Integer = 0
                Dim cPomoc() As String
                ReDim cPomoc(Temp_DT.Rows.Count - 1)

                For i = 0 To Temp_DT.Rows.Count - 1
                    Dim y As Integer = CInt(Temp_DT.Rows(i)(0))
                    ' The inner scan restarts at r for each year row. A row of the current year
                    ' updates the slot, a row of a later year moves r there and ends the scan, and
                    ' a row of an earlier year is passed over unless it is the last row, which
                    ' parks r at the end. Example with rows 2010-03, 2010-07, 2012-01 and years
                    ' 2010 to 2012: 2010 takes rows 0 and 1 and stops at row 2, 2011 stops at row
                    ' 2 with nothing, and 2012 takes row 2.
                    For j = r To myDoc(c).Document.Rows.Count - 1
                        DocTime = CDate(myDoc(c).Document.Rows(j)(0))

                        If y = DocTime.Year Then
                            ' VB string equality treats Nothing as an empty string, so this test
                            ' is true for a slot that no row has filled yet.
                            If cPomoc(i) = Nothing Then
                                cPomoc(i) = CStr(myDoc(c).Document.Rows(j)(1))
                            Else
                                ' The stored text is compared late-bound with the raw cell, and
                                ' the slot is replaced when the cell is smaller.
                                If cPomoc(i) > myDoc(c).Document.Rows(j)(1) Then
                                    cPomoc(i) = CStr(myDoc(c).Document.Rows(j)(1))
                                End If
                            End If
                        ElseIf y < DocTime.Year Then
                            ' r now points at the first row of a later year, so the next year row
                            ' resumes here instead of rescanning from row 0.
                            r = j
                            Exit For
                        ElseIf j = myDoc(c).Document.Rows.Count - 1 Then
                            r = j
                            Exit For
                        End If
                    Next
                Next

                ' Copy the filled slots into this document's column c+1; years with no data are
                ' not written and stay DBNull. The column converts the text to Decimal.
                For i = 0 To Temp_DT.Rows.Count - 1
                    If Not (IsNothing(cPomoc(i))) Then
                        Temp_DT.Rows(i)(c + 1) = cPomoc(i)
                    End If
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Annual_Min.<ID>; a single one keeps its source
                    ' stem.
                    Name = "Annual_Min." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                ' The tag here is Statistic.InTime.Annual.Min and is repeated in the history and
                ' log calls.
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Annual.Min", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Annual.Min", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Annual.Min")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Uses the same table shape, year span and cursor scan as the annual minimum, but each cell
    ''' keeps the largest value a document recorded in that year. Source rows must be sorted by date
    ''' for the span and the cursor to be right. Returns the new document's ID, or 0 when no
    ''' selected ID is a series document.
    ''' </summary>
    Public Function Statistic_Annual_Max(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            ' Seeding the span from the first document's first row requires that document to be
            ' non-empty; every document's first and last rows then widen it.
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                Dim dRow As DataRow = Temp_DT.NewRow()
                dRow(0) = y

                Temp_DT.Rows.Add(dRow)
            Next

            ' Each document is filled independently, because the cursor r and the slot array are
            ' recreated for every column.
            For c = 0 To myDoc.Count - 1
                Dim r As Integer = 0
                Dim cPomoc() As String
                ReDim cPomoc(Temp_DT.Rows.Count - 1)

                For i = 0 To Temp_DT.Rows.Count - 1
                    Dim y As Integer = CInt(Temp_DT.Rows(i)(0))
                    For j = r To myDoc(c).Document.Rows.Count - 1
                        DocTime = CDate(myDoc(c).Document.Rows(j)(0))

                        If y = DocTime.Year Then
                            ' The first value of a year fills the empty slot; later values of the
                            ' same year replace it only when larger.
                            If cPomoc(i) = Nothing Then
                                cPomoc(i) = CStr(myDoc(c).Document.Rows(j)(1))
                            Else
                                ' This is a late-bound comparison of the stored text with the raw
                                ' cell, and the slot takes the cell's text when the cell is
                                ' larger. Example: 2011 readings 4, 9, 6 leave 9.
                                If cPomoc(i) < myDoc(c).Document.Rows(j)(1) Then
                                    cPomoc(i) = CStr(myDoc(c).Document.Rows(j)(1))
                                End If
                            End If
                        ElseIf y < DocTime.Year Then
                            ' Stop at the first row of a later year and remember it for the next
                            ' year row.
                            r = j
                            Exit For
                        ElseIf j = myDoc(c).Document.Rows.Count - 1 Then
                            r = j
                            Exit For
                        End If
                    Next
                Next

                For i = 0 To Temp_DT.Rows.Count - 1
                    If Not (IsNothing(cPomoc(i))) Then
                        ' Only years that received a value are written; the rest of the column
                        ' stays DBNull.
                        Temp_DT.Rows(i)(c + 1) = cPomoc(i)
                    End If
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Multiple selections are named Annual_Max.<ID> and their source is set to a
                    ' fixed label.
                    Name = "Annual_Max." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Annual.Max", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Annual.Max", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Annual.Max")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Computes a yearly mean per document using the same year span and cursor walk as the other
    ''' annual functions, with a running sum and a running count per year that are divided at the
    ''' end. Years for which a document has no rows stay DBNull. Returns the new document's ID, or 0
    ''' when nothing matched.
    ''' </summary>
    Public Function Statistic_Annual_Avg(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            ' The span starts from the first document's first timestamp and is widened below, so
            ' the year rows cover every document.
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                Dim dRow As DataRow = Temp_DT.NewRow()
                dRow(0) = y

                Temp_DT.Rows.Add(dRow)
            Next

            For c = 0 To myDoc.Count - 1
                Dim r As Integer = 0
                ' cSuma and cPocet are text accumulators of the same length, one slot per year
                ' row, and slot i of both describes the same year.
                Dim cSuma() As String
                Dim cPocet() As String
                ReDim cSuma(Temp_DT.Rows.Count - 1)
                ReDim cPocet(Temp_DT.Rows.Count - 1)

                For i = 0 To Temp_DT.Rows.Count - 1
                    Dim y As Integer = CInt(Temp_DT.Rows(i)(0))
                    For j = r To myDoc(c).Document.Rows.Count - 1
                        DocTime = CDate(myDoc(c).Document.Rows(j)(0))

                        If y = DocTime.Year Then
                            ' The stored text and the cell are added late-bound and the sum is
                            ' kept as text; the first reading of a year starts from an empty slot.
                            cSuma(i) = CStr((cSuma(i) + myDoc(c).Document.Rows(j)(1)))
                            ' The count slot is converted to Double, increased by one and stored
                            ' back as text. Example: three readings in 2011 leave cPocet at 3.
                            cPocet(i) = CStr((CDbl(cPocet(i)) + 1))
                        ElseIf y < DocTime.Year Then
                            r = j
                            Exit For
                        ElseIf j = myDoc(c).Document.Rows.Count - 1 Then
                            r = j
                            Exit For
                        End If
                    Next
                Next

                For i = 0 To Temp_DT.Rows.Count - 1
                    If Not (IsNothing(cSuma(i))) Then
                        ' Only years with a sum are divided, and such a year always has a count of
                        ' at least one. Example: 2011 readings 3, 5 and 10 give 18 / 3 = 6.
                        Temp_DT.Rows(i)(c + 1) = CDbl(cSuma(i)) / CDbl(cPocet(i))
                    End If
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Annual_Avg.<ID>.
                    Name = "Annual_Avg." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Annual.Avg", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Annual.Avg", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Annual.Avg")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Computes a yearly total per document on the same year-by-document grid, using the same
    ''' forward cursor over date-sorted source rows. A year without readings stays DBNull rather
    ''' than 0. Returns the new document's ID, or 0 when nothing matched.
    ''' </summary>
    Public Function Statistic_Annual_Sum(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                Dim dRow As DataRow = Temp_DT.NewRow()
                dRow(0) = y

                Temp_DT.Rows.Add(dRow)
            Next

            ' The document columns are filled one at a time, and column c+1 belongs to myDoc(c).
            For c = 0 To myDoc.Count - 1
                Dim r As Integer = 0
                Dim cSuma() As String
                ' One text slot per year row holds this document's running total for that year.
                ReDim cSuma(Temp_DT.Rows.Count - 1)

                For i = 0 To Temp_DT.Rows.Count - 1
                    Dim y As Integer = CInt(Temp_DT.Rows(i)(0))
                    For j = r To myDoc(c).Document.Rows.Count - 1
                        DocTime = CDate(myDoc(c).Document.Rows(j)(0))

                        If y = DocTime.Year Then
                            ' Each reading of the year is added late-bound to the stored text and
                            ' the result is stored back as text. Example: 2010 readings 1.2, 0.8
                            ' and 3 total 5.
                            cSuma(i) = CStr((cSuma(i) + myDoc(c).Document.Rows(j)(1)))
                        ElseIf y < DocTime.Year Then
                            r = j
                            Exit For
                        ElseIf j = myDoc(c).Document.Rows.Count - 1 Then
                            r = j
                            Exit For
                        End If
                    Next
                Next

                For i = 0 To Temp_DT.Rows.Count - 1
                    If Not (IsNothing(cSuma(i))) Then
                        ' Only years that received at least one reading are written.
                        Temp_DT.Rows(i)(c + 1) = cSuma(i)
                    End If
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Annual_Sum.<ID>.
                    Name = "Annual_Sum." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Annual.Sum", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Annual.Sum", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Annual.Sum")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Counts readings per year and document on the same grid and cursor walk as the other annual
    ''' functions. A year without readings stays DBNull, not 0. Returns the new document's ID, or 0
    ''' when nothing matched.
    ''' </summary>
    Public Function Statistic_Annual_Count(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                Dim dRow As DataRow = Temp_DT.NewRow()
                dRow(0) = y

                Temp_DT.Rows.Add(dRow)
            Next

            ' Each document restarts the cursor at row 0 of its own table.
            For c = 0 To myDoc.Count - 1
                Dim r As Integer = 0
                Dim cPocet() As String
                ' Count slots start empty, and a year whose slot stays empty is left DBNull.
                ReDim cPocet(Temp_DT.Rows.Count - 1)

                For i = 0 To Temp_DT.Rows.Count - 1
                    Dim y As Integer = CInt(Temp_DT.Rows(i)(0))
                    For j = r To myDoc(c).Document.Rows.Count - 1
                        DocTime = CDate(myDoc(c).Document.Rows(j)(0))

                        If y = DocTime.Year Then
                            ' Each row of the year adds one to the slot, converted to Double and
                            ' back to text, without reading the value cell, so rows with an empty
                            ' value still count.
                            cPocet(i) = CStr((CDbl(cPocet(i)) + 1))
                        ElseIf y < DocTime.Year Then
                            r = j
                            Exit For
                        ElseIf j = myDoc(c).Document.Rows.Count - 1 Then
                            r = j
                            Exit For
                        End If
                    Next
                Next

                For i = 0 To Temp_DT.Rows.Count - 1
                    If Not (IsNothing(cPocet(i))) Then
                        ' Years with a count are written into column c+1, and the Decimal column
                        ' takes the text count.
                        Temp_DT.Rows(i)(c + 1) = cPocet(i)
                    End If
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Annual_Count.<ID>.
                    Name = "Annual_Count." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Annual.Count", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Annual.Count", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Annual.Count")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function
#End Region

#Region "Hydrological Year"
    ''' <summary>
    ''' Opens the seasonal statistics window modally with StatisticType set to Min and returns once
    ''' the window closes. No selection is passed and no value comes back.
    ''' </summary>
    Public Sub Statistic_Seasonal_Min()
        'Vytvorenie formu pre výber rokov
        Dim myForm = New myWin_Statistic_Seasonal_Min
        ' The value is set before ShowDialog, which blocks until the window closes, so it is in
        ' place for the whole time the window is shown.
        myForm.StatisticType = "Min"

        'Zobrazenie formu
        myForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the same window class as the minimum variant; only the StatisticType string, here Max,
    ''' differs.
    ''' </summary>
    Public Sub Statistic_Seasonal_Max()
        'Vytvorenie formu pre výber rokov
        Dim myForm = New myWin_Statistic_Seasonal_Min
        myForm.StatisticType = "Max"

        'Zobrazenie formu
        myForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the shared seasonal window modally with StatisticType Avg; the sibling subs differ
    ''' only in this string.
    ''' </summary>
    Public Sub Statistic_Seasonal_Avg()
        'Vytvorenie formu pre výber rokov
        Dim myForm = New myWin_Statistic_Seasonal_Min
        myForm.StatisticType = "Avg"

        'Zobrazenie formu
        myForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the shared seasonal window with StatisticType Sum and blocks until it is closed.
    ''' </summary>
    Public Sub Statistic_Seasonal_Sum()
        'Vytvorenie formu pre výber rokov
        Dim myForm = New myWin_Statistic_Seasonal_Min
        myForm.StatisticType = "Sum"

        'Zobrazenie formu
        myForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the shared seasonal window with StatisticType Count; the five strings used in this
    ''' group are Min, Max, Avg, Sum and Count.
    ''' </summary>
    Public Sub Statistic_Seasonal_Count()
        'Vytvorenie formu pre výber rokov
        Dim myForm = New myWin_Statistic_Seasonal_Min
        myForm.StatisticType = "Count"

        'Zobrazenie formu
        myForm.ShowDialog()
    End Sub
#End Region

#Region "Mesiace"
    ''' <summary>
    ''' Builds a year-and-month grid: columns Year and Month (Int16), followed by one Decimal column
    ''' per matched series document. There is a row for each of the twelve months of every year in
    ''' the selection's span, and each cell holds the smallest value the document recorded in that
    ''' month, or DBNull. Readings are placed by arithmetic on their date instead of by a cursor.
    ''' Returns the new document's ID, or 0 when nothing matched.
    ''' </summary>
    Public Function Statistic_Monthly_Min(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        Dim Temp_DC2 = New DataColumn("Month")
        ' Month is the second key column, so document columns start at index 2, one later than in
        ' the annual tables.
        Temp_DC2.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC2)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                ' Columns are named after each document, so duplicate names in the selection make
                ' Columns.Add throw DuplicateNameException; myDoc(c) owns column c+2.
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            ' The span comes from each document's first and last rows, so rows must be sorted by
            ' date for every reading to fall inside it.
            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            ' Rows are laid out year-major, so the row for a given year and month sits at index
            ' (year - myYSt) × 12 + (month - 1). Example: a span of 2010 to 2011 gives 24 rows,
            ' and March 2011 is row 14.
            For y = myYSt To myYEn
                For m = 1 To 12
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    dRow(1) = m

                    Temp_DT.Rows.Add(dRow)
                Next
            Next

            For c = 0 To myDoc.Count - 1
                ' The first dimension gets one slot per output row, more than the span needs. Only
                ' indexes 0 to myYEn - myYSt are addressed by readings, so the trailing slots stay
                ' empty and are skipped when copying.
                Dim cPomoc(Temp_DT.Rows.Count - 1, 11) As String

                For i = 0 To myDoc(c).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(c).Document.Rows(i)(0))

                    ' Slots are addressed directly by year offset and month index, so readings
                    ' need no cursor, but a reading dated outside the span would index outside the
                    ' array. An empty slot, Nothing included, compares equal to an empty string
                    ' and takes the first reading.
                    If cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = "" Then
                        cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(myDoc(c).Document.Rows(i)(1))
                    ElseIf cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) > myDoc(c).Document.Rows(i)(1) Then
                        cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(myDoc(c).Document.Rows(i)(1))
                    End If
                Next

                ' iPomoc walks the output rows in step with the year and month indexes and always
                ' equals i × 12 + a, so slot (1, 2) lands in row 14 of the example above.
                Dim iPomoc As Integer = 0
                For i = 0 To Temp_DT.Rows.Count - 1
                    For a = 0 To 11
                        If Not (cPomoc(i, a) = "") Then
                            ' Only filled slots are written, into this document's column c+2;
                            ' months without data stay DBNull.
                            Temp_DT.Rows(iPomoc)(c + 2) = cPomoc(i, a)
                        End If
                        iPomoc = iPomoc + 1
                    Next
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Monthly_Min.<ID>.
                    Name = "Monthly_Min." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                ' The tag Statistic.InTime.Monthly.Min labels the document, its history entry and
                ' the log call.
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Monthly.Min", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Monthly.Min", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Monthly.Min")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Builds the same year-and-month grid as the monthly minimum, with each cell holding the
    ''' largest value a document recorded in that month. Readings outside the span computed from the
    ''' first and last rows cannot be placed. Returns the new document's ID, or 0 when nothing
    ''' matched.
    ''' </summary>
    Public Function Statistic_Monthly_Max(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        Dim Temp_DC2 = New DataColumn("Month")
        Temp_DC2.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC2)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                For m = 1 To 12
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    dRow(1) = m

                    Temp_DT.Rows.Add(dRow)
                Next
            Next

            For c = 0 To myDoc.Count - 1
                ' A fresh slot array is created per document, indexed by year offset and month, so
                ' each column is computed without state from the previous one.
                Dim cPomoc(Temp_DT.Rows.Count - 1, 11) As String

                For i = 0 To myDoc(c).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(c).Document.Rows(i)(0))

                    ' An empty slot takes the first reading of its month; after that the slot is
                    ' replaced only by a larger value, compared late-bound with the raw cell.
                    ' Example: June 2012 readings 7, 11, 9 leave 11.
                    If cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = "" Then
                        cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(myDoc(c).Document.Rows(i)(1))
                    ElseIf cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) < myDoc(c).Document.Rows(i)(1) Then
                        cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(myDoc(c).Document.Rows(i)(1))
                    End If
                Next

                ' This is the row pointer for the copy step; it advances twelve times per year
                ' slot, matching the month order of the rows.
                Dim iPomoc As Integer = 0
                For i = 0 To Temp_DT.Rows.Count - 1
                    For a = 0 To 11
                        If Not (cPomoc(i, a) = "") Then
                            Temp_DT.Rows(iPomoc)(c + 2) = cPomoc(i, a)
                        End If
                        iPomoc = iPomoc + 1
                    Next
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Monthly_Max.<ID>.
                    Name = "Monthly_Max." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Monthly.Max", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Monthly.Max", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Monthly.Max")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Computes a monthly mean per document on the year-and-month grid: each reading grows the
    ''' matching sum and count slots, and each filled month is then divided out. Months without
    ''' readings stay DBNull. Returns the new document's ID, or 0 when nothing matched.
    ''' </summary>
    Public Function Statistic_Monthly_Avg(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        Dim Temp_DC2 = New DataColumn("Month")
        Temp_DC2.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC2)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                For m = 1 To 12
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    dRow(1) = m

                    Temp_DT.Rows.Add(dRow)
                Next
            Next

            For c = 0 To myDoc.Count - 1
                ' cSuma and cPocet share the same shape and indexing, so slot (i, a) in both
                ' describes the same month.
                Dim cSuma(Temp_DT.Rows.Count - 1, 11) As String
                Dim cPocet(Temp_DT.Rows.Count - 1, 11) As String

                For i = 0 To myDoc(c).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(c).Document.Rows(i)(0))

                    ' Each reading adds its value late-bound to the month's text sum; the first
                    ' reading starts from an empty slot.
                    cSuma(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(cSuma(DocTime.Year - myYSt, DocTime.Month - 1) + myDoc(c).Document.Rows(i)(1))
                    ' The month's count is converted to Double, raised by one and stored as text.
                    cPocet(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(CDbl(cPocet(DocTime.Year - myYSt, DocTime.Month - 1)) + 1)
                Next

                Dim iPomoc As Integer = 0
                For i = 0 To Temp_DT.Rows.Count - 1
                    For a = 0 To 11
                        ' A month is written only when its count slot is filled, which also
                        ' guarantees a non-zero divisor. Example: April 2010 readings 2, 3 and 7
                        ' give 12 / 3 = 4.
                        If Not (cPocet(i, a) = "") Then
                            Temp_DT.Rows(iPomoc)(c + 2) = CDbl(cSuma(i, a)) / CDbl(cPocet(i, a))
                        End If
                        iPomoc = iPomoc + 1
                    Next
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Monthly_Avg.<ID>.
                    Name = "Monthly_Avg." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Monthly.Avg", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Monthly.Avg", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Monthly.Avg")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Computes a monthly total per document on the year-and-month grid; months without readings
    ''' stay DBNull rather than 0. Returns the new document's ID, or 0 when nothing matched.
    ''' </summary>
    Public Function Statistic_Monthly_Sum(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        Dim Temp_DC2 = New DataColumn("Month")
        Temp_DC2.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC2)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                For m = 1 To 12
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    dRow(1) = m

                    Temp_DT.Rows.Add(dRow)
                Next
            Next

            For c = 0 To myDoc.Count - 1
                ' One text slot per year offset and month holds this document's running totals.
                Dim cPomoc(Temp_DT.Rows.Count - 1, 11) As String

                For i = 0 To myDoc(c).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(c).Document.Rows(i)(0))

                    ' Each reading is added late-bound to its month's text total and stored back
                    ' as text. Example: readings of 0.5 and 1.5 in May 2011 leave 2 in that slot.
                    cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(cPomoc(DocTime.Year - myYSt, DocTime.Month - 1) + myDoc(c).Document.Rows(i)(1))
                Next

                Dim iPomoc As Integer = 0
                For i = 0 To Temp_DT.Rows.Count - 1
                    For a = 0 To 11
                        ' Filled months are copied into column c+2 at row i × 12 + a.
                        If Not (cPomoc(i, a) = "") Then
                            Temp_DT.Rows(iPomoc)(c + 2) = cPomoc(i, a)
                        End If
                        iPomoc = iPomoc + 1
                    Next
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Monthly_Sum.<ID>.
                    Name = "Monthly_Sum." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Monthly.Sum", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Monthly.Sum", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Monthly.Sum")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Counts readings per month and document on the year-and-month grid; months without readings
    ''' stay DBNull, not 0. Returns the new document's ID, or 0 when nothing matched.
    ''' </summary>
    Public Function Statistic_Monthly_Count(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        'Vytvorím dočasný DT
        Dim Temp_DT = New DataTable
        Temp_DT = New DataTable("Series")

        Dim Temp_DC1 = New DataColumn("Year")
        Temp_DC1.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC1)

        Dim Temp_DC2 = New DataColumn("Month")
        Temp_DC2.DataType = System.Type.GetType("System.Int16")
        Temp_DT.Columns.Add(Temp_DC2)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        'Spracovanie dát
        If myDoc.Count > 0 Then
            'Vytvorím stĺpce pre jednotlivé dokumenty
            For i = 0 To myDoc.Count - 1
                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn(myDoc(i).DocumentName)
                Temp_DC.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC)
            Next

            Dim DocName As String = myDoc(0).DocumentName
            Dim DocSource As String = myDoc(0).DocumentSource
            Dim DocTime As Date = CDate(myDoc(0).Document.Rows(0)(0))

            Dim myYSt As Integer = DocTime.Year
            Dim myYEn As Integer = DocTime.Year

            For rows = 0 To myDoc.Count - 1
                DocTime = CDate(myDoc(rows).Document.Rows(0)(0))
                If myYSt > DocTime.Year Then
                    myYSt = DocTime.Year
                End If

                DocTime = CDate(myDoc(rows).Document.Rows(myDoc(rows).Document.Rows.Count - 1)(0))
                If myYEn < DocTime.Year Then
                    myYEn = DocTime.Year
                End If
            Next

            For y = myYSt To myYEn
                For m = 1 To 12
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    dRow(1) = m

                    Temp_DT.Rows.Add(dRow)
                Next
            Next

            For c = 0 To myDoc.Count - 1
                ' One text slot per year offset and month counts this document's readings.
                Dim cPocet(Temp_DT.Rows.Count - 1, 11) As String

                For i = 0 To myDoc(c).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(c).Document.Rows(i)(0))

                    ' One is added per row of the month without reading its value, so the count
                    ' includes rows whose value cell is empty.
                    cPocet(DocTime.Year - myYSt, DocTime.Month - 1) = CStr(CDbl(cPocet(DocTime.Year - myYSt, DocTime.Month - 1)) + 1)
                Next

                Dim iPomoc As Integer = 0
                For i = 0 To Temp_DT.Rows.Count - 1
                    For a = 0 To 11
                        If Not (cPocet(i, a) = "") Then
                            ' The text count is stored into the Decimal column c+2.
                            Temp_DT.Rows(iPomoc)(c + 2) = cPocet(i, a)
                        End If
                        iPomoc = iPomoc + 1
                    Next
                Next
            Next

            'Pridanie dát do datagridu
            If Temp_DT.Rows.Count > 0 Then
                'Vytvorenie objektu dokument 
                Dim ID As Integer

                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                ID = My.Application.PocitadloDocumentov

                Dim Name As String = ""

                If SelectedDocuments.Count = 1 Then
                    Dim myStr() As String = DocName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)
                ElseIf SelectedDocuments.Count > 1 Then
                    ' Several selections are named Monthly_Count.<ID>.
                    Name = "Monthly_Count." & CStr(ID)
                    DocSource = "From multiple files"
                End If

                'Vytvorenie objektu dokument 
                Dim myDocument As MyDataClass.MyDocumentClass
                myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, DocSource, "Statistic.InTime.Monthly.Count", "", Date.Now, "", DocName, Temp_DT)
                My.Application.MyDocuments.Add(myDocument)

                Dim myProcessing As New MyDataClass.MyProcessingClass(ID, DocName, "Statistic.InTime.Monthly.Count", myDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myProcessing)

                'Logovanie
                myWin.Log_Reload("OK", "Statistic.InTime.Monthly.Count")

                'Vrátenie ID výsledného dokumentu
                Return ID
            Else
                Return 0
            End If
        Else
            Return 0
        End If
    End Function


#Region "Reporty"
    ''' <summary>
    ''' Produces one report per matched series document instead of a combined table. Each report is
    ''' a year-by-month grid of monthly minimums, with an Annual column holding each year's smallest
    ''' monthly value and three closing rows labelled Min, Avg and Max that summarise every column
    ''' over the years. Each report becomes its own document, and the returned list holds their IDs
    ''' in selection order. It is Nothing, not an empty list, when no selected ID is a series
    ''' document.
    ''' </summary>
    Public Function Statistic_Reports_Monthly_Min(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        ' Collects the ID of every report created, one per matched document.
        Dim PocuvatY As New List(Of Integer)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)
        ' The window is fetched once before the loop and reused for every report's log call.
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        ' Each matched document is processed on its own, with its own table, year span and new ID.
        If myDoc.Count > 0 Then
            For a = 0 To myDoc.Count - 1
                'Definícia pomocného DT
                Dim Temp_DT = New DataTable
                ' A new table is created per document, so reports share no rows or columns.
                Temp_DT = New DataTable("Series")

                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn("Year")
                ' Column 0 is text so that the same column can hold year numbers and the Min, Avg
                ' and Max labels of the summary rows.
                Temp_DC.DataType = System.Type.GetType("System.String")
                Temp_DT.Columns.Add(Temp_DC)

                Dim sMesiac() As String
                ReDim sMesiac(11)
                ' Month column labels are fixed English abbreviations and do not follow the
                ' current culture.
                sMesiac(0) = "Jan"
                sMesiac(1) = "Feb"
                sMesiac(2) = "Mar"
                sMesiac(3) = "Apr"
                sMesiac(4) = "May"
                sMesiac(5) = "Jun"
                sMesiac(6) = "Jul"
                sMesiac(7) = "Aug"
                sMesiac(8) = "Sep"
                sMesiac(9) = "Oct"
                sMesiac(10) = "Nov"
                sMesiac(11) = "Dec"

                ' Columns 1 to 12 hold January to December, so month m (counted from 1) is column
                ' m.
                For i = 1 To 12
                    Dim Temp_DC1 As DataColumn
                    Temp_DC1 = New DataColumn(sMesiac(i - 1))
                    Temp_DC1.DataType = System.Type.GetType("System.Decimal")
                    Temp_DT.Columns.Add(Temp_DC1)
                Next

                Dim Temp_DC4 As DataColumn
                ' Annual is column 13, after the twelve months.
                Temp_DC4 = New DataColumn("Annual")
                Temp_DC4.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC4)

                Dim DocName As String = myDoc(a).DocumentName
                Dim DocSource As String = myDoc(a).DocumentSource
                ' The report's year span belongs to this document alone and comes from its first
                ' and last rows, so those rows must be its earliest and latest readings.
                Dim DocTime As Date = CDate(myDoc(a).Document.Rows(0)(0))
                Dim StartY As Integer = DocTime.Year
                DocTime = CDate(myDoc(a).Document.Rows(myDoc(a).Document.Rows.Count - 1)(0))
                Dim EndY As Integer = DocTime.Year

                ' Year rows come first, in ascending order, so year row i is StartY + i.
                For y = StartY To EndY
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    Temp_DT.Rows.Add(dRow)
                Next

                ' The three summary rows follow the years, making Rows.Count equal to the number
                ' of years plus 3; they are later addressed as Rows.Count - 3, - 2 and - 1.
                Dim dRow3 As DataRow = Temp_DT.NewRow()
                dRow3(0) = "Min"
                Temp_DT.Rows.Add(dRow3)

                Dim dRow4 As DataRow = Temp_DT.NewRow()
                dRow4(0) = "Avg"
                Temp_DT.Rows.Add(dRow4)

                Dim dRow5 As DataRow = Temp_DT.NewRow()
                dRow5(0) = "Max"
                Temp_DT.Rows.Add(dRow5)

                'Spracovanie dát
                Dim cPomoc(Temp_DT.Rows.Count - 4, 11) As String

                ' cPomoc's upper bound, Rows.Count - 4, equals years - 1, giving one slot per year
                ' row. Example: 2010 to 2012 gives 6 rows and slots 0 to 2. Readings are placed by
                ' their year offset from the first row's Year cell and by month index.
                For i = 0 To myDoc(a).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(a).Document.Rows(i)(0))

                    ' The Year cell is text, so the subtraction is late-bound and yields the
                    ' reading's year offset. An empty slot, which equals Nothing, takes the first
                    ' reading of its month.
                    If cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = Nothing Then
                        cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(myDoc(a).Document.Rows(i)(1))
                    Else
                        If cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) > myDoc(a).Document.Rows(i)(1) Then
                            ' The month's minimum is replaced when the cell is smaller, by a
                            ' late-bound comparison between the stored text and the raw cell.
                            cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(myDoc(a).Document.Rows(i)(1))
                        End If
                    End If
                Next

                ' Copy the monthly minimums into the year rows; the bound Rows.Count - 4 stops
                ' before the summary rows, and empty months stay DBNull.
                For i = 0 To Temp_DT.Rows.Count - 4
                    For y = 0 To 11
                        If Not (cPomoc(i, y) = Nothing) Then
                            Temp_DT.Rows(i)(y + 1) = CDec(cPomoc(i, y))
                        End If
                    Next
                Next

                ' The Annual column holds the smallest filled month of each year. rFound separates
                ' the first filled month from later ones, so a negative or zero minimum is kept
                ' correctly.
                Dim rMIN As Decimal = 0
                Dim rFound As Boolean = False
                For i = 0 To Temp_DT.Rows.Count - 4
                    For m = 0 To 11
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            If Not rFound Then
                                rMIN = CDec(Temp_DT.Rows(i)(m + 1))
                                rFound = True
                            Else
                                If rMIN > Temp_DT.Rows(i)(m + 1) Then
                                    rMIN = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If
                        End If
                    Next
                    ' rMIN keeps its start value 0 when the year has no filled month, so such a
                    ' year shows 0 in Annual rather than DBNull; the reset prepares the next year.
                    Temp_DT.Rows(i)(13) = rMIN
                    rMIN = 0
                    rFound = False
                Next

                ' m from 0 to 12 covers the month columns 1 to 12 and the Annual column 13, each
                ' summarised over the year rows.
                For m = 0 To 12
                    ' These locals are declared inside the loop without initializers, and VB keeps
                    ' such values from one iteration to the next, which is why they are set back
                    ' to Nothing at the end of each pass.
                    Dim rMAX2 As Decimal
                    Dim rMIN2 As Decimal
                    Dim rAVG As Decimal
                    Dim rPOC As Decimal
                    For i = 0 To Temp_DT.Rows.Count - 4
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            ' The comparison replaces rMIN2 with any lower value, and rMIN2 is
                            ' written to the row labelled Min (Rows.Count - 3). The rMAX2 block
                            ' below does the opposite: it takes higher values and is written to
                            ' the last row, labelled Max.
                            If rPOC = 0 Then
                                rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMIN2 > Temp_DT.Rows(i)(m + 1) Then
                                    rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            If rPOC = 0 Then
                                rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMAX2 < Temp_DT.Rows(i)(m + 1) Then
                                    rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            rAVG = CDec(rAVG + Temp_DT.Rows(i)(m + 1))
                            rPOC = rPOC + 1
                        End If
                    Next
                    ' The Min and Max rows are always written and get 0 when the column has no
                    ' values, while the Avg row is written only when rPOC is non-zero. Example:
                    ' January minimums 3, 1 and 4 give Min 1, Avg 8 / 3 and Max 4.
                    Temp_DT.Rows(Temp_DT.Rows.Count - 3)(m + 1) = rMIN2
                    If Not (rPOC = 0) Then
                        Temp_DT.Rows(Temp_DT.Rows.Count - 2)(m + 1) = rAVG / rPOC
                    End If
                    Temp_DT.Rows(Temp_DT.Rows.Count - 1)(m + 1) = rMAX2
                    ' Nothing sets each Decimal back to 0, and rPOC at 0 is what marks the next
                    ' column's first value.
                    rMIN2 = Nothing
                    rMAX2 = Nothing
                    rAVG = Nothing
                    rPOC = Nothing
                Next

                'Pridanie dát do datagridu
                If Temp_DT.Rows.Count > 0 Then
                    'Vytvorenie objektu dokument 
                    Dim ID As Integer

                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    ID = My.Application.PocitadloDocumentov

                    Dim Name As String = ""
                    ' Each report is named after its own source document: the text before the
                    ' first dot, then a dot and the new ID.
                    Dim myStr() As String = myDoc(a).DocumentName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)

                    'Vytvorenie objektu dokument 
                    Dim myDocument As MyDataClass.MyDocumentClass
                    ' Source and parent name come from this document rather than from the first in
                    ' the selection; the tag is Statistic.Specialized.Reports.Monthly.Min.
                    myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, myDoc(a).DocumentSource, "Statistic.Specialized.Reports.Monthly.Min", "", Date.Now, "", myDoc(a).DocumentName, Temp_DT)
                    My.Application.MyDocuments.Add(myDocument)

                    Dim myProcessing As New MyDataClass.MyProcessingClass(ID, myDoc(a).DocumentName, "Statistic.Specialized.Reports.Monthly.Min", myDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(myProcessing)

                    'Logovanie
                    myWin.Log_Reload("OK", "Statistic.Specialized.Reports.Monthly.Min")

                    'Naplnenie listu s ID všetkých vytvorených dokumentov, ktoré vrátim
                    PocuvatY.Add(ID)
                End If
            Next
        Else
            ' With no matched series document, Nothing is returned, so callers must check for
            ' Nothing before reading the list.
            Return Nothing
        End If

        'Vrátenie listu ID dokumentov
        Return PocuvatY
    End Function

    ''' <summary>
    ''' Uses the same per-document report layout as the minimum report, filled with monthly
    ''' maximums. Annual holds each year's largest monthly value, and the last three rows give the
    ''' Min, Avg and Max of every column over the years. Returns the IDs of the created reports, or
    ''' Nothing when no selected ID is a series document.
    ''' </summary>
    Public Function Statistic_Reports_Monthly_Max(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim PocuvatY As New List(Of Integer)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        If myDoc.Count > 0 Then
            For a = 0 To myDoc.Count - 1
                'Definícia pomocného DT
                Dim Temp_DT = New DataTable
                ' A fresh table is created per document; the column layout is Year as text, twelve
                ' month columns, then Annual.
                Temp_DT = New DataTable("Series")

                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn("Year")
                Temp_DC.DataType = System.Type.GetType("System.String")
                Temp_DT.Columns.Add(Temp_DC)

                Dim sMesiac() As String
                ReDim sMesiac(11)
                sMesiac(0) = "Jan"
                sMesiac(1) = "Feb"
                sMesiac(2) = "Mar"
                sMesiac(3) = "Apr"
                sMesiac(4) = "May"
                sMesiac(5) = "Jun"
                sMesiac(6) = "Jul"
                sMesiac(7) = "Aug"
                sMesiac(8) = "Sep"
                sMesiac(9) = "Oct"
                sMesiac(10) = "Nov"
                sMesiac(11) = "Dec"

                For i = 1 To 12
                    Dim Temp_DC1 As DataColumn
                    Temp_DC1 = New DataColumn(sMesiac(i - 1))
                    Temp_DC1.DataType = System.Type.GetType("System.Decimal")
                    Temp_DT.Columns.Add(Temp_DC1)
                Next

                Dim Temp_DC4 As DataColumn
                Temp_DC4 = New DataColumn("Annual")
                Temp_DC4.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC4)

                Dim DocName As String = myDoc(a).DocumentName
                Dim DocSource As String = myDoc(a).DocumentSource
                Dim DocTime As Date = CDate(myDoc(a).Document.Rows(0)(0))
                Dim StartY As Integer = DocTime.Year
                DocTime = CDate(myDoc(a).Document.Rows(myDoc(a).Document.Rows.Count - 1)(0))
                ' EndY comes from the last row, and the year rows run from StartY to EndY
                ' inclusive, so a series within one year gives a single year row.
                Dim EndY As Integer = DocTime.Year

                For y = StartY To EndY
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    Temp_DT.Rows.Add(dRow)
                Next

                Dim dRow3 As DataRow = Temp_DT.NewRow()
                dRow3(0) = "Min"
                Temp_DT.Rows.Add(dRow3)

                Dim dRow4 As DataRow = Temp_DT.NewRow()
                dRow4(0) = "Avg"
                Temp_DT.Rows.Add(dRow4)

                Dim dRow5 As DataRow = Temp_DT.NewRow()
                dRow5(0) = "Max"
                Temp_DT.Rows.Add(dRow5)

                'Spracovanie dát
                Dim cPomoc(Temp_DT.Rows.Count - 4, 11) As String

                For i = 0 To myDoc(a).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(a).Document.Rows(i)(0))

                    ' The first reading of the month fills the empty slot; later ones replace it
                    ' only when larger.
                    If cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = Nothing Then
                        cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(myDoc(a).Document.Rows(i)(1))
                    Else
                        If cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) < myDoc(a).Document.Rows(i)(1) Then
                            ' A late-bound comparison of the stored text with the raw cell decides
                            ' the replacement. Example: August readings 5, 12, 8 leave 12.
                            cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(myDoc(a).Document.Rows(i)(1))
                        End If
                    End If
                Next

                For i = 0 To Temp_DT.Rows.Count - 4
                    For y = 0 To 11
                        If Not (cPomoc(i, y) = Nothing) Then
                            Temp_DT.Rows(i)(y + 1) = CDec(cPomoc(i, y))
                        End If
                    Next
                Next

                ' Here the Annual column is the largest filled month of the year; rFound makes the
                ' first filled month the starting point, so all-negative years are handled.
                Dim rMAX As Decimal = 0
                Dim rFound As Boolean = False
                For i = 0 To Temp_DT.Rows.Count - 4
                    For m = 0 To 11
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            If Not rFound Then
                                rMAX = CDec(Temp_DT.Rows(i)(m + 1))
                                rFound = True
                            Else
                                If rMAX < Temp_DT.Rows(i)(m + 1) Then
                                    rMAX = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If
                        End If
                    Next
                    ' A year with no filled month keeps rMAX at 0 and shows 0 in Annual.
                    Temp_DT.Rows(i)(13) = rMAX
                    rMAX = 0
                    rFound = False
                Next

                ' This summary pass over columns 1 to 13 is identical to the one in the minimum
                ' report; the loop-scoped locals carry over between passes unless reset.
                For m = 0 To 12
                    Dim rMAX2 As Decimal
                    Dim rMIN2 As Decimal
                    Dim rAVG As Decimal
                    Dim rPOC As Decimal
                    For i = 0 To Temp_DT.Rows.Count - 4
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            ' rMIN2 takes lower values and goes to the row labelled Min. rMAX2
                            ' takes higher values and goes to the row labelled Max, the same
                            ' pattern as the minimum report.
                            If rPOC = 0 Then
                                rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMIN2 > Temp_DT.Rows(i)(m + 1) Then
                                    rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            If rPOC = 0 Then
                                rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMAX2 < Temp_DT.Rows(i)(m + 1) Then
                                    rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            rAVG = CDec(rAVG + Temp_DT.Rows(i)(m + 1))
                            rPOC = rPOC + 1
                        End If
                    Next
                    ' The Min, Avg and Max of this column across the year rows go into the three
                    ' trailing rows; Avg is skipped for an empty column, while Min and Max become
                    ' 0.
                    Temp_DT.Rows(Temp_DT.Rows.Count - 3)(m + 1) = rMIN2
                    If Not (rPOC = 0) Then
                        Temp_DT.Rows(Temp_DT.Rows.Count - 2)(m + 1) = rAVG / rPOC
                    End If
                    Temp_DT.Rows(Temp_DT.Rows.Count - 1)(m + 1) = rMAX2
                    rMIN2 = Nothing
                    rMAX2 = Nothing
                    rAVG = Nothing
                    rPOC = Nothing
                Next

                'Pridanie dát do datagridu
                If Temp_DT.Rows.Count > 0 Then
                    'Vytvorenie objektu dokument 
                    Dim ID As Integer

                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    ID = My.Application.PocitadloDocumentov

                    Dim Name As String = ""
                    Dim myStr() As String = myDoc(a).DocumentName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)

                    'Vytvorenie objektu dokument 
                    Dim myDocument As MyDataClass.MyDocumentClass
                    myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, myDoc(a).DocumentSource, "Statistic.Specialized.Reports.Monthly.Max", "", Date.Now, "", myDoc(a).DocumentName, Temp_DT)
                    My.Application.MyDocuments.Add(myDocument)

                    Dim myProcessing As New MyDataClass.MyProcessingClass(ID, myDoc(a).DocumentName, "Statistic.Specialized.Reports.Monthly.Max", myDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(myProcessing)

                    'Logovanie
                    myWin.Log_Reload("OK", "Statistic.Specialized.Reports.Monthly.Max")

                    'Naplnenie listu s ID všetkých vytvorenych dokumentov, ktore vrátim
                    PocuvatY.Add(ID)
                End If
            Next
        Else
            ' Returns Nothing rather than an empty list when no document matched.
            Return Nothing
        End If

        'Vrátenie listu ID dokumentov
        Return PocuvatY
    End Function

    ''' <summary>
    ''' Builds a per-document report of monthly means: each month cell is that month's sum divided
    ''' by its number of readings, and Annual is the mean of all readings of the year. The trailing
    ''' Min, Avg and Max rows summarise each column over the years. Returns the IDs of the created
    ''' reports, or Nothing when nothing matched.
    ''' </summary>
    Public Function Statistic_Reports_Monthly_Avg(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim PocuvatY As New List(Of Integer)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        If myDoc.Count > 0 Then
            For a = 0 To myDoc.Count - 1
                'Definícia pomocného DT
                Dim Temp_DT = New DataTable
                Temp_DT = New DataTable("Series")

                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn("Year")
                Temp_DC.DataType = System.Type.GetType("System.String")
                Temp_DT.Columns.Add(Temp_DC)

                Dim sMesiac() As String
                ReDim sMesiac(11)
                sMesiac(0) = "Jan"
                sMesiac(1) = "Feb"
                sMesiac(2) = "Mar"
                sMesiac(3) = "Apr"
                sMesiac(4) = "May"
                sMesiac(5) = "Jun"
                sMesiac(6) = "Jul"
                sMesiac(7) = "Aug"
                sMesiac(8) = "Sep"
                sMesiac(9) = "Oct"
                sMesiac(10) = "Nov"
                sMesiac(11) = "Dec"

                For i = 1 To 12
                    Dim Temp_DC1 As DataColumn
                    Temp_DC1 = New DataColumn(sMesiac(i - 1))
                    Temp_DC1.DataType = System.Type.GetType("System.Decimal")
                    Temp_DT.Columns.Add(Temp_DC1)
                Next

                Dim Temp_DC4 As DataColumn
                Temp_DC4 = New DataColumn("Annual")
                Temp_DC4.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC4)

                Dim DocName As String = myDoc(a).DocumentName
                Dim DocSource As String = myDoc(a).DocumentSource
                Dim DocTime As Date = CDate(myDoc(a).Document.Rows(0)(0))
                Dim StartY As Integer = DocTime.Year
                DocTime = CDate(myDoc(a).Document.Rows(myDoc(a).Document.Rows.Count - 1)(0))
                Dim EndY As Integer = DocTime.Year

                For y = StartY To EndY
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    Temp_DT.Rows.Add(dRow)
                Next

                Dim dRow3 As DataRow = Temp_DT.NewRow()
                dRow3(0) = "Min"
                Temp_DT.Rows.Add(dRow3)

                Dim dRow4 As DataRow = Temp_DT.NewRow()
                dRow4(0) = "Avg"
                Temp_DT.Rows.Add(dRow4)

                Dim dRow5 As DataRow = Temp_DT.NewRow()
                dRow5(0) = "Max"
                Temp_DT.Rows.Add(dRow5)

                'Spracovanie dát
                Dim cPomoc(Temp_DT.Rows.Count - 4, 11) As String
                ' cPoc counts readings per year and month alongside the sums in cPomoc, and both
                ' use the same year offset and month indexes.
                Dim cPoc(Temp_DT.Rows.Count - 4, 11) As String

                For i = 0 To myDoc(a).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(a).Document.Rows(i)(0))

                    ' The count slot is increased by one through late-bound addition and stored as
                    ' text.
                    cPoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(cPoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) + 1)
                    ' The reading is added late-bound to the month's text sum.
                    cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) + myDoc(a).Document.Rows(i)(1))
                Next

                For i = 0 To Temp_DT.Rows.Count - 4
                    For y = 0 To 11
                        If Not (cPomoc(i, y) = Nothing) Then
                            ' Only months with a sum get a mean, so their count slot is filled and
                            ' non-zero. Example: March readings 4 and 6 give 10 / 2 = 5.
                            Temp_DT.Rows(i)(y + 1) = CDec(CDbl(cPomoc(i, y)) / CDbl(cPoc(i, y)))
                        End If
                    Next
                Next

                ' Annual is weighted by readings: it divides the year's total of sums by its total
                ' count instead of averaging the monthly means. Example: January readings 4 and 6
                ' and a February reading of 8 give monthly means of 5 and 8, but Annual is 18 / 3
                ' = 6, not 6.5.
                Dim rSUM As Decimal = 0
                Dim rPOC0 As Decimal = 0
                For i = 0 To Temp_DT.Rows.Count - 4
                    For m = 0 To 11
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            ' The sum and count slots are read directly, rather than the monthly
                            ' means in the cells, which is what produces the weighting above.
                            rSUM = rSUM + CDbl(cPomoc(i, m))
                            rPOC0 = rPOC0 + CDbl(cPoc(i, m))
                        End If
                    Next
                    ' A year without readings keeps a zero count, so its Annual cell is left
                    ' DBNull instead of dividing by zero.
                    If Not (rPOC0 = 0) Then
                        Temp_DT.Rows(i)(13) = rSUM / rPOC0
                    End If
                    ' Setting the Decimals to Nothing resets them to 0 for the next year.
                    rSUM = Nothing
                    rPOC0 = Nothing
                Next

                For m = 0 To 12
                    Dim rMAX2 As Decimal
                    Dim rMIN2 As Decimal
                    Dim rAVG As Decimal
                    Dim rPOC As Decimal
                    For i = 0 To Temp_DT.Rows.Count - 4
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            ' rMIN2 takes lower values and goes to the row labelled Min. rMAX2
                            ' takes higher values and goes to the row labelled Max, the same
                            ' pattern as the minimum report.
                            If rPOC = 0 Then
                                rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMIN2 > Temp_DT.Rows(i)(m + 1) Then
                                    rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            If rPOC = 0 Then
                                rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMAX2 < Temp_DT.Rows(i)(m + 1) Then
                                    rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            rAVG = CDec(rAVG + Temp_DT.Rows(i)(m + 1))
                            rPOC = rPOC + 1
                        End If
                    Next
                    ' The trailing rows get the Min and Max of this column over the years and the
                    ' Avg of its values. For the Annual column that Avg is a plain mean of the
                    ' yearly means, not weighted by readings.
                    Temp_DT.Rows(Temp_DT.Rows.Count - 3)(m + 1) = rMIN2
                    If Not (rPOC = 0) Then
                        Temp_DT.Rows(Temp_DT.Rows.Count - 2)(m + 1) = rAVG / rPOC
                    End If
                    Temp_DT.Rows(Temp_DT.Rows.Count - 1)(m + 1) = rMAX2
                    rMIN2 = Nothing
                    rMAX2 = Nothing
                    rAVG = Nothing
                    rPOC = Nothing
                Next

                'Pridanie dát do datagridu
                If Temp_DT.Rows.Count > 0 Then
                    'Vytvorenie objektu dokument 
                    Dim ID As Integer

                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    ID = My.Application.PocitadloDocumentov

                    Dim Name As String = ""
                    Dim myStr() As String = myDoc(a).DocumentName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)

                    'Vytvorenie objektu dokument 
                    Dim myDocument As MyDataClass.MyDocumentClass
                    myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, myDoc(a).DocumentSource, "Statistic.Specialized.Reports.Monthly.Avg", "", Date.Now, "", myDoc(a).DocumentName, Temp_DT)
                    My.Application.MyDocuments.Add(myDocument)

                    Dim myProcessing As New MyDataClass.MyProcessingClass(ID, myDoc(a).DocumentName, "Statistic.Specialized.Reports.Monthly.Avg", myDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(myProcessing)

                    'Logovanie
                    myWin.Log_Reload("OK", "Statistic.Specialized.Reports.Monthly.Avg")

                    'Naplnenie listu s ID všetkých vytvorenych dokumentov, ktore vrátim
                    PocuvatY.Add(ID)
                End If
            Next
        Else
            ' With no matched series document, Nothing is returned.
            Return Nothing
        End If

        'Vrátenie listu ID dokumentov
        Return PocuvatY
    End Function

    ''' <summary>
    ''' Builds a per-document report of monthly totals: month cells hold the sum of that month's
    ''' readings, and Annual holds the sum of the year's monthly totals. The trailing rows hold the
    ''' Min, Avg and Max of each column over the years. Returns the IDs of the created reports, or
    ''' Nothing when nothing matched.
    ''' </summary>
    Public Function Statistic_Reports_Monthly_Sum(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim PocuvatY As New List(Of Integer)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        If myDoc.Count > 0 Then
            For a = 0 To myDoc.Count - 1
                'Definícia pomocného DT
                Dim Temp_DT = New DataTable
                Temp_DT = New DataTable("Series")

                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn("Year")
                Temp_DC.DataType = System.Type.GetType("System.String")
                Temp_DT.Columns.Add(Temp_DC)

                Dim sMesiac() As String
                ReDim sMesiac(11)
                sMesiac(0) = "Jan"
                sMesiac(1) = "Feb"
                sMesiac(2) = "Mar"
                sMesiac(3) = "Apr"
                sMesiac(4) = "May"
                sMesiac(5) = "Jun"
                sMesiac(6) = "Jul"
                sMesiac(7) = "Aug"
                sMesiac(8) = "Sep"
                sMesiac(9) = "Oct"
                sMesiac(10) = "Nov"
                sMesiac(11) = "Dec"

                For i = 1 To 12
                    Dim Temp_DC1 As DataColumn
                    Temp_DC1 = New DataColumn(sMesiac(i - 1))
                    Temp_DC1.DataType = System.Type.GetType("System.Decimal")
                    Temp_DT.Columns.Add(Temp_DC1)
                Next

                Dim Temp_DC4 As DataColumn
                Temp_DC4 = New DataColumn("Annual")
                Temp_DC4.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC4)

                Dim DocName As String = myDoc(a).DocumentName
                Dim DocSource As String = myDoc(a).DocumentSource
                Dim DocTime As Date = CDate(myDoc(a).Document.Rows(0)(0))
                Dim StartY As Integer = DocTime.Year
                DocTime = CDate(myDoc(a).Document.Rows(myDoc(a).Document.Rows.Count - 1)(0))
                Dim EndY As Integer = DocTime.Year

                For y = StartY To EndY
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    Temp_DT.Rows.Add(dRow)
                Next

                Dim dRow3 As DataRow = Temp_DT.NewRow()
                dRow3(0) = "Min"
                Temp_DT.Rows.Add(dRow3)

                Dim dRow4 As DataRow = Temp_DT.NewRow()
                dRow4(0) = "Avg"
                Temp_DT.Rows.Add(dRow4)

                Dim dRow5 As DataRow = Temp_DT.NewRow()
                dRow5(0) = "Max"
                Temp_DT.Rows.Add(dRow5)

                'Spracovanie dát
                Dim cPomoc(Temp_DT.Rows.Count - 4, 11) As String

                For i = 0 To myDoc(a).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(a).Document.Rows(i)(0))

                    ' Each reading is added late-bound to its month's text total, at the year
                    ' offset from the first row's Year cell.
                    cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) + myDoc(a).Document.Rows(i)(1))
                Next

                For i = 0 To Temp_DT.Rows.Count - 4
                    For y = 0 To 11
                        If Not (cPomoc(i, y) = Nothing) Then
                            ' Filled totals are converted to Decimal in the year rows; months
                            ' without readings stay DBNull.
                            Temp_DT.Rows(i)(y + 1) = CDec(cPomoc(i, y))
                        End If
                    Next
                Next

                ' The Annual total for each year adds the filled month cells, and a year with no
                ' readings gets 0, not DBNull. Example: monthly totals 10, 20 and 5 give 35.
                Dim rSUM As Decimal = 0
                For i = 0 To Temp_DT.Rows.Count - 4
                    For m = 0 To 11
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            rSUM = rSUM + CDec(Temp_DT.Rows(i)(m + 1))
                        End If
                    Next
                    Temp_DT.Rows(i)(13) = rSUM
                    rSUM = 0
                Next

                For m = 0 To 12
                    Dim rMAX2 As Decimal
                    Dim rMIN2 As Decimal
                    Dim rAVG As Decimal
                    Dim rPOC As Decimal
                    For i = 0 To Temp_DT.Rows.Count - 4
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            ' rMIN2 takes lower values and goes to the row labelled Min. rMAX2
                            ' takes higher values and goes to the row labelled Max, the same
                            ' pattern as the minimum report.
                            If rPOC = 0 Then
                                rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMIN2 > Temp_DT.Rows(i)(m + 1) Then
                                    rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            If rPOC = 0 Then
                                rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMAX2 < Temp_DT.Rows(i)(m + 1) Then
                                    rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            rAVG = CDec(rAVG + Temp_DT.Rows(i)(m + 1))
                            rPOC = rPOC + 1
                        End If
                    Next
                    ' These are the Min, Avg and Max rows for this column; an empty column leaves
                    ' Avg unset and writes 0 to Min and Max.
                    Temp_DT.Rows(Temp_DT.Rows.Count - 3)(m + 1) = rMIN2
                    If Not (rPOC = 0) Then
                        Temp_DT.Rows(Temp_DT.Rows.Count - 2)(m + 1) = rAVG / rPOC
                    End If
                    Temp_DT.Rows(Temp_DT.Rows.Count - 1)(m + 1) = rMAX2
                    rMIN2 = Nothing
                    rMAX2 = Nothing
                    rAVG = Nothing
                    rPOC = Nothing
                Next

                'Pridanie dát do datagridu
                If Temp_DT.Rows.Count > 0 Then
                    'Vytvorenie objektu dokument 
                    Dim ID As Integer

                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    ID = My.Application.PocitadloDocumentov

                    Dim Name As String = ""
                    Dim myStr() As String = myDoc(a).DocumentName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)

                    'Vytvorenie objektu dokument 
                    Dim myDocument As MyDataClass.MyDocumentClass
                    myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, myDoc(a).DocumentSource, "Statistic.Specialized.Reports.Monthly.Sum", "", Date.Now, "", myDoc(a).DocumentName, Temp_DT)
                    My.Application.MyDocuments.Add(myDocument)

                    Dim myProcessing As New MyDataClass.MyProcessingClass(ID, myDoc(a).DocumentName, "Statistic.Specialized.Reports.Monthly.Sum", myDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(myProcessing)

                    'Logovanie
                    myWin.Log_Reload("OK", "Statistic.Specialized.Reports.Monthly.Sum")

                    'Naplnenie listu s ID všetkých vytvorenych dokumentov, ktore vrátim
                    PocuvatY.Add(ID)
                End If
            Next
        Else
            ' Returns Nothing, not an empty list, when no selected ID is a series document.
            Return Nothing
        End If

        'Vrátenie listu ID dokumentov
        Return PocuvatY
    End Function

    ''' <summary>
    ''' Builds a per-document report of reading counts: month cells hold how many rows fell in that
    ''' month, and Annual holds the year's total. The trailing rows give the Min, Avg and Max count
    ''' of each column over the years. Returns the IDs of the created reports, or Nothing when
    ''' nothing matched.
    ''' </summary>
    Public Function Statistic_Reports_Monthly_Count(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim PocuvatY As New List(Of Integer)

        'Vytvorím list dokumentov, ktoré budem spracovávať
        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)
        Dim myWin = DirectCast(System.Windows.Application.Current.MainWindow, MainWindow)

        For n = 0 To SelectedDocuments.Count - 1
            For i = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = SelectedDocuments(n) And My.Application.MyDocuments(i).IsSeries = True Then
                    myDoc.Add(My.Application.MyDocuments(i))
                    Exit For
                End If
            Next
        Next

        If myDoc.Count > 0 Then
            For a = 0 To myDoc.Count - 1
                'Definícia pomocného DT
                Dim Temp_DT = New DataTable
                Temp_DT = New DataTable("Series")

                Dim Temp_DC As DataColumn
                Temp_DC = New DataColumn("Year")
                Temp_DC.DataType = System.Type.GetType("System.String")
                Temp_DT.Columns.Add(Temp_DC)

                Dim sMesiac() As String
                ReDim sMesiac(11)
                sMesiac(0) = "Jan"
                sMesiac(1) = "Feb"
                sMesiac(2) = "Mar"
                sMesiac(3) = "Apr"
                sMesiac(4) = "May"
                sMesiac(5) = "Jun"
                sMesiac(6) = "Jul"
                sMesiac(7) = "Aug"
                sMesiac(8) = "Sep"
                sMesiac(9) = "Oct"
                sMesiac(10) = "Nov"
                sMesiac(11) = "Dec"

                For i = 1 To 12
                    Dim Temp_DC1 As DataColumn
                    Temp_DC1 = New DataColumn(sMesiac(i - 1))
                    Temp_DC1.DataType = System.Type.GetType("System.Decimal")
                    Temp_DT.Columns.Add(Temp_DC1)
                Next

                Dim Temp_DC4 As DataColumn
                Temp_DC4 = New DataColumn("Annual")
                Temp_DC4.DataType = System.Type.GetType("System.Decimal")
                Temp_DT.Columns.Add(Temp_DC4)

                Dim DocName As String = myDoc(a).DocumentName
                Dim DocSource As String = myDoc(a).DocumentSource
                Dim DocTime As Date = CDate(myDoc(a).Document.Rows(0)(0))
                Dim StartY As Integer = DocTime.Year
                DocTime = CDate(myDoc(a).Document.Rows(myDoc(a).Document.Rows.Count - 1)(0))
                Dim EndY As Integer = DocTime.Year

                For y = StartY To EndY
                    Dim dRow As DataRow = Temp_DT.NewRow()
                    dRow(0) = y
                    Temp_DT.Rows.Add(dRow)
                Next

                Dim dRow3 As DataRow = Temp_DT.NewRow()
                dRow3(0) = "Min"
                Temp_DT.Rows.Add(dRow3)

                Dim dRow4 As DataRow = Temp_DT.NewRow()
                dRow4(0) = "Avg"
                Temp_DT.Rows.Add(dRow4)

                Dim dRow5 As DataRow = Temp_DT.NewRow()
                dRow5(0) = "Max"
                Temp_DT.Rows.Add(dRow5)

                'Spracovanie dát
                Dim cPomoc(Temp_DT.Rows.Count - 4, 11) As String

                For i = 0 To myDoc(a).Document.Rows.Count - 1
                    DocTime = CDate(myDoc(a).Document.Rows(i)(0))

                    ' Rows are counted per month without reading the value cell, and the slot goes
                    ' through Double and back to text each time. Example: 31 daily rows in January
                    ' 2011 give 31.
                    cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1) = CStr(CDbl(cPomoc(DocTime.Year - Temp_DT.Rows(0)(0), DocTime.Month - 1)) + 1)
                Next

                For i = 0 To Temp_DT.Rows.Count - 4
                    For y = 0 To 11
                        If Not (cPomoc(i, y) = Nothing) Then
                            Temp_DT.Rows(i)(y + 1) = CDec(cPomoc(i, y))
                        End If
                    Next
                Next

                ' Annual adds the year's monthly counts, so it equals that year's number of rows;
                ' a year without rows gets 0.
                Dim rSUM As Decimal = 0
                For i = 0 To Temp_DT.Rows.Count - 4
                    For m = 0 To 11
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            rSUM = rSUM + CDec(Temp_DT.Rows(i)(m + 1))
                        End If
                    Next
                    Temp_DT.Rows(i)(13) = rSUM
                    rSUM = 0
                Next

                For m = 0 To 12
                    Dim rMAX2 As Decimal
                    Dim rMIN2 As Decimal
                    Dim rAVG As Decimal
                    Dim rPOC As Decimal
                    For i = 0 To Temp_DT.Rows.Count - 4
                        If Not (IsDBNull(Temp_DT.Rows(i)(m + 1))) Then
                            ' rMIN2 takes lower values and goes to the row labelled Min. rMAX2
                            ' takes higher values and goes to the row labelled Max, the same
                            ' pattern as the minimum report.
                            If rPOC = 0 Then
                                rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMIN2 > Temp_DT.Rows(i)(m + 1) Then
                                    rMIN2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            If rPOC = 0 Then
                                rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                            Else
                                If rMAX2 < Temp_DT.Rows(i)(m + 1) Then
                                    rMAX2 = CDec(Temp_DT.Rows(i)(m + 1))
                                End If
                            End If

                            rAVG = CDec(rAVG + Temp_DT.Rows(i)(m + 1))
                            rPOC = rPOC + 1
                        End If
                    Next
                    ' The summary rows for this column hold the fewest and most readings in any
                    ' year and the mean count; Min and Max become 0 when the column has no values.
                    Temp_DT.Rows(Temp_DT.Rows.Count - 3)(m + 1) = rMIN2
                    If Not (rPOC = 0) Then
                        Temp_DT.Rows(Temp_DT.Rows.Count - 2)(m + 1) = rAVG / rPOC
                    End If
                    Temp_DT.Rows(Temp_DT.Rows.Count - 1)(m + 1) = rMAX2
                    rMIN2 = Nothing
                    rMAX2 = Nothing
                    rAVG = Nothing
                    rPOC = Nothing
                Next

                'Pridanie dát do datagridu
                If Temp_DT.Rows.Count > 0 Then
                    'Vytvorenie objektu dokument 
                    Dim ID As Integer

                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    ID = My.Application.PocitadloDocumentov

                    Dim Name As String = ""
                    Dim myStr() As String = myDoc(a).DocumentName.Split(CChar("."))
                    Name = myStr(0) & "." & CStr(ID)

                    'Vytvorenie objektu dokument 
                    Dim myDocument As MyDataClass.MyDocumentClass
                    myDocument = New MyDataClass.MyDocumentClass(ID, False, "Created", False, Nothing, Name, myDoc(a).DocumentSource, "Statistic.Specialized.Reports.Monthly.Count", "", Date.Now, "", myDoc(a).DocumentName, Temp_DT)
                    My.Application.MyDocuments.Add(myDocument)

                    Dim myProcessing As New MyDataClass.MyProcessingClass(ID, myDoc(a).DocumentName, "Statistic.Specialized.Reports.Monthly.Count", myDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(myProcessing)

                    'Logovanie
                    myWin.Log_Reload("OK", "Statistic.Specialized.Reports.Monthly.Count")

                    'Naplnenie listu s ID všetkých vytvorenych dokumentov, ktore vrátim
                    PocuvatY.Add(ID)
                End If
            Next
        Else
            ' Returns Nothing when no selected ID is a series document.
            Return Nothing
        End If

        'Vrátenie listu ID dokumentov
        Return PocuvatY
    End Function

    ''' <summary>
    ''' Shows the classic annual table window modally and returns once it is closed.
    ''' </summary>
    Public Sub Statistic_Reports_Classic_AnnualTable(ByVal SelectedDocuments As List(Of Integer))
        Dim myForm As New myWin_Statistic_Reports_Classic_AnnualTable
        myForm.ShowDialog()
    End Sub
#End Region
#End Region
End Module

' Implements the Properties menu commands that check selected time-series documents held in the
' shared My.Application.MyDocuments list. Each command maps the selected IDs to documents by a
' linear search on DocumentID and reports any document that is not a series through a message box
' and the main window log. Results go into a new DataTable, which is wrapped as a new document,
' appended to MyDocuments, recorded in ProcessingHistory and logged. The new document's ID comes
' from the shared PocitadloDocumentov counter. Four commands build one summary table for the whole
' selection, ShowTimeSteps builds one table per document, and DefinedValues only opens a dialog.
Imports System.Data
Imports System.Windows


Partial Module Basic

    ' Properties menu
    Function Properties_IsContinual(SelectedDocuments As List(Of Integer)) As Integer

        ' The main window is fetched once so that success and error entries can be written to its
        ' log through Log_Reload.
        Dim MainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        Dim myDT As New DataTable
        Dim IndexDocumentunt As Integer
        Dim myDocumentName, myDocumentSource As String
        Dim column0, column1 As DataColumn


        ' Vytvorenie novej tabulky 
        myDT = New DataTable
        ' The result table gets one row for each resolved series document: the document's name and
        ' the check result, stored as the text "True" or "False" rather than as a Boolean.
        myDT = New DataTable("Series")

        ' Vytvorenie prveho stlpca pre nazvy dokumentov
        column0 = New DataColumn("Document")
        column0.DataType = System.Type.GetType("System.String")
        myDT.Columns.Add(column0)

        ' Vytvorenie druhého stlpca pre vysledok kontroly
        column1 = New DataColumn("IsContinual")
        column1.DataType = System.Type.GetType("System.String")
        myDT.Columns.Add(column1)


        ' myDocumentName and myDocumentSource are overwritten for each series, so after the loop
        ' they hold the last processed series' values, which the result document later records.
        myDocumentName = ""
        myDocumentSource = ""
        IndexDocumentunt = -1

        ' Teraz prejdi všetky vybrane dokumenty a zisti či su rady
        For i = 0 To SelectedDocuments.Count - 1

            Dim SelectedDocument As MyDataClass.MyDocumentClass
            ' Linear scan of the shared document list; Exit For stops at the first document whose
            ' DocumentID equals the selected ID.
            For j = 0 To My.Application.MyDocuments.Count - 1
                ' Vyhladanie spravych dokumentov podla referecnych cisiel vo vybranom datagride
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then

                    SelectedDocument = My.Application.MyDocuments(j)
                    IndexDocumentunt = j
                    Exit For
                End If
            Next


            ' Documents that are not series add no row. If nothing in the selection qualifies, the
            ' table stays empty and the method returns 0 without creating a document.
            If IsNothing(SelectedDocument) = False Then

                ' ------------------------------------------------------------------------------------->
                If SelectedDocument.IsSeries Then

                    myDocumentName = SelectedDocument.DocumentName
                    myDocumentSource = SelectedDocument.DocumentSource

                    ' Kontrola ci je zoradeny vzostupne
                    Dim MyTrue As Boolean = True
                    ' Column 0 is read as the timestamp and converted with CDate. The bound Count
                    ' - 2 keeps Rows(j + 1) within the table. With zero or one row the loop never
                    ' runs and the series counts as continual.
                    For j = 0 To SelectedDocument.Document.Rows.Count - 2

                        Dim TimeA As Date = CDate(SelectedDocument.Document.Rows(j).Item(0))
                        Dim TimeB As Date = CDate(SelectedDocument.Document.Rows(j + 1).Item(0))

                        ' The order must be strictly increasing, so a repeated timestamp fails
                        ' just as a backward one does. Example: 08:00, 09:00, 09:00 gives TimeA =
                        ' TimeB at j = 1, so the result is False and the scan stops.
                        If TimeA >= TimeB Then MyTrue = False : Exit For

                    Next

                    ' Pridanie do tabulky
                    Dim row As DataRow = myDT.NewRow

                    row.Item(0) = SelectedDocument.DocumentName

                    If MyTrue = False Then
                        row.Item(1) = "False"
                    Else
                        row.Item(1) = "True"
                    End If

                    myDT.Rows.Add(row)

                Else
                    MessageBox.Show("(Properties.IsContinual) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MainWindow.Log_Reload("Error", "(Properties.IsContinual) Selected document is not time series.")
                End If

            End If

        Next

        ' ------------------------------------------------------------------------------------->
        If myDT.Rows.Count > 0 Then

            ' The shared counter is advanced once, and its new value serves as both the new
            ' document's ID and the return value. A counter at 12 gives ID 13 and leaves the
            ' counter at 13.
            Dim PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim myDocumentName0 As String = ""

            ' Prida sa pripona.cislo ak je vybrany len jeden dokument z aktivneho okna.
            If SelectedDocuments.Count = 1 Then

                ' Only the text before the first dot is kept. A source named "Well.csv" with ID 13
                ' gives "Well.13", and a name without a dot is kept whole before the suffix.
                Dim subs = myDocumentName.Split(CChar("."))
                myDocumentName0 = subs(0) & "." & CStr(PocitadloDocumentov)

                ' Prida sa pripona s nazvom procesu ak je vybrany viacej dokumentov z aktivneho okna.
            ElseIf SelectedDocuments.Count > 1 Then

                ' With several documents the result is named after the command, and the source
                ' text replaces the last series' source. myDocumentName still passes on the last
                ' series' name.
                myDocumentName0 = "Properties_IsContinual" & "." & CStr(PocitadloDocumentov)
                myDocumentSource = "From more files"

            End If


            ' Nova definice matice
            Dim myNewDocument As New MyDataClass.MyDocumentClass(PocitadloDocumentov, False, "Created", False, Nothing, myDocumentName0, myDocumentSource, "Properties.IsContinual", "", Date.Now, "", myDocumentName, myDT)
            ' Adding the result to MyDocuments makes it reachable by later commands through the
            ' same DocumentID search.
            My.Application.MyDocuments.Add(myNewDocument)

            ' --------------------------------------------------
            Dim myNewProcessing As New MyDataClass.MyProcessingClass(PocitadloDocumentov, myDocumentName, "Properties.IsContinual", myNewDocument.DocumentName)
            ' The history entry links the new ID, the name of the last processed input and the
            ' command name to the new document's name.
            My.Application.ProcessingHistory.Add(myNewProcessing)

            MainWindow.Log_Reload("OK", "Properties.IsContinual")

            ' Callers get the new document's ID. They get 0 when no series row was produced, in
            ' which case the counter and both shared lists are left unchanged.
            Return PocitadloDocumentov

        Else

            Return 0
        End If

    End Function
    ''' <summary>
    ''' Follows the same selection, lookup, naming and registration flow as Properties_IsContinual,
    ''' but checks whether every gap between consecutive timestamps equals the first gap.
    ''' </summary>
    Function Properties_HasUniformStep(SelectedDocuments As List(Of Integer)) As Integer

        Dim MainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        Dim myDT As New DataTable
        Dim IndexDocumentunt As Integer
        Dim myDocumentName, myDocumentSource As String
        Dim column0, column1 As DataColumn


        ' Vytvorenie novej tabulky 
        myDT = New DataTable
        myDT = New DataTable("Series")

        ' Vytvorenie prveho stlpca pre nazvy dokumentov
        column0 = New DataColumn("Document")
        column0.DataType = System.Type.GetType("System.String")
        myDT.Columns.Add(column0)

        ' Vytvorenie druhého stlpca pre vysledok kontroly
        column1 = New DataColumn("IsContinual")
        column1.DataType = System.Type.GetType("System.String")
        ' The result column carries the header "IsContinual" here as well, so this table and the
        ' continuity table share the same column names.
        myDT.Columns.Add(column1)


        myDocumentName = ""
        myDocumentSource = ""
        IndexDocumentunt = -1

        ' Teraz prejdi všetky vybrane dokumenty a zisti či su rady
        For i = 0 To SelectedDocuments.Count - 1

            Dim SelectedDocument As MyDataClass.MyDocumentClass
            For j = 0 To My.Application.MyDocuments.Count - 1
                ' Vyhladanie spravych dokumentov podla referecnych cisiel vo vybranom datagride
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then

                    SelectedDocument = My.Application.MyDocuments(j)
                    IndexDocumentunt = j
                    Exit For
                End If
            Next


            If IsNothing(SelectedDocument) = False Then

                ' ------------------------------------------------------------------------------------->
                If SelectedDocument.IsSeries Then

                    myDocumentName = SelectedDocument.DocumentName
                    myDocumentSource = SelectedDocument.DocumentSource

                    ' Kontrola ci je casovy krok konstantny
                    Dim TimeDeltaA As Date = Nothing
                    ' The reference step comes from rows 0 and 1, so it is read only when the series
                    ' has at least two rows. With fewer rows there is no step to compare and the
                    ' series stays True.
                    Dim TimeDeltaB As Date = Nothing
                    If SelectedDocument.Document.Rows.Count > 1 Then TimeDeltaA = CDate(SelectedDocument.Document.Rows(0).Item(0)) : TimeDeltaB = CDate(SelectedDocument.Document.Rows(1).Item(0))
                    ' Subtracting two Dates yields a TimeSpan, and the comparison below is exact
                    ' to the tick, so two steps that differ by one millisecond break uniformity.
                    Dim TimeDelta0 = TimeDeltaB - TimeDeltaA

                    Dim MyTrue As Boolean = True
                    ' The loop starts at 1 because the step between rows 0 and 1 is the reference.
                    ' For 00:00, 01:00, 02:00, 04:00 the reference is 1 h; j = 1 gives 1 h, j = 2
                    ' gives 2 h, so the result is False. Direction is not checked: 03:00, 02:00,
                    ' 01:00 has a constant -1 h step and gives True.
                    For j = 1 To SelectedDocument.Document.Rows.Count - 2

                        Dim TimeA As Date = CDate(SelectedDocument.Document.Rows(j).Item(0))
                        Dim TimeB As Date = CDate(SelectedDocument.Document.Rows(j + 1).Item(0))
                        Dim TimeDelta1 = TimeB - TimeA

                        If TimeDelta1 <> TimeDelta0 Then MyTrue = False : Exit For

                    Next

                    ' Pridanie do tabulky
                    Dim row As DataRow = myDT.NewRow

                    row.Item(0) = SelectedDocument.DocumentName

                    If MyTrue = False Then
                        row.Item(1) = "False"
                    Else
                        row.Item(1) = "True"
                    End If

                    myDT.Rows.Add(row)

                Else
                    MessageBox.Show("(Properties.HasUniformStep) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MainWindow.Log_Reload("Error", "(Properties.HasUniformStep) Selected document is not time series.")
                End If

            End If

        Next

        ' ------------------------------------------------------------------------------------->
        If myDT.Rows.Count > 0 Then

            Dim PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim myDocumentName0 As String = ""

            ' Prida sa pripona.cislo ak je vybrany len jeden dokument z aktivneho okna.
            If SelectedDocuments.Count = 1 Then

                Dim subs = myDocumentName.Split(CChar("."))
                myDocumentName0 = subs(0) & "." & CStr(PocitadloDocumentov)

                ' Prida sa pripona s nazvom procesu ak je vybrany viacej dokumentov z aktivneho okna.
            ElseIf SelectedDocuments.Count > 1 Then

                ' With several documents the result is named after this command plus the new ID,
                ' and the source becomes "From more files".
                myDocumentName0 = "Properties_HasUniformStep" & "." & CStr(PocitadloDocumentov)
                myDocumentSource = "From more files"

            End If


            ' Nova definice matice
            Dim myNewDocument As New MyDataClass.MyDocumentClass(PocitadloDocumentov, False, "Created", False, Nothing, myDocumentName0, myDocumentSource, "Properties.HasUniformStep", "", Date.Now, "", myDocumentName, myDT)
            My.Application.MyDocuments.Add(myNewDocument)

            ' --------------------------------------------------
            Dim myNewProcessing As New MyDataClass.MyProcessingClass(PocitadloDocumentov, myDocumentName, "Properties.HasUniformStep", myNewDocument.DocumentName)
            My.Application.ProcessingHistory.Add(myNewProcessing)

            MainWindow.Log_Reload("OK", "Properties.HasUniformStep")

            ' Returns the new ID, or 0 when no series produced a row.
            Return PocitadloDocumentov

        Else

            Return 0
        End If

    End Function
    ''' <summary>
    ''' Unlike the summary commands, this one creates a separate result document for each selected
    ''' series. It returns the list of all new IDs, which is empty when nothing was created.
    ''' </summary>
    Function Properties_ShowTimeSteps(SelectedDocuments As List(Of Integer)) As List(Of Integer)

        Dim myReturnDocumentsID As New List(Of Integer)

        ' ------------------------------------------------------>
        Dim MainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        ' Teraz prejdi všetky vybrane dokumenty
        For i = 0 To SelectedDocuments.Count - 1


            ' ----------------------------------------------------------------------------------------
            ' Nova tabulka pre parametre.
            Dim myDT As New DataTable



            ' Vytvorenie novej tabulky 
            myDT = New DataTable
            ' A fresh table is built for each selected document, with a Date column typed DateTime
            ' and a TimeStep column typed Double.
            myDT = New DataTable("Series")

            ' Vytvorenie prveho stpca pre datumovy cas
            Dim column0 = New DataColumn("Date")
            column0.DataType = System.Type.GetType("System.DateTime")
            myDT.Columns.Add(column0)


            ' Vytvorenie druheho stlpca pre hodnoty
            Dim column1 = New DataColumn("TimeStep")
            column1.DataType = System.Type.GetType("System.Double")
            myDT.Columns.Add(column1)



            ' Vytvorenie prazdne casove rady
            '---------------------------------
            Dim myDocumentName = "", myDocumentSource = ""
            Dim IndexDocumentunt = -1
            Dim SelectedDocument As MyDataClass.MyDocumentClass
            ' Same DocumentID lookup as the other commands; Exit For keeps the first match.
            For j = 0 To My.Application.MyDocuments.Count - 1

                ' Vyhladanie spravych dokumentov podla referecnych cisiel vo vybranom datagride
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then

                    SelectedDocument = My.Application.MyDocuments(j)
                    IndexDocumentunt = j
                    Exit For
                End If
            Next

            If Not IsNothing(SelectedDocument) Then

                ' ---------------------------------------------------------------
                If SelectedDocument.IsSeries Then

                    myDocumentName = SelectedDocument.DocumentName
                    myDocumentSource = SelectedDocument.DocumentSource


                    ' Naplnenie datami
                    '---------------------------------

                    For j = 0 To SelectedDocument.Document.Rows.Count - 2

                        ' A series of n rows yields n - 1 steps. Each row pairs the earlier
                        ' timestamp of an interval with the gap to the next timestamp, so the last
                        ' timestamp gets no row of its own.
                        Dim Time0 As Date = CDate(SelectedDocument.Document.Rows(j).Item(0))
                        Dim Time1 As Date = CDate(SelectedDocument.Document.Rows(j + 1).Item(0))

                        ' Vytvorenie nového riadku
                        Dim row As DataRow = myDT.NewRow

                        ' The original cell value is stored, so the Date column holds the start of
                        ' each interval.
                        row.Item(0) = SelectedDocument.Document.Rows(j).Item(0)
                        Dim T = Time1 - Time0
                        ' TotalDays gives the gap as a fraction of a day: 00:00 to 06:00 yields
                        ' 0.25, and a pair in reverse order yields a negative number.
                        row.Item(1) = T.TotalDays

                        ' Pridanie riadku do DT
                        myDT.Rows.Add(row)
                    Next


                Else
                    MessageBox.Show("(Properties.ShowTimeSteps) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MainWindow.Log_Reload("Error", "(Properties.ShowTimeSteps) Selected document is not time series.")
                End If

            End If


            ' -----------------------------------------------

            ' Ak ma tabulka aspon jeden riadok
            If myDT.Rows.Count > 0 Then

                Dim PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim myDocumentName0 As String = ""


                ' Prida sa pripona.cislo

                Dim subs = myDocumentName.Split(CChar("."))
                ' The name always derives from the input document's own name, since each result
                ' belongs to exactly one input; "Well.csv" with ID 20 gives "Well.20".
                myDocumentName0 = subs(0) & "." & CStr(PocitadloDocumentov)


                ' Nova definice matice
                Dim myNewDocument As New MyDataClass.MyDocumentClass(PocitadloDocumentov, False, "Created", True, Nothing, myDocumentName0, myDocumentSource, "Properties.ShowTimeSteps", "", Date.Now, "", myDocumentName, myDT)
                My.Application.MyDocuments.Add(myNewDocument)

                ' --------------------------------------------------
                Dim myNewProcessing As New MyDataClass.MyProcessingClass(PocitadloDocumentov, myDocumentName, "Properties.ShowTimeSteps", myNewDocument.DocumentName)
                My.Application.ProcessingHistory.Add(myNewProcessing)

                MainWindow.Log_Reload("OK", "Properties.ShowTimeSteps")

                ' Each created ID is collected in selection order, one entry per document that
                ' produced steps.
                myReturnDocumentsID.Add(PocitadloDocumentov)

            End If



        Next


        ' ----------------------------------------------------------------------------------
        Return myReturnDocumentsID

    End Function
    ''' <summary>
    ''' Counts the DBNull cells in the second column of each selected series and stores one count
    ''' per series in a summary document, using the same lookup, naming and registration flow as the
    ''' other summary commands.
    ''' </summary>
    Function Properties_EmptyValues(SelectedDocuments As List(Of Integer)) As Integer

        Dim MainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        Dim myDT As New DataTable
        Dim IndexDocumentunt As Integer
        Dim myDocumentName, myDocumentSource As String


        ' Vytvorenie novej tabulky 
        myDT = New DataTable
        myDT = New DataTable("Series")

        Dim column0 = New DataColumn("Document")
        column0.DataType = System.Type.GetType("System.String")
        myDT.Columns.Add(column0)

        ' Vytvorenie druhého stlpca pre pocet prazdnych hodnot
        Dim column1 = New DataColumn("EmptyValues")
        ' The count column is typed Int32, so the stored value is a number rather than text.
        column1.DataType = System.Type.GetType("System.Int32")
        myDT.Columns.Add(column1)


        myDocumentName = ""
        myDocumentSource = ""
        IndexDocumentunt = -1

        ' Teraz prejdi všetky vybrane dokumenty a zisti či su rady
        For i = 0 To SelectedDocuments.Count - 1

            Dim SelectedDocument As MyDataClass.MyDocumentClass
            For j = 0 To My.Application.MyDocuments.Count - 1
                ' Vyhladanie spravych dokumentov podla referecnych cisiel vo vybranom datagride
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then

                    SelectedDocument = My.Application.MyDocuments(j)
                    IndexDocumentunt = j
                    Exit For
                End If
            Next


            If IsNothing(SelectedDocument) = False Then

                ' ------------------------------------------------------------------------------------->
                If SelectedDocument.IsSeries Then

                    ' The name and source are kept for naming the result; after the loop they
                    ' belong to the last series processed.
                    myDocumentName = SelectedDocument.DocumentName
                    myDocumentSource = SelectedDocument.DocumentSource

                    ' Priprava premennej pre uchovanie vyslednej hodnoty
                    Dim EmptyValues As Integer = 0

                    ' Spocitanie prazdnych hodnot
                    For j = 0 To SelectedDocument.Document.Rows.Count - 1

                        ' Ak je hodnota empty
                        If IsDBNull(SelectedDocument.Document.Rows(j).Item(1)) = True Then EmptyValues += 1

                    Next


                    ' Pridanie do tabulky
                    Dim row As DataRow = myDT.NewRow

                    row.Item(0) = SelectedDocument.DocumentName
                    ' Every row is scanned, and only DBNull cells in column index 1 add to the
                    ' count, so zeros and other values do not. Cells 5, DBNull, 0, DBNull yield 2.
                    ' A series with no empty cells still adds a row with 0.
                    row.Item(1) = EmptyValues
                    myDT.Rows.Add(row)

                Else
                    MessageBox.Show("(Properties.NumberOf.EmptyValues) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MainWindow.Log_Reload("Error", "(Properties.NumberOf.EmptyValues) Selected document is not time series.")
                End If

            End If

        Next

        ' ------------------------------------------------------------------------------------->
        If myDT.Rows.Count > 0 Then

            Dim PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim myDocumentName0 As String = ""

            ' Prida sa pripona.cislo ak je vybrany len jeden dokument z aktivneho okna.
            If SelectedDocuments.Count = 1 Then

                Dim subs = myDocumentName.Split(CChar("."))
                myDocumentName0 = subs(0) & "." & CStr(PocitadloDocumentov)

                ' Prida sa pripona s nazvom procesu ak je vybrany viacej dokumentov z aktivneho okna.
            ElseIf SelectedDocuments.Count > 1 Then

                ' For a multi-document selection the result is named "NumberOf_EmptyValues" plus
                ' the new ID, and the source becomes "From more files".
                myDocumentName0 = "NumberOf_EmptyValues" & "." & CStr(PocitadloDocumentov)
                myDocumentSource = "From more files"

            End If


            ' Nova definice matice
            Dim myNewDocument As New MyDataClass.MyDocumentClass(PocitadloDocumentov, False, "Created", False, Nothing, myDocumentName0, myDocumentSource, "Properties.NumberOf.EmptyValues", "", Date.Now, "", myDocumentName, myDT)
            My.Application.MyDocuments.Add(myNewDocument)

            ' --------------------------------------------------
            Dim myNewProcessing As New MyDataClass.MyProcessingClass(PocitadloDocumentov, myDocumentName, "Properties.NumberOf.EmptyValues", myNewDocument.DocumentName)
            My.Application.ProcessingHistory.Add(myNewProcessing)

            MainWindow.Log_Reload("OK", "Properties.NumberOf.EmptyValues")

            ' Returns the new ID, or 0 when no series was resolved.
            Return PocitadloDocumentov

        Else

            Return 0
        End If

    End Function
    ''' <summary>
    ''' Counts the cells equal to 0 in the second column of each selected series, following the same
    ''' flow as Properties_EmptyValues.
    ''' </summary>
    Function Properties_ZeroValues(SelectedDocuments As List(Of Integer)) As Integer

        Dim MainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        Dim myDT As New DataTable
        Dim IndexDocumentunt As Integer
        Dim myDocumentName, myDocumentSource As String


        ' Vytvorenie novej tabulky 
        myDT = New DataTable
        myDT = New DataTable("Series")

        Dim column0 = New DataColumn("Document")
        column0.DataType = System.Type.GetType("System.String")
        myDT.Columns.Add(column0)

        ' Vytvorenie druhého stlpca pre pocet nulovych hodnot
        Dim column1 = New DataColumn("ZeroValues")
        column1.DataType = System.Type.GetType("System.Int32")
        myDT.Columns.Add(column1)


        myDocumentName = ""
        myDocumentSource = ""
        IndexDocumentunt = -1

        ' Teraz prejdi všetky vybrane dokumenty a zisti či su rady
        For i = 0 To SelectedDocuments.Count - 1

            Dim SelectedDocument As MyDataClass.MyDocumentClass
            For j = 0 To My.Application.MyDocuments.Count - 1
                ' Vyhladanie spravych dokumentov podla referecnych cisiel vo vybranom datagride
                If My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i) Then

                    SelectedDocument = My.Application.MyDocuments(j)
                    IndexDocumentunt = j
                    Exit For
                End If
            Next


            If IsNothing(SelectedDocument) = False Then

                ' ------------------------------------------------------------------------------------->
                If SelectedDocument.IsSeries Then

                    myDocumentName = SelectedDocument.DocumentName
                    myDocumentSource = SelectedDocument.DocumentSource

                    ' Priprava premennej pre uchovanie vyslednej hodnoty
                    Dim ZeroValues As Integer = 0

                    ' Spocitanie nulovych hodnot
                    For j = 0 To SelectedDocument.Document.Rows.Count - 1
                        ' AndAlso keeps DBNull cells away from the comparison with 0. That
                        ' comparison is late-bound, because Item returns Object. Cells 0, DBNull,
                        ' 3, 0 yield 2, and an empty cell never counts as zero.
                        If Not IsDBNull(SelectedDocument.Document.Rows(j).Item(1)) AndAlso SelectedDocument.Document.Rows(j).Item(1) = 0 Then ZeroValues += 1
                    Next


                    ' Pridanie do tabulky
                    Dim row As DataRow = myDT.NewRow

                    row.Item(0) = SelectedDocument.DocumentName
                    ' A series without zeros still gets a row holding 0, so every resolved series
                    ' appears in the result.
                    row.Item(1) = ZeroValues
                    myDT.Rows.Add(row)

                Else
                    MessageBox.Show("(Properties.NumberOf.ZeroValues) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MainWindow.Log_Reload("Error", "(Properties.NumberOf.ZeroValues) Selected document is not time series.")
                End If

            End If

        Next

        ' ------------------------------------------------------------------------------------->
        If myDT.Rows.Count > 0 Then

            Dim PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            Dim myDocumentName0 As String = ""

            ' Prida sa pripona.cislo ak je vybrany len jeden dokument z aktivneho okna.
            If SelectedDocuments.Count = 1 Then

                Dim subs = myDocumentName.Split(CChar("."))
                myDocumentName0 = subs(0) & "." & CStr(PocitadloDocumentov)

                ' Prida sa pripona s nazvom procesu ak je vybrany viacej dokumentov z aktivneho okna.
            ElseIf SelectedDocuments.Count > 1 Then

                ' For a multi-document selection the result is named "NumberOf_ZeroValues" plus
                ' the new ID.
                myDocumentName0 = "NumberOf_ZeroValues" & "." & CStr(PocitadloDocumentov)
                myDocumentSource = "From more files"

            End If


            ' Nova definice matice
            Dim myNewDocument As New MyDataClass.MyDocumentClass(PocitadloDocumentov, False, "Created", False, Nothing, myDocumentName0, myDocumentSource, "Properties.NumberOf.ZeroValues", "", Date.Now, "", myDocumentName, myDT)
            My.Application.MyDocuments.Add(myNewDocument)

            ' --------------------------------------------------
            Dim myNewProcessing As New MyDataClass.MyProcessingClass(PocitadloDocumentov, myDocumentName, "Properties.NumberOf.ZeroValues", myNewDocument.DocumentName)
            My.Application.ProcessingHistory.Add(myNewProcessing)

            MainWindow.Log_Reload("OK", "Properties.NumberOf.ZeroValues")

            ' Returns the new ID, or 0 when the table stayed empty.
            Return PocitadloDocumentov

        Else

            Return 0
        End If

    End Function
    Function Properties_DefinedValues(SelectedDocuments As List(Of Integer)) As List(Of Integer)

        ' Only checks that something is selected. The dialog is constructed without the selection
        ' and runs modally, so this call blocks until it closes.
        If SelectedDocuments.Count > 0 Then

            ' Spustenie okna.
            Dim myWin_Properties_NumberOf_DefinedValues = New myWin_Properties_NumberOf_DefinedValues
            myWin_Properties_NumberOf_DefinedValues.ShowDialog()

        Else
            MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If


        ' Returns Nothing in both branches rather than an empty list, so callers get no IDs from
        ' this command.
        Return Nothing

    End Function

End Module

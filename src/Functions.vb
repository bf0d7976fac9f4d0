' Builds cumulative curves for the selected series documents and opens modal dialogs for the other
' series functions. Functions_MassCurve_Single gathers the chosen series and lays a shared date
' grid from the earliest start to the latest end, at the smallest time step found. It writes each
' series' running total into its own column and registers the table as a new document with a
' history entry and a log reload. It returns the new ID, or 0 when nothing was built. The other
' routines each show a new window with ShowDialog.
Imports System.Data
Imports System.Windows

Module Functions

#Region "Functions_MassCurve_Single"

    ''' <summary>
    ''' Each series table is read as dates in column 0 and numbers in column 1, in ascending date
    ''' order. The first selected series needs at least two rows, because its first interval seeds
    ''' the time step.
    ''' </summary>
    Public Function Functions_MassCurve_Single(ByVal SelectedDocuments As List(Of Integer)) As Integer

        Dim MyMainWindow As MainWindow = Application.Current.MainWindow
        ' Vytvorenie docasnych tabuliek pre sumarizaciu vsetkych tabuliek vybranych dokumentov
        Dim myDataTable = New DataTable
        myDataTable = New DataTable("Series")
        Dim myDataColumn = New DataColumn("Date")
        myDataColumn.DataType = Type.GetType("System.DateTime")
        myDataTable.Columns.Add(myDataColumn)


        Dim mySeriesList As New List(Of MyDataClass.MyDocumentClass)
        ' Selection order is kept, and an ID that matches no series document is skipped.
        For i = 0 To SelectedDocuments.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If (My.Application.MyDocuments(j).DocumentID = SelectedDocuments(i)) And My.Application.MyDocuments(j).IsSeries Then
                    mySeriesList.Add(My.Application.MyDocuments(j))
                    Exit For
                End If
            Next
        Next


        ' When no series is found, nothing is created and 0 is returned.
        If mySeriesList.Count > 0 Then

            ' Vytvorenie stlpcov pre teoreticky sucet vsetkych krivok
            For j = 0 To mySeriesList.Count - 1
                ' Each series gets a Decimal column named after its DocumentName, at index j + 1.
                ' Two series with the same name make Columns.Add throw.
                Dim myDataColumnAdditional = New DataColumn(mySeriesList(j).DocumentName)
                myDataColumnAdditional.DataType = Type.GetType("System.Decimal")
                myDataTable.Columns.Add(myDataColumnAdditional)
            Next

            ' The first series supplies the name and source used for the result document.
            Dim SerieName As String = mySeriesList(0).DocumentName
            Dim SerieSource As String = mySeriesList(0).DocumentSource

            ' Pocitanie s max a min hodnotou na prvom dokumente
            Dim myMinDate As Date = mySeriesList(0).Document.Rows(0).Item(0)
            Dim myMaxDate As Date = mySeriesList(0).Document.Rows(0).Item(0)
            Dim nMinDate As Date = mySeriesList(0).Document.Rows(0).Item(0)
            Dim nMaxDate As Date = mySeriesList(0).Document.Rows(0).Item(0)

            ' Starting from the first interval of the first series, the loop below lowers this to
            ' the smallest gap between consecutive rows of any series. For example, a daily and an
            ' hourly series together give a one-hour step.
            Dim nTimeStep As TimeSpan = mySeriesList(0).Document.Rows(1).Item(0) - mySeriesList(0).Document.Rows(0).Item(0)

            ' The overall range takes the first row of each table as its earliest date and the
            ' last row as its latest.
            For k = 0 To mySeriesList.Count - 1

                ' Minimalny datum
                nMinDate = mySeriesList(k).Document.Rows(0).Item(0)
                If myMinDate > nMinDate Then
                    myMinDate = nMinDate
                End If

                ' Maximalny datum
                nMaxDate = mySeriesList(k).Document.Rows(mySeriesList(k).Document.Rows.Count - 1).Item(0)
                If myMaxDate < nMaxDate Then
                    myMaxDate = nMaxDate
                End If

                ' Hladanie minimalneho casoveho kroku
                For l = 1 To mySeriesList(k).Document.Rows.Count - 1
                    If nTimeStep > mySeriesList(k).Document.Rows(l).Item(0) - mySeriesList(k).Document.Rows(l - 1).Item(0) Then
                        nTimeStep = mySeriesList(k).Document.Rows(l).Item(0) - mySeriesList(k).Document.Rows(l - 1).Item(0)
                    End If
                Next
            Next
            ' Plnenie docasnej tabulky bez hodnot
            Dim myStartDate As Date = myMinDate
            Dim myEndDate As Date = myMaxDate
            ' Grid rows start at the minimum date and step by nTimeStep while not past the
            ' maximum. With start S, end S plus 2.5 days and a one-day step, the rows are S, S+1
            ' day and S+2 days.
            While myStartDate <= myEndDate
                Dim myRow As DataRow = myDataTable.NewRow
                myRow(0) = myStartDate
                myDataTable.Rows.Add(myRow)
                myStartDate = myStartDate + nTimeStep
            End While

            ' Plnenie docasnej tabulky hodnotami
            For i = 0 To mySeriesList.Count - 1
                ' myValueSum keeps adding over the whole grid, so each cell holds the running
                ' total up to that date. myFoundRowIndex lets the next grid row resume the scan at
                ' the last match.
                Dim myValueSum As Decimal = 0
                Dim myFoundRowIndex As Integer = 0
                For j = 0 To myDataTable.Rows.Count - 1
                    Dim myDate As Date = myDataTable.Rows(j).Item(0)
                    ' A series date equal to the grid date adds its value, and a later date ends
                    ' the scan. A grid row with no exact match therefore repeats the previous
                    ' total, which is 0 before the series begins. For example, values 2 at S and 3
                    ' at S+2 days on a daily grid give 2, 2, 5. A series date that falls between
                    ' grid points is never added.
                    For k = myFoundRowIndex To mySeriesList(i).Document.Rows.Count - 1

                        If myDate = mySeriesList(i).Document.Rows(k).Item(0) Then
                            myValueSum = myValueSum + mySeriesList(i).Document.Rows(k).Item(1)
                            myFoundRowIndex = k
                            Exit For
                        ElseIf myDate < mySeriesList(i).Document.Rows(k).Item(0) Then
                            Exit For
                        End If
                    Next
                    ' Column 0 holds the date, so series i goes to column i + 1.
                    myDataTable.Rows(j).Item(i + 1) = myValueSum
                Next

                myValueSum = 0
                myFoundRowIndex = 0
            Next
            '------------------------------------------------------------------------------
            If myDataTable.Rows.Count > 0 Then

                ' The global document counter is advanced, and its new value becomes this
                ' document's ID.
                Dim myDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim iniTemplate As Boolean
                Dim myDocumentName As String = ""
                ' Rozpoznanie titulku dokumentu
                If SelectedDocuments.Count = 1 Then
                    Dim mySplits() As String = SerieName.Split(".")
                    myDocumentName = mySplits(0) + "." + CStr(myDocumentID)
                    iniTemplate = True
                ElseIf SelectedDocuments.Count > 1 Then
                    myDocumentName = "MassCurve_Single." + CStr(myDocumentID)
                    SerieSource = "From multiple files"
                    iniTemplate = False
                End If


                Dim myDocument2 As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(myDocumentID, _
                                                                         False, _
                                                                         "Created", _
                                                                         iniTemplate, _
                                                                         Nothing, _
                                                                         myDocumentName, _
                                                                         SerieSource, _
                                                                         "Functions.MassCurve.Single", _
                                                                         "", _
                                                                         DateTime.Now, _
                                                                         "", _
                                                                         SerieName, _
                                                                         myDataTable)

                ' The document is registered before its history entry, which records the first
                ' series name, the operation and the new document's name.
                My.Application.MyDocuments.Add(myDocument2)

                Dim myProcessingClass2 As MyDataClass.MyProcessingClass = New MyDataClass.MyProcessingClass(myDocumentID, _
                                                                                    SerieName, _
                                                                                    "Functions.MassCurve.Single", _
                                                                                    myDocument2.DocumentName)

                My.Application.ProcessingHistory.Add(myProcessingClass2)
                MyMainWindow.Log_Reload("OK", "Functions.MassCurve.Single")
                Return myDocumentID
            Else
                Return 0
            End If
        Else
            Return 0

        End If

    End Function

#End Region

#Region "Functions_MassCurve_Double"

    ''' <summary>
    ''' Unlike Functions_MassCurve_Single, this and the routines below only open a window modally
    ''' and pass no result back.
    ''' </summary>
    Public Sub Functions_MassCurve_Double()
        Dim myWin_MassCurve_Double As New myWin_MassCurve_Double
        myWin_MassCurve_Double.ShowDialog()
    End Sub


#End Region

#Region "Functions_SeriesInterpolation"

    Public Sub Functions_SeriesInterpolation()
        Dim myWin_Functions_SeriesInterpolation As New myWin_Functions_SeriesInterpolation
        myWin_Functions_SeriesInterpolation.ShowDialog()
    End Sub

#End Region

#Region "Functions_CompositeTable"

    Public Sub Functions_CompositeTable()
        Dim myWin_Functions_CompositeTable As New myWin_Functions_CompositeTable
        myWin_Functions_CompositeTable.ShowDialog()
    End Sub

#End Region

#Region "Functions_UniteSeries"

    Public Sub Functions_UniteSeries()
        Dim myWin_Functions_UniteSeries As New myWin_Functions_UniteSeries
        myWin_Functions_UniteSeries.ShowDialog()
    End Sub

#End Region

#Region "Functions_ProfileInTime"

    Public Sub Functions_ProfileInTime()
        Dim myWin_Functions_ProfileInTime As New myWin_Functions_ProfileInTime
        myWin_Functions_ProfileInTime.ShowDialog()
    End Sub

#End Region

End Module

' Lets the user build a list of pairs of time-series documents, one giving the lower bound of a
' range and one the upper, and then turns those pairs into output in one of two ways. The combo
' boxes offer series documents by name, and the add and remove handlers edit the shared Polozky
' collection shown in lst_Series. Button1_Click, also run by F5, reads that collection. With
' chck_InvidualDoc ticked, each pair is merged by date into a new Date/Min/Max document opened in
' its own tab. Otherwise all pairs become Range series in one chart opened in a single
' "Visualization" tab.
Imports System.Windows
Imports System.Windows.Input

Class MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_FromMoreSeries

    ''' <summary>
    ''' Holds the pairs chosen so far, each with a GUID string ID and the names of its lower and
    ''' upper documents. The list box is bound to this collection, so adds and removals show up
    ''' without rebinding. Only names are stored, and the documents are looked up again by name when
    ''' output is built.
    ''' </summary>
    Public Polozky As New System.Collections.ObjectModel.ObservableCollection(Of MyDataClass.MyChartRangeItemClass)

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' F5 runs the same build as Button1 by calling its handler with no sender or event arguments,
    ''' which that handler never reads.
    ''' </summary>
    Private Sub MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_FromMoreSeries_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Both combo boxes get the same list, holding only documents flagged IsSeries. The list is
    ''' built once on load, so series created while the window is open are not offered until it is
    ''' reopened.
    ''' </summary>
    Private Sub MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_FromMoreSeries_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        'Dokumenty Do Comboboxu
        Dim PolozkyCBLower As New List(Of String)
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries = True Then PolozkyCBLower.Add(My.Application.MyDocuments(i).DocumentName)
        Next
        Me.cb_Lower.ItemsSource = PolozkyCBLower
        Me.cb_Upper.ItemsSource = PolozkyCBLower
    End Sub

    ''' <summary>
    ''' Both selections are required. The same document may be chosen for both bounds, and the same
    ''' pair may be added twice.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        If Me.cb_Lower.SelectedIndex = -1 Then
            MessageBox.Show("Select Document for Lower Range.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If Me.cb_Upper.SelectedIndex = -1 Then
            MessageBox.Show("Select Document for Upper Range.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' A fresh GUID per pair keeps IDs distinct even for duplicate pairs, so removal picks
        ' exactly the chosen entry.
        Dim myObjGUID As New Guid
        myObjGUID = Guid.NewGuid()
        Dim PolozkaItem As New MyDataClass.MyChartRangeItemClass(myObjGUID.ToString, Me.cb_Lower.SelectedItem.ToString, Me.cb_Upper.SelectedItem.ToString)
        Polozky.Add(PolozkaItem)
        Me.lst_Series.ItemsSource = Polozky
    End Sub

    ''' <summary>
    ''' Only the first selected entry is removed, and it is found by ID rather than by position.
    ''' With nothing selected the click does nothing.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        If Me.lst_Series.SelectedItems.Count > 0 Then
            Dim PolozkaItem As MyDataClass.MyChartRangeItemClass = CType(Me.lst_Series.SelectedItems(0), MyDataClass.MyChartRangeItemClass)
            For i = 0 To Polozky.Count - 1
                ' Exit For is needed because RemoveAt shifts later entries down while the loop
                ' bound was fixed when the loop began.
                If PolozkaItem.ID = Polozky(i).ID Then Polozky.RemoveAt(i) : Exit For
            Next
        End If
    End Sub

    ''' <summary>
    ''' Polozky must hold at least one pair, or only an error is shown. The wait cursor is set back
    ''' to the arrow at the end of the handler on every path.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Cursor = Cursors.Wait

        If Polozky.Count > 0 Then
            If Me.chck_InvidualDoc.IsChecked = True Then
                'Aktualny dokument
                Dim WindowMW = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                ' Each pair is handled on its own. A pair whose documents are missing, whose lower
                ' document is not a series, or whose documents share no dates yields no new
                ' document, and the loop goes on with the next pair.
                For i = 0 To Polozky.Count - 1
                    'Vytvorenie dokumentu
                    Dim OriginDocumentLower As MyDataClass.MyDocumentClass = Nothing
                    Dim OriginDocumentUpper As MyDataClass.MyDocumentClass = Nothing
                    Dim DocDateTable As New DataTable
                    Dim DocDateTable_DocName As String = "" : Dim DocDateTable_FilePath As String = ""
                    ' In the output table, column 0 is the date, column 1 the lower value as Min
                    ' and column 2 the upper value as Max.
                    DocDateTable = New DataTable("Series")
                    Dim DateColumn As New DataColumn("Date")
                    DateColumn.DataType = Type.GetType("System.DateTime")
                    DocDateTable.Columns.Add(DateColumn)
                    Dim MinOriginColumn As New DataColumn("Min")
                    MinOriginColumn.DataType = Type.GetType("System.Decimal")
                    DocDateTable.Columns.Add(MinOriginColumn)
                    Dim MaxOriginColumn As New DataColumn("Max")
                    MaxOriginColumn.DataType = Type.GetType("System.Decimal")
                    DocDateTable.Columns.Add(MaxOriginColumn)

                    'Najdi dokumenty zdroje
                    For j = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(j).DocumentName = Polozky(i).Lower Then OriginDocumentLower = My.Application.MyDocuments(j) : Exit For
                    Next
                    For j = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(j).DocumentName = Polozky(i).Upper Then OriginDocumentUpper = My.Application.MyDocuments(j) : Exit For
                    Next

                    'Sekvencne priradovanie hodnot
                    If IsNothing(OriginDocumentLower) = False And IsNothing(OriginDocumentUpper) = False Then
                        ' Only the lower document's IsSeries flag is checked; the upper one is
                        ' read as rows of date and value without that check.
                        If OriginDocumentLower.IsSeries = True Then
                            DocDateTable_DocName = OriginDocumentLower.DocumentName
                            DocDateTable_FilePath = OriginDocumentLower.DocumentSource
                            Dim Led As Integer = 0
                            Dim p As Integer
                            ' Rows are merged by date: the code walks the lower document and
                            ' searches the upper one from Led, the index of the last matched upper
                            ' row, which assumes both tables are in ascending date order. Example:
                            ' lower dates 1, 2, 3 and upper dates 2, 3. Date 1 scans both upper
                            ' rows, finds nothing and is dropped. Date 2 matches row 0, so Led
                            ' becomes 0. Date 3 scans from row 0 and matches row 1. An upper date
                            ' before Led is never found again.
                            For j = 0 To OriginDocumentLower.Document.Rows.Count - 1 'Cez prvy dokument
                                Dim Zaznam As DataRow = DocDateTable.NewRow()
                                Dim Datum As Date = CType(OriginDocumentLower.Document.Rows(j).Item(0), Date)
                                Zaznam(0) = Datum
                                Zaznam(1) = OriginDocumentLower.Document.Rows(j).Item(1)
                                For p = Led To OriginDocumentUpper.Document.Rows.Count - 1 'Cez druhy dokument
                                    If OriginDocumentLower.Document.Rows(j).Item(0) = OriginDocumentUpper.Document.Rows(p).Item(0) Then
                                        Zaznam(2) = OriginDocumentUpper.Document.Rows(p).Item(1)
                                        Exit For
                                    End If
                                Next
                                ' Max stays DBNull when no upper date matched or when the matched
                                ' upper value is itself null. In either case the row is dropped,
                                ' so the output holds only dates with both bounds, and Led moves
                                ' only on a match.
                                If Not IsDBNull(Zaznam(2)) Then
                                    Led = p
                                    DocDateTable.Rows.Add(Zaznam)
                                End If
                            Next
                        Else
                            MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments) Selected document (" & OriginDocumentLower.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                            WindowMW.Log_Reload("Error", "(Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments) Selected document (" & OriginDocumentLower.DocumentName & ") is not time series.")
                        End If
                    End If
                    If DocDateTable.Rows.Count > 0 Then
                        ' The shared document counter is advanced once, and its new value serves
                        ' as both the document ID and the name suffix. Example: lower document
                        ' "Sales.2" with the counter at 6 gives ID 7 and the name "Sales.7",
                        ' because everything from the first dot on is replaced.
                        Dim PocitadloPom As Integer = My.Application.PocitadloDocumentov + 1
                        My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                        Dim NewDocName As String = ""
                        Dim NewDocArray() As String = DocDateTable_DocName.Split("."c)
                        NewDocName = NewDocArray(0) & "." & PocitadloPom
                        ' The lower document's name and source are recorded on the new document,
                        ' and the processing history entry records the same pairing.
                        Dim NewDocument As New MyDataClass.MyDocumentClass(PocitadloPom, False, "Created", False, Nothing, NewDocName, DocDateTable_FilePath, "Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments", "", Date.Now, "", DocDateTable_DocName, DocDateTable)
                        My.Application.MyDocuments.Add(NewDocument)
                        Dim NewProcessingStep As New MyDataClass.MyProcessingClass(PocitadloPom, DocDateTable_DocName, "Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments", NewDocument.DocumentName)
                        My.Application.ProcessingHistory.Add(NewProcessingStep)
                        WindowMW.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments")

                        'Open new document
                        Dim NewWorkspace As New WindowContent
                        ' The tab and its content are both tagged with the document ID. ZobrazData
                        ' is called only after Show has placed the tab in the dock panel.
                        NewWorkspace.Tag = NewDocument.DocumentID
                        Dim Dokument As New AvalonDock.DocumentContent With {.Title = NewDocument.DocumentName, .Tag = NewDocument.DocumentID}
                        If NewDocument.DocumentType = "Opened" Then Dokument.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png")) Else Dokument.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                        Dokument.Content = NewWorkspace
                        Dokument.Show(WindowMW.myDockPanel)
                        NewWorkspace.ZobrazData(NewDocument.DocumentID)
                        Dokument.Focus()
                        'Na event zatvorenia
                        AddHandler Dokument.Closing, AddressOf WindowMW.RibbonCommand_Window_CloseContextual
                        'Update odkazov pre ribbon
                        AddHandler Dokument.IsActiveDocumentChanged, AddressOf WindowMW.RibbonCommand_Window_CloseContextual
                        AddHandler Dokument.Initialized, AddressOf WindowMW.RibbonCommand_Window_CloseContextual

                        ' The document list and processing history panels are reloaded once for
                        ' each document created.
                        WindowMW.DocumentList.Reload()
                        WindowMW.ProcessesHistory.Reload()
                    End If
                Next
                ' The cursor reset and optional auto-close run once, after all pairs have been
                ' handled.
                Me.Cursor = Cursors.Arrow : If My.Application.FormAutoClose = True Then Me.Close()
            Else
                ' This branch only draws a chart; nothing is added to MyDocuments or the
                ' processing history.
                Dim myVisualization As New MyVisualization

                'Nastavenia grafu
                Dim myChart = myVisualization.myChart
                ' The legend and title are created but hidden. The series below still attach to
                ' "Main Legend" by name, so that legend must exist.
                myChart.Legends.Add("Main Legend")
                myChart.Legends(0).Enabled = False
                myChart.Titles.Add("Main Title")
                myChart.Titles(0).Text = "Main Chart Title"
                myChart.Titles(0).Visible = False
                myChart.ChartAreas.Add("Main Chart Area")
                myChart.ChartAreas(0).Visible = True
                myChart.ChartAreas(0).AxisX.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
                myChart.ChartAreas(0).AxisY.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
                'X
                myChart.ChartAreas(0).CursorX.AutoScroll = True
                myChart.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
                myChart.ChartAreas(0).CursorX.LineColor = System.Drawing.Color.DarkGray
                ' The cursor intervals are read from the axis minimums at this point, before any
                ' series or points exist.
                myChart.ChartAreas(0).CursorX.Interval = myChart.ChartAreas(0).AxisX.Minimum
                myChart.ChartAreas(0).AxisX.ScaleView.Zoomable = True
                myChart.ChartAreas(0).AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Lavender
                'Y
                myChart.ChartAreas(0).CursorY.AutoScroll = True
                myChart.ChartAreas(0).CursorY.IsUserSelectionEnabled = True
                myChart.ChartAreas(0).CursorY.LineColor = System.Drawing.Color.DarkGray
                myChart.ChartAreas(0).CursorY.Interval = myChart.ChartAreas(0).AxisY.Minimum
                myChart.ChartAreas(0).AxisY.ScaleView.Zoomable = True
                myChart.ChartAreas(0).AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Lavender

                For i = 0 To Polozky.Count - 1
                    Dim OriginDocumentLower As MyDataClass.MyDocumentClass = Nothing
                    Dim OriginDocumentUpper As MyDataClass.MyDocumentClass = Nothing
                    'Najdi dokumenty zdroje
                    For j = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(j).DocumentName = Polozky(i).Lower Then OriginDocumentLower = My.Application.MyDocuments(j) : Exit For
                    Next
                    For j = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(j).DocumentName = Polozky(i).Upper Then OriginDocumentUpper = My.Application.MyDocuments(j) : Exit For
                    Next
                    ' A pair whose documents cannot both be found adds no series at all.
                    If IsNothing(OriginDocumentLower) = False And IsNothing(OriginDocumentUpper) = False Then
                        ' The 1-based pair number is appended because series names in a chart must
                        ' be unique. The same lower document can appear in several pairs.
                        ' Skipped pairs add no series, so this pair's series is the last one.
                        Dim SeriesIndex As Integer = myChart.Series.Count
                        ' Example: pair 2 with lower document "Temp" gets the series name "Temp2".
                        myChart.Series.Add(Polozky(i).Lower & (i + 1))
                        myChart.Series.Item(SeriesIndex).LegendText = Polozky(i).Lower & (i + 1)
                        myChart.Series.Item(SeriesIndex).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Range
                        myChart.Series.Item(SeriesIndex).ToolTip = "Series:     #SERIESNAME" & "\n" & _
                                                         "X:            #VALX" & "\n" & _
                                                         "Y:            #VAL"
                        myChart.Series.Item(SeriesIndex).Legend = "Main Legend"
                        myChart.Series.Item(SeriesIndex).ChartArea = myChart.ChartAreas(0).Name.ToString

                        ' The series is added before this check, so a pair whose lower document is
                        ' not a series still leaves an empty series in the chart. Only a message
                        ' box reports it, with no log entry.
                        If OriginDocumentLower.IsSeries = True Then
                            Dim Led As Integer = 0
                            Dim p As Integer
                            Dim Datum As Date
                            Dim TempValue1, TempValue2 As Decimal
                            ' This is the same forward date merge as in the document branch: upper
                            ' rows are searched from Led, and lower dates with no upper match get
                            ' no point.
                            For j = 0 To OriginDocumentLower.Document.Rows.Count - 1 'Cez prvy dokument
                                Datum = CType(OriginDocumentLower.Document.Rows(j).Item(0), Date)
                                TempValue1 = CType(OriginDocumentLower.Document.Rows(j).Item(1), Decimal)
                                TempValue2 = 0

                                For p = Led To OriginDocumentUpper.Document.Rows.Count - 1 'Cez druhy dokument
                                    If Datum = OriginDocumentUpper.Document.Rows(p).Item(0) Then
                                        TempValue2 = CType(OriginDocumentUpper.Document.Rows(p).Item(1), Decimal)
                                        Exit For
                                    End If
                                Next
                                ' The search stops before the end only on a match, so a matched
                                ' upper value of 0 keeps its point too.
                                If p < OriginDocumentUpper.Document.Rows.Count Then
                                    Led = p
                                    'Do grafu..
                                    myChart.Series.Item(SeriesIndex).Points.AddXY(Datum, TempValue1, TempValue2)
                                End If
                            Next
                        Else
                            MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments) Selected document (" & OriginDocumentLower.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        End If
                    End If
                Next

                ' The tab opens even if no pair produced a series or a point, giving an empty
                ' chart.
                Dim mwPom As MainWindow = CType(My.Application.MainWindow, MainWindow)

                'Open new document
                Dim Dokument As New AvalonDock.DocumentContent With {.Title = "Visualization", .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))}
                Dokument.Content = myVisualization
                Dokument.Show(mwPom.myDockPanel)
                Dokument.Focus()
                'Na event zatvorenia
                AddHandler Dokument.Closing, AddressOf mwPom.RibbonCommand_Window_CloseContextual
                'Update odkazov pre ribbon
                AddHandler Dokument.IsActiveDocumentChanged, AddressOf mwPom.RibbonCommand_Window_CloseContextual
                AddHandler Dokument.Initialized, AddressOf mwPom.RibbonCommand_Window_CloseContextual

                ' One OK log entry covers the whole chart, however many pairs were skipped.
                mwPom.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.FromMoreDocuments")

                Me.Cursor = Cursors.Arrow : If My.Application.FormAutoClose = True Then Me.Close()
            End If


        Else
            MessageBox.Show("Select some documents for displaying.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

        ' Covers the path with no pairs; on the other paths the cursor has already been reset.
        Me.Cursor = Cursors.Arrow
    End Sub
End Class

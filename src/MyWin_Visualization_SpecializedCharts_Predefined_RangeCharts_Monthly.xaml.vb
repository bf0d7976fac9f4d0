' Lets the user pick time-series documents and reduces each one to a minimum and maximum value per
' calendar year of its date column. On load, the checklist is filled with the names of documents
' flagged IsSeries. The run button (or F5) reads the checked names back and resolves each to the
' first document in My.Application.MyDocuments with that name. If the individual-document box is
' checked, it builds a new Year/Min/Max document per source, registers it and opens it in the main
' window's dock panel. Otherwise it draws every selection as a Range series on one shared chart.
' Both paths log to the main window and close this window when FormAutoClose is set.
Imports System.Windows
Imports System.Windows.Input

Public Class MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_Monthly

    ''' <summary>
    ''' Closes the window without producing any output.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape closes the window. F5 reruns the run button's action, passing Nothing for sender and
    ''' arguments, which that handler never reads.
    ''' </summary>
    Private Sub MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_Monthly_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The checklist holds plain names rather than document objects, so Button1_Click must look
    ''' each one up again by name.
    ''' </summary>
    Private Sub MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_Monthly_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Dim docName As New List(Of String)
        For i = 0 To My.Application.MyDocuments.Count - 1

            If My.Application.MyDocuments(i).IsSeries Then
                docName.Add(My.Application.MyDocuments(i).DocumentName)
            End If

        Next

        DocumentList.ItemsSource = docName

    End Sub

    ''' <summary>
    ''' Builds the yearly ranges for every checked document. The wait cursor set here is reset to
    ''' the arrow before the early exit and again at the very end.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click

        Me.Cursor = Cursors.Wait

        Dim ListSelectedDoc As New List(Of String)

        For i = 0 To DocumentList.CheckedItems.Count - 1
            ListSelectedDoc.Add(DocumentList.CheckedItems(i).ToString)
        Next

        ' Nothing checked means nothing to process, so the user is told and the cursor is restored
        ' before returning.
        If ListSelectedDoc.Count = 0 Then
            MessageBox.Show("Select document for the annual range visualization.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' Checked creates one new document per source. Unchecked puts all sources on a single
        ' chart.
        If chck_InvidualDoc.IsChecked = True Then

            Dim mainWin As MainWindow = System.Windows.Application.Current.MainWindow

            For i = 0 To ListSelectedDoc.Count - 1

                Dim newProcessingDataTable As New DataTable

                Dim sourceDocumentName As String = ""
                Dim sourceDocumentAdress = ""

                ' The Date column is a string but receives only the year number, so a group from
                ' 2019 is stored as "2019".
                newProcessingDataTable = New DataTable("Series")

                Dim Column1 = New DataColumn("Date")
                Column1.DataType = System.Type.GetType("System.String")
                newProcessingDataTable.Columns.Add(Column1)

                Dim Column2 = New DataColumn("Min")
                Column2.DataType = System.Type.GetType("System.Decimal")
                newProcessingDataTable.Columns.Add(Column2)

                Dim Column3 = New DataColumn("Max")
                Column3.DataType = System.Type.GetType("System.Decimal")
                newProcessingDataTable.Columns.Add(Column3)


                ' The first document whose name matches wins. If none matches, selectedDocument
                ' stays Nothing, the table stays empty and no document is created for that name.
                Dim selectedDocument As MyDataClass.MyDocumentClass = Nothing
                For x = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(x).DocumentName = ListSelectedDoc(i) Then
                        selectedDocument = My.Application.MyDocuments(x)
                        Exit For
                    End If
                Next

                If Not IsNothing(selectedDocument) Then
                    If selectedDocument.IsSeries = True Then

                        sourceDocumentName = selectedDocument.DocumentName
                        sourceDocumentAdress = selectedDocument.DocumentSource

                        Dim ListDoc As New List(Of Decimal)
                        Dim pomDate As Date
                        Dim pomDate2 As Date

                        ' Each outer pass starts a run of rows sharing one year, and the inner
                        ' loop moves rr forward so the next outer pass begins at the following
                        ' year. Only consecutive rows are grouped, so a year that reappears after
                        ' another year produces a second row.
                        For rr = 0 To selectedDocument.Document.Rows.Count - 1

                            Dim newRow As DataRow = newProcessingDataTable.NewRow

                            ' Column 0 must convert to Date and column 1 to Decimal, otherwise the
                            ' implicit conversion throws.
                            pomDate = selectedDocument.Document.Rows(rr).Item(0)

                            ' Values are collected while the year matches the run's first row. On
                            ' a year change, rr is set to the row before it, so the outer Next
                            ' lands on the new year's first row. On the last row, rr is set to the
                            ' end, which finishes the outer loop.
                            For rr2 = rr To selectedDocument.Document.Rows.Count - 1
                                pomDate2 = selectedDocument.Document.Rows(rr2).Item(0)
                                If pomDate.Year = pomDate2.Year Then
                                    If rr2 = selectedDocument.Document.Rows.Count - 1 Then
                                        ListDoc.Add(selectedDocument.Document.Rows(rr2).Item(1))
                                        rr = rr2
                                        Exit For
                                    Else
                                        ListDoc.Add(selectedDocument.Document.Rows(rr2).Item(1))
                                    End If
                                ElseIf pomDate2.Year <> pomDate.Year Then
                                    rr = rr2 - 1
                                    Exit For
                                End If
                            Next

                            ' For example, rows 2019-01=5, 2019-06=2 and 2020-03=7 give a row for
                            ' 2019 (Min 2, Max 5), then one for 2020 (Min 7, Max 7).
                            If ListDoc.Count > 0 Then
                                newRow(0) = pomDate.Year
                                newRow(1) = (From h As Decimal In ListDoc Select h).Min()
                                newRow(2) = (From h As Decimal In ListDoc Select h).Max()
                                ' ListDoc is reused for every group, so it must be emptied before
                                ' the next year is collected.
                                ListDoc.Clear()
                                newProcessingDataTable.Rows.Add(newRow)
                            End If

                        Next

                    Else
                        ' A non-series document is reported and logged, and the loop moves on to
                        ' the next selection with an empty table.
                        MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.Annual) Selected document (" & selectedDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        mainWin.Log_Reload("Error", "(Visualization.SpecializedCharts.Predefined.RangeCharts.Annual) Selected document (" & selectedDocument.DocumentName & ") is not time series.")
                    End If
                End If

                If newProcessingDataTable.Rows.Count > 0 Then

                    ' The shared counter supplies the new ID. The name keeps only the text before
                    ' the first dot of the source name: with source "Sales.3" and counter 6, the
                    ' ID is 7 and the name is "Sales.7".
                    Dim idNew As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    Dim DocumentName = ""
                    DocumentName = sourceDocumentName.Split(".")(0) & "." & idNew
                    Dim newDocument As New MyDataClass.MyDocumentClass(idNew, False, "Created", False, Nothing, DocumentName, sourceDocumentAdress, "Visualization.SpecializedCharts.Predefined.RangeCharts.Annual", "", DateTime.Now, "", sourceDocumentName, newProcessingDataTable)

                    My.Application.MyDocuments.Add(newDocument)
                    ' Records the step that links the source name to the new document in the
                    ' processing history.
                    Dim NewProcessing As New MyDataClass.MyProcessingClass(idNew, sourceDocumentName, "Visualization.SpecializedCharts.Predefined.RangeCharts.Annual", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(NewProcessing)
                    mainWin.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.Annual")


                    ' The view and its tab both carry the document ID in Tag, which ties them back
                    ' to the document.
                    Dim sfeForm As New WindowContent()
                    sfeForm.Tag = newDocument.DocumentID

                    Dim DocWin As New AvalonDock.DocumentContent()
                    With DocWin
                        .Title = newDocument.DocumentName
                        .Tag = newDocument.DocumentID
                        ' The icon depends on the type value the constructor stored for the new
                        ' document.
                        If newDocument.DocumentType = "Opened" Then
                            .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                        Else
                            .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                        End If
                        .Content = sfeForm
                        .Show(mainWin.myDockPanel)
                    End With
                    ' The view is filled from the document ID only after the tab has been shown in
                    ' the dock panel.
                    sfeForm.ZobrazData(newDocument.DocumentID)
                    DocWin.Focus()
                    ' All three tab events route to the main window's contextual-ribbon handler.
                    AddHandler DocWin.Closing, AddressOf mainWin.RibbonCommand_Window_CloseContextual
                    AddHandler DocWin.IsActiveDocumentChanged, AddressOf mainWin.RibbonCommand_Window_CloseContextual
                    AddHandler DocWin.Initialized, AddressOf mainWin.RibbonCommand_Window_CloseContextual

                    ' Refreshes the main window's document and history lists so the new entries
                    ' appear.
                    mainWin.DocumentList.Reload()
                    mainWin.ProcessesHistory.Reload()

                End If

            Next

            Me.Cursor = Cursors.Wait
            ' The window closes itself only when the application-wide auto-close option is on.
            If My.Application.FormAutoClose = True Then
                Me.Close()
            End If

        Else
            ' standard visualization

            Dim newVisualization As New MyVisualization
            ' The chart belongs to the new MyVisualization control and is configured fully here
            ' before any series are added.
            Dim chart As System.Windows.Forms.DataVisualization.Charting.Chart = newVisualization.myChart

            chart.Legends.Add("Main Legend")
            ' The legend must exist because each series references it by name, but it stays
            ' hidden. The title is likewise added but hidden.
            chart.Legends(0).Enabled = False

            chart.Titles.Add("Main Title")
            chart.Titles(0).Text = "Main Chart Title"
            chart.Titles(0).Visible = False

            chart.ChartAreas.Add("Main Area")
            chart.ChartAreas(0).Visible = True
            chart.ChartAreas(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
            chart.ChartAreas(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
            ' User selection combined with zoomable scale views lets a drag zoom in on either
            ' axis, with scroll bars to pan afterwards.
            chart.ChartAreas(0).CursorX.AutoScroll = True
            chart.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
            chart.ChartAreas(0).CursorX.LineColor = System.Drawing.Color.DarkGray
            chart.ChartAreas(0).CursorX.Interval = chart.ChartAreas(0).AxisX.Minimum
            chart.ChartAreas(0).AxisX.ScaleView.Zoomable = True
            chart.ChartAreas(0).AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Lavender
            chart.ChartAreas(0).CursorY.AutoScroll = True
            chart.ChartAreas(0).CursorY.IsUserSelectionEnabled = True
            chart.ChartAreas(0).CursorY.LineColor = System.Drawing.Color.DarkGray
            chart.ChartAreas(0).CursorY.Interval = chart.ChartAreas(0).AxisY.Minimum
            chart.ChartAreas(0).AxisY.ScaleView.Zoomable = True
            chart.ChartAreas(0).AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Lavender

            For i = 0 To ListSelectedDoc.Count - 1

                ' Series(i) matches ListSelectedDoc(i) because series are added to a fresh chart
                ' in the same order as the names.
                chart.Series.Add(ListSelectedDoc(i))
                chart.Series(i).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Range
                ' The chart replaces the # keywords with the series name and the point's values
                ' when the tooltip is shown.
                chart.Series(i).ToolTip = ("Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL")
                chart.Series(i).Legend = "Main Legend"

                ' If no document matches the name, the empty table leaves the series without
                ' points.
                Dim selectedDataTable As DataTable = New DataTable
                For ii = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(ii).DocumentName = ListSelectedDoc(i) Then
                        selectedDataTable = My.Application.MyDocuments(ii).Document
                        Exit For
                    End If
                Next

                Dim ListDoc As New List(Of Decimal)
                Dim pomDate As Date
                Dim pomDate2 As Date

                ' Same consecutive-year grouping as in the individual branch, with rr advanced
                ' past each run.
                For rr = 0 To selectedDataTable.Rows.Count - 1

                    pomDate = selectedDataTable.Rows(rr).Item(0)

                    For rr2 = rr To selectedDataTable.Rows.Count - 1
                        pomDate2 = selectedDataTable.Rows(rr2).Item(0)
                        If pomDate.Year = pomDate2.Year Then
                            If rr2 = selectedDataTable.Rows.Count - 1 Then
                                ListDoc.Add(selectedDataTable.Rows(rr2).Item(1))
                                rr = rr2
                                Exit For
                            Else
                                ListDoc.Add(selectedDataTable.Rows(rr2).Item(1))
                            End If
                        ElseIf pomDate2.Year <> pomDate.Year Then
                            rr = rr2 - 1
                            Exit For
                        End If
                    Next

                    If ListDoc.Count > 0 Then
                        ' A Range point takes two Y values. Max comes first and Min second, so
                        ' years holding 5 and 2 become point (2019, 5, 2), drawn as a band from 2
                        ' to 5.
                        chart.Series(i).Points.AddXY(pomDate.Year, (From h As Decimal In ListDoc Select h).Max(), (From h As Decimal In ListDoc Select h).Min())
                        ListDoc.Clear()
                    End If

                Next

                ' Every series goes into the single chart area created above.
                chart.Series(i).ChartArea = chart.ChartAreas(0).Name.ToString

            Next

            ' The chart is hosted in a tab titled Visualization. Unlike the individual branch,
            ' nothing is added to MyDocuments or the history; the step is only logged.
            Dim mainWin As MainWindow = My.Application.MainWindow
            Dim MainContent As New AvalonDock.DocumentContent()
            With MainContent
                .Title = "Visualization"
                .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                .Content = newVisualization
                .Show(mainWin.myDockPanel)
            End With
            MainContent.Focus()

            AddHandler MainContent.Closing, AddressOf mainWin.RibbonCommand_Window_CloseContextual
            AddHandler MainContent.IsActiveDocumentChanged, AddressOf mainWin.RibbonCommand_Window_CloseContextual
            AddHandler MainContent.Initialized, AddressOf mainWin.RibbonCommand_Window_CloseContextual
            mainWin.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.Annual")

            Me.Cursor = Cursors.Arrow
            If My.Application.FormAutoClose = True Then
                Me.Close()
            End If

        End If

        ' This final reset covers both branches, including the wait cursor set again after the
        ' individual loop.
        Me.Cursor = Cursors.Arrow

    End Sub

End Class

' Lists the loaded series documents in a checklist and, on Button1 or F5, draws the checked ones
' as one stacked chart in a new docked document. DisplayType must be set before the window loads,
' because it both suffixes the title and picks each series' chart type. Building the chart takes
' three passes: map checked names back to document indices, scan every selected series for the
' earliest and latest timestamp and the smallest positive gap, then walk a shared timeline from
' earliest to latest in steps of that gap. Escape or Button2 closes the window.
Imports System.Windows
Imports System.Windows.Input

Class myWin_Visualization_SpecializedCharts_Predefined_SumCharts
    ''' <summary>
    ''' Set by the caller to "StackedArea", "StackedArea100", "StackedColumn" or "StackedColumn100";
    ''' any other value leaves the title unchanged and each series on the chart's default type.
    ''' </summary>
    Public DisplayType As String

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub myWin_Visualization_SpecializedCharts_Predefined_SumCharts_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If (e.Key = Key.Escape) Then
            Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 reruns the chart build through the same handler; the handler never reads its
            ' sender or event arguments, so passing Nothing is harmless.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Visualization_SpecializedCharts_Predefined_SumCharts_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Dim newList As New List(Of String)
        ' Only documents flagged IsSeries are offered, and the checklist holds their names as
        ' strings, so checked items are later matched back by name.
        For x = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(x).IsSeries Then
                newList.Add(My.Application.MyDocuments(x).DocumentName)
            End If
        Next
        chlb_Yaxis.ItemsSource = newList

        Select Case DisplayType
            Case "StackedArea"
                Title = Title.ToString + ".StackedArea"
            Case "StackedArea100"
                Title = Title.ToString + ".StackedArea100"
            Case "StackedColumn"
                Title = Title.ToString + ".StackedColumn"
            Case "StackedColumn100"
                Title = Title.ToString + ".StackedColumn100"
        End Select
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Cursor = Input.Cursors.Wait

        If chlb_Yaxis.CheckedItems.Count > 0 Then
            Dim dID As New List(Of Integer)
            ' Each checked name is compared against every document, so two series sharing a name
            ' both get added and one check can yield two series.
            For i = 0 To chlb_Yaxis.CheckedItems.Count - 1 'get list of data IDs
                For j = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(j).DocumentName = chlb_Yaxis.CheckedItems(i).ToString And My.Application.MyDocuments(j).IsSeries Then
                        dID.Add(j)
                    End If
                Next
            Next
            ' dID stays empty only when no checked name still matches a series document; then
            ' nothing is drawn and no message is shown.
            If dID.Count > 0 Then
                Dim myVisu As New MyVisualization()
                Dim myChart = myVisu.myChart

                myChart.Legends.Add("Main Legend")
                myChart.Legends(0).Enabled = False

                myChart.Titles.Add("Main Title")
                myChart.Titles(0).Text = "Main Chart Title"
                myChart.Titles(0).Visible = False

                myChart.ChartAreas.Add("Main Area")
                myChart.ChartAreas(0).Visible = True
                myChart.ChartAreas(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                myChart.ChartAreas(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                myChart.ChartAreas(0).CursorX.AutoScroll = True
                myChart.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
                myChart.ChartAreas(0).CursorX.LineColor = Drawing.Color.DarkGray
                myChart.ChartAreas(0).CursorX.Interval = myChart.ChartAreas(0).AxisX.Minimum
                myChart.ChartAreas(0).AxisX.ScaleView.Zoomable = True
                myChart.ChartAreas(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender
                myChart.ChartAreas(0).CursorY.AutoScroll = True
                myChart.ChartAreas(0).CursorY.IsUserSelectionEnabled = True
                myChart.ChartAreas(0).CursorY.LineColor = Drawing.Color.DarkGray
                myChart.ChartAreas(0).CursorY.Interval = myChart.ChartAreas(0).AxisY.Minimum
                myChart.ChartAreas(0).AxisY.ScaleView.Zoomable = True
                myChart.ChartAreas(0).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender

                ' minTs and maxTs start at Date's default value, which is what the "= Nothing"
                ' tests below detect, so the first selected document seeds them.
                Dim minTs As Date
                Dim maxTs As Date
                Dim minStep As TimeSpan
                For i = 0 To dID.Count - 1 'get min and max ts
                    If minTs = Nothing Then
                        minTs = My.Application.MyDocuments(dID(i)).Document.Rows(0)(0)
                    End If
                    If maxTs = Nothing Then
                        maxTs = My.Application.MyDocuments(dID(i)).Document.Rows(My.Application.MyDocuments(dID(i)).Document.Rows.Count - 1)(0)
                    End If

                    ' A TimeSpan equal to Nothing is zero, so the first document's first two rows
                    ' seed the step; this read needs that document to have at least two rows.
                    If minStep = Nothing Then
                        minStep = My.Application.MyDocuments(dID(i)).Document.Rows(1)(0) - My.Application.MyDocuments(dID(i)).Document.Rows(0)(0)
                    End If
                    For j = 0 To My.Application.MyDocuments(dID(i)).Document.Rows.Count - 1
                        If j < My.Application.MyDocuments(dID(i)).Document.Rows.Count - 1 Then
                            ' Only positive gaps may lower minStep, and one replaces a seed that is
                            ' zero or negative. Duplicate or descending timestamps would otherwise
                            ' give such a step, and the timeline loop below would never end.
                            Dim gap As TimeSpan = My.Application.MyDocuments(dID(i)).Document.Rows(j + 1)(0) - My.Application.MyDocuments(dID(i)).Document.Rows(j)(0)
                            If (minStep <= TimeSpan.Zero Or minStep > gap) And gap > TimeSpan.Zero Then
                                minStep = gap
                            End If
                        End If


                        ' Every row is checked rather than only the first and last, so the bounds
                        ' hold across all documents even when their ranges differ.
                        If minTs > My.Application.MyDocuments(dID(i)).Document.Rows(j)(0) Then
                            minTs = My.Application.MyDocuments(dID(i)).Document.Rows(j)(0)
                        End If

                        If maxTs < My.Application.MyDocuments(dID(i)).Document.Rows(j)(0) Then
                            maxTs = My.Application.MyDocuments(dID(i)).Document.Rows(j)(0)
                        End If
                    Next
                Next

                ' Series are added in the same order as dID, so Series(i) always belongs to
                ' document dID(i).
                For i = 0 To dID.Count - 1
                    myChart.Series.Add(My.Application.MyDocuments(dID(i)).DocumentName)
                    Select Case DisplayType.ToString
                        Case "StackedArea"
                            myChart.Series(i).ChartType = Forms.DataVisualization.Charting.SeriesChartType.StackedArea
                        Case "StackedArea100"
                            myChart.Series(i).ChartType = Forms.DataVisualization.Charting.SeriesChartType.StackedArea100
                        Case "StackedColumn"
                            myChart.Series(i).ChartType = Forms.DataVisualization.Charting.SeriesChartType.StackedColumn
                        Case "StackedColumn100"
                            myChart.Series(i).ChartType = Forms.DataVisualization.Charting.SeriesChartType.StackedColumn100
                    End Select

                    ' #SERIESNAME, #VALX and #VAL are chart keywords that are replaced per point
                    ' when the tooltip shows.
                    myChart.Series(i).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                    myChart.Series(i).Legend = "Main Legend"
                    myChart.Series(i).ChartArea = myChart.ChartAreas(0).Name.ToString

                    ' Every series gets one point per timeline step, with zero where it has no row
                    ' at that time, so all series share the same X values for stacking. Example: A
                    ' at 0:00, 0:10, 0:20 and B at 0:05, 0:10 give a 5-minute step from 0:00 to
                    ' 0:20; A becomes v,0,v,0,v and B becomes 0,v,v,0,0.
                    Dim findDate As Date = minTs
                    Dim findDocument = My.Application.MyDocuments(dID(i)).Document
                    Dim findIndex As Integer = 0
                    While findDate <= maxTs
                        ' The search resumes at the last matched row, so rows must be in ascending
                        ' time order; a row whose timestamp falls between timeline steps is never
                        ' equal to any step, so its value is not plotted.
                        For j = findIndex To findDocument.Rows.Count - 1
                            If findDocument.Rows(j)(0) = findDate Then
                                myChart.Series(i).Points.AddXY(findDate, findDocument.Rows(j)(1))
                                findIndex = j
                                Exit For
                            ElseIf findDocument.Rows(j)(0) > findDate Then
                                myChart.Series(i).Points.AddXY(findDate, 0)
                                Exit For
                            ElseIf j = findDocument.Rows.Count - 1 And findDocument.Rows(j)(0) <> findDate Then
                                myChart.Series(i).Points.AddXY(findDate, 0)
                            End If
                        Next
                        findDate = findDate + minStep

                    End While

                Next

                ' The chart control is hosted in a new AvalonDock document that opens in the main
                ' window's dock panel and takes focus.
                Dim visuDoc As New AvalonDock.DocumentContent
                Dim win As MainWindow = My.Application.MainWindow
                visuDoc.Title = "Visualization"
                visuDoc.Icon = New Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                visuDoc.Content = myVisu
                visuDoc.Show(win.myDockPanel)
                visuDoc.Focus()

                ' Closing the document, changing its active state and initializing it all call the
                ' same main-window command.
                AddHandler visuDoc.Closing, Sub() win.RibbonCommand_Window_CloseContextual()
                AddHandler visuDoc.IsActiveDocumentChanged, Sub() win.RibbonCommand_Window_CloseContextual()
                AddHandler visuDoc.Initialized, Sub() win.RibbonCommand_Window_CloseContextual()

                ' The log entry uses the window title, which carries the chart-type suffix added
                ' on load.
                win.Log_Reload("OK", Title)
                Me.Cursor = Input.Cursors.Arrow
                ' With FormAutoClose set, this window closes after a successful build; otherwise
                ' it stays open for another run.
                If (My.Application.FormAutoClose) Then
                    Close()
                End If
            End If

        Else
            MessageBox.Show("Select documents for displaying.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Input.Cursors.Arrow
        End If
        ' This final reset also restores the cursor when dID is empty, since that path sets no
        ' cursor of its own.
        Me.Cursor = Input.Cursors.Arrow
    End Sub
End Class

' Lets the user build a list of chart series and then draws them as a chart docked in the main
' window. Each series pairs a loaded series document with a chart area number and a chart type. On
' load, the document combo is filled from the application's series documents and the area combo
' with 1 up to the area count. Adding series, removing them and changing the area count all edit
' the shared SeriesList that the list box shows. Button2_Click, also reached by F5, reads
' SeriesList and the area count. Depending on CommandType, it builds either a static chart or a
' time-based chart whose slider bounds come from the data.
Imports System.Data
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Forms.DataVisualization.Charting
Imports AvalonDock

Public Class myWin_Visualization_SpecializedCharts_Custom
    ''' <summary>
    ''' Chooses the branch in Button2_Click: "Custom" gives a static chart, "Dynamic" gives a
    ''' time-slider chart, and any other value makes the build do nothing.
    ''' </summary>
    Public CommandType As String
    ''' <summary>
    ''' Names of the series documents offered in cb_Documents, filled once when the window loads.
    ''' </summary>
    Public Doc As New List(Of String)
    ''' <summary>
    ''' Series the user has defined so far; Button2_Click turns each entry into one chart series, in
    ''' this order.
    ''' </summary>
    Private SeriesList As New ObservableCollection(Of MyDataClass.MyChartItemsClass)

    Private Sub myWin_Visualization_SpecializedCharts_Custom_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'Close window by ESC
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Button2_Click ignores its arguments, so passing Nothing is enough to run the build
            ' from the keyboard.
            Button2_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Visualization_SpecializedCharts_Custom_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Only documents flagged IsSeries are offered; their DocumentName is what later links a
        ' series back to its DataTable.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries = True Then
                Doc.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        cb_Documents.ItemsSource = Doc

        Dim areas As New List(Of Integer)
        ' Area numbers are 1-based, so a count of 3 offers 1, 2, 3; Button2_Click subtracts 1 to
        ' reach the chart's area index.
        For i As Integer = 0 To ud_ChartAreas.Value - 1
            areas.Add(i + 1)
        Next
        cb_ChartArea.ItemsSource = areas

    End Sub

    Private Sub ud_ChartAreas_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        ' The area choices are rebuilt only on a real change from an existing value, so the first
        ' value set during initialisation does not replace the list built in the Loaded handler.
        If e.OldValue <> e.NewValue And e.OldValue <> Nothing Then
            Dim areas As New List(Of Integer)
            For i As Integer = 0 To ud_ChartAreas.Value - 1
                areas.Add(i + 1)
            Next
            cb_ChartArea.ItemsSource = areas
        End If

        'Checks changed series chage area
        For i As Integer = 0 To SeriesList.Count - 1
            ' A series placed in an area that no longer exists is moved to the last remaining one;
            ' for example, lowering the count from 4 to 2 moves area 3 and area 4 series to area
            ' 2, which keeps Button2_Click from indexing a missing area.
            If SeriesList(i).ChartArea > ud_ChartAreas.Value Then
                SeriesList(i).ChartArea = ud_ChartAreas.Value
            End If
        Next
        If SeriesList.Count > 0 Then
            ' Clearing ItemsSource before setting the same collection again makes the list box
            ' rebind, so the changed area numbers appear.
            lst_Series.ItemsSource = Nothing
            lst_Series.ItemsSource = SeriesList
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        If lst_Series.SelectedItems.Count > 0 Then
            ' Only the first selected item is removed, matched by its ID rather than by position.
            Dim curr As MyDataClass.MyChartItemsClass = lst_Series.SelectedItems(0)
            For i As Integer = 0 To SeriesList.Count - 1
                If curr.ID = SeriesList(i).ID Then
                    SeriesList.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        'Add new line

        'Checks
        If cb_Documents.SelectedIndex = -1 Then
            MessageBox.Show("Select Document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If cb_ChartArea.SelectedIndex = -1 Then
            MessageBox.Show("Select Chart Area.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If cbSeriesType.SelectedIndex = -1 Then
            MessageBox.Show("Select Series Type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        'Adding new line
        Dim ID As New Guid
        ' The GUID string is the series ID that the remove button matches on, so two series built
        ' from the same document and area stay distinct.
        ID = Guid.NewGuid
        Dim chartTypeName As String = ""
        ' Combo indexes map to fixed type names that must match the Case strings in Button2_Click
        ' exactly; an index outside 0 to 6 leaves the name empty, and the series keeps the chart
        ' library's default type.
        Select Case cbSeriesType.SelectedIndex
            Case 0
                chartTypeName = "Fast Point"
            Case 1
                chartTypeName = "Fast Line"
            Case 2
                chartTypeName = "Point"
            Case 3
                chartTypeName = "Line"
            Case 4
                chartTypeName = "Column"
            Case 5
                chartTypeName = "Bar"
            Case 6
                chartTypeName = "Area"
        End Select
        ' The area combo holds integers, so the selected item is turned back into a number through
        ' its string form.
        Dim op As New MyDataClass.MyChartItemsClass(ID.ToString, cb_Documents.SelectedItem.ToString, CInt(cb_ChartArea.SelectedItem.ToString), chartTypeName)
        SeriesList.Add(op)

        ' Assigning the same ObservableCollection each time is harmless; later adds and removes
        ' reach the list box through the collection's change notifications.
        lst_Series.ItemsSource = SeriesList
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        'Close window
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        'Make documnet
        Me.Cursor = System.Windows.Input.Cursors.Wait
        Try
            ' An empty series list shows an error instead of opening an empty chart.
            If SeriesList.Count > 0 Then
                Select Case CommandType
                    Case "Custom"
                        Dim visual As New MyVisualization
                        Dim Chart As Chart = visual.myChart

                        Chart.Legends.Add("Main Legend")
                        Chart.Legends(0).Enabled = False
                        Chart.Titles.Add("Main Title")
                        Chart.Titles(0).Text = "Main Chart Title"
                        Chart.Titles(0).Visible = False
                        ' Areas are named "1", "2", … and are reached by index right after Add,
                        ' which relies on the new chart having no areas beforehand.
                        For i As Integer = 0 To ud_ChartAreas.Value - 1
                            Chart.ChartAreas.Add(CStr(i + 1))
                            Chart.ChartAreas(i).Visible = True
                            Chart.ChartAreas(i).AxisX.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
                            Chart.ChartAreas(i).AxisY.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
                            ' Cursor selection and zoomable scale views on both axes let the user
                            ' drag to zoom into any area.
                            Chart.ChartAreas(i).CursorX.AutoScroll = True
                            Chart.ChartAreas(i).CursorX.IsUserSelectionEnabled = True
                            Chart.ChartAreas(i).CursorX.LineColor = System.Drawing.Color.DarkGray
                            Chart.ChartAreas(i).CursorX.Interval = Chart.ChartAreas(i).AxisX.Minimum
                            Chart.ChartAreas(i).AxisX.ScaleView.Zoomable = True
                            Chart.ChartAreas(i).AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Lavender
                            Chart.ChartAreas(i).CursorY.AutoScroll = True
                            Chart.ChartAreas(i).CursorY.IsUserSelectionEnabled = True
                            Chart.ChartAreas(i).CursorY.LineColor = System.Drawing.Color.DarkGray
                            Chart.ChartAreas(i).CursorY.Interval = Chart.ChartAreas(i).AxisY.Minimum
                            Chart.ChartAreas(i).AxisY.ScaleView.Zoomable = True
                            Chart.ChartAreas(i).AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Lavender
                        Next

                        For i As Integer = 0 To SeriesList.Count - 1
                            ' The series name adds the 1-based position to the document name, for
                            ' example "Temp" at position 0 becomes "Temp1", so the same document
                            ' can be added twice under different names; Series(i) again assumes
                            ' the chart started with no series.
                            Chart.Series.Add(SeriesList(i).Document & i + 1)
                            Chart.Series(i).LegendText = SeriesList(i).Document
                            Select Case SeriesList(i).ChartType.ToString
                                Case "Fast Point"
                                    Chart.Series(i).ChartType = SeriesChartType.FastPoint
                                Case "Fast Line"
                                    Chart.Series(i).ChartType = SeriesChartType.FastLine
                                Case "Point"
                                    Chart.Series(i).ChartType = SeriesChartType.Point
                                Case "Line"
                                    Chart.Series(i).ChartType = SeriesChartType.Line
                                Case "Column"
                                    Chart.Series(i).ChartType = SeriesChartType.Column
                                Case "Bar"
                                    Chart.Series(i).ChartType = SeriesChartType.Bar
                                Case "Area"
                                    Chart.Series(i).ChartType = SeriesChartType.Area
                            End Select
                            Chart.Series(i).ToolTip = "Series:     #SERIESNAME" + "\n" + "X:            #VALX" + "\n" + "Y:            #VAL"
                            Chart.Series(i).Legend = "Main Legend"
                            ' The stored 1-based area number picks the area by index; area 2
                            ' resolves to ChartAreas(1), whose name is "2".
                            Chart.Series(i).ChartArea = Chart.ChartAreas(SeriesList(i).ChartArea - 1).Name.ToString

                            Dim table As DataTable
                            ' The loop does not stop at the first match, so if two documents share
                            ' a name, the later one supplies the table.
                            For ii As Integer = 0 To My.Application.MyDocuments.Count - 1
                                If My.Application.MyDocuments(ii).DocumentName = SeriesList(i).Document Then
                                    table = My.Application.MyDocuments(ii).Document
                                End If
                            Next
                            If IsNothing(table) = False Then
                                For ii As Integer = 0 To table.Rows.Count - 1
                                    ' Column 0 of each row is the X value and column 1 the Y
                                    ' value; other columns are ignored.
                                    Chart.Series(i).Points.AddXY(table.Rows(ii)(0), New Object() {table.Rows(ii)(1)})
                                Next
                            End If
                        Next

                        'Show diagram in new window
                        Dim MainWindow As MainWindow = My.Application.MainWindow
                        ' The chart is wrapped in a docked document with AvalonDock's
                        ' DocumentContent and shown in the main window's dock panel.
                        Dim newdoc As New DocumentContent
                        newdoc.Title = "Visualization"
                        newdoc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                        newdoc.Content = visual
                        newdoc.Show(MainWindow.myDockPanel)
                        newdoc.Focus()
                        ' Closing, activation changes and initialisation of the new document all
                        ' ask the main window to close its contextual ribbon tabs.
                        AddHandler newdoc.Closing, Sub() MainWindow.RibbonCommand_Window_CloseContextual()
                        AddHandler newdoc.IsActiveDocumentChanged, Sub() MainWindow.RibbonCommand_Window_CloseContextual()
                        AddHandler newdoc.Initialized, Sub() MainWindow.RibbonCommand_Window_CloseContextual()
                        MainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Custom")

                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        ' When the application's auto-close option is on, the dialog closes after
                        ' a successful build; otherwise it stays open for further charts.
                        If My.Application.FormAutoClose = True Then Me.Close()
                    Case "Dynamic"
                        Dim dynamicChart As New myWin_Visualization_SpecializedCharts_Dynamic
                        Dim Chart As Chart = dynamicChart.myChart
                        ' DateTime.MinValue serves as "not yet set" for both bounds; despite their
                        ' names, maxDate ends up holding the earliest timestamp and minDate the
                        ' latest.
                        Dim maxDate, minDate As New DateTime
                        Dim minTimeStep As New TimeSpan
                        Chart.Legends.Add("Main Legend")
                        Chart.Legends(0).Enabled = False
                        Chart.Titles.Add("Main Title")
                        Chart.Titles(0).Text = "Main Chart Title"
                        Chart.Titles(0).Visible = False
                        ' Unlike the static chart, these areas get only grid colours and no cursor
                        ' or zoom settings.
                        For i As Integer = 0 To ud_ChartAreas.Value - 1
                            Chart.ChartAreas.Add(CStr(i + 1))
                            Chart.ChartAreas(i).Visible = True
                            Chart.ChartAreas(i).AxisX.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
                            Chart.ChartAreas(i).AxisY.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
                        Next
                        For i As Integer = 0 To SeriesList.Count - 1
                            Chart.Series.Add(SeriesList(i).Document & i + 1)
                            Chart.Series(i).LegendText = SeriesList(i).Document
                            ' The Tag keeps the source document name on the series for the dynamic
                            ' chart window.
                            Chart.Series(i).Tag = SeriesList(i).Document
                            Select Case SeriesList(i).ChartType.ToString
                                Case "Fast Point"
                                    Chart.Series(i).ChartType = SeriesChartType.FastPoint
                                Case "Fast Line"
                                    Chart.Series(i).ChartType = SeriesChartType.FastLine
                                Case "Point"
                                    Chart.Series(i).ChartType = SeriesChartType.Point
                                Case "Line"
                                    Chart.Series(i).ChartType = SeriesChartType.Line
                                Case "Column"
                                    Chart.Series(i).ChartType = SeriesChartType.Column
                                Case "Bar"
                                    Chart.Series(i).ChartType = SeriesChartType.Bar
                                Case "Area"
                                    Chart.Series(i).ChartType = SeriesChartType.Area
                            End Select
                            Chart.Series(i).ToolTip = "Series:     #SERIESNAME" + "\n" + "X:            #VALX" + "\n" + "Y:            #VAL"
                            Chart.Series(i).Legend = "Main Legend"
                            Chart.Series(i).ChartArea = Chart.ChartAreas(SeriesList(i).ChartArea - 1).Name.ToString

                            Dim table As DataTable
                            For ii As Integer = 0 To My.Application.MyDocuments.Count - 1
                                If My.Application.MyDocuments(ii).DocumentName = SeriesList(i).Document Then
                                    table = My.Application.MyDocuments(ii).Document
                                End If
                            Next
                            If IsNothing(table) = False Then
                                For ii As Integer = 0 To table.Rows.Count - 1
                                    Chart.Series(i).Points.AddXY(table.Rows(ii)(0), New Object() {table.Rows(ii)(1)})
                                    ' The earliest and latest X values are tracked across every
                                    ' row of every series, so the bounds span all documents
                                    ' together; column 0 must hold values convertible to dates,
                                    ' and any that are not raise an exception that the Catch
                                    ' reports.
                                    If maxDate = DateTime.MinValue Then
                                        maxDate = table.Rows(ii)(0)
                                    ElseIf maxDate > table.Rows(ii)(0) Then
                                        maxDate = table.Rows(ii)(0)
                                    End If
                                    If minDate = DateTime.MinValue Then
                                        minDate = table.Rows(ii)(0)
                                    ElseIf minDate < table.Rows(ii)(0) Then
                                        minDate = table.Rows(ii)(0)
                                    End If

                                    ' The step is the gap between adjacent rows as stored, for
                                    ' example rows at 10:00 and 11:00 give one hour; the smallest
                                    ' non-zero gap across all series is kept.
                                    If ii > 0 AndAlso table.Rows(ii)(0) - table.Rows(ii - 1)(0) <> TimeSpan.Zero Then
                                        ' A zero TimeSpan counts as unset. A duplicate timestamp
                                        ' gives zero and is skipped.
                                        If minTimeStep = Nothing Then
                                            minTimeStep = table.Rows(ii)(0) - table.Rows(ii - 1)(0)
                                        Else
                                            If minTimeStep > table.Rows(ii)(0) - table.Rows(ii - 1)(0) Then
                                                minTimeStep = table.Rows(ii)(0) - table.Rows(ii - 1)(0)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        ' The chart's range runs from the earliest timestamp (held in maxDate) to
                        ' the latest (held in minDate), so these assignments put start before end.
                        dynamicChart.DateStart = maxDate
                        dynamicChart.DateEnd = minDate
                        dynamicChart.TimeStep = minTimeStep
                        ' SmallChange moves the slider by one time step in days, so a one-hour
                        ' step gives about 0.0417.
                        dynamicChart.mySlider.SmallChange = minTimeStep.TotalDays
                        ' LargeChange is a twentieth of the whole span, so 30 days of data give
                        ' 1.5 per large move.
                        dynamicChart.mySlider.LargeChange = (minDate - maxDate).TotalDays / 20
                        dynamicChart.mySlider.Minimum = 0
                        ' The slider counts steps. For example, 30 days from earliest to latest
                        ' with a 1-day step gives 0..30. A zero step gives a maximum of 0.
                        dynamicChart.mySlider.Maximum = If(minTimeStep.TotalDays <> 0, (minDate - maxDate).TotalDays / minTimeStep.TotalDays, 0)
                        ' The initial selection covers the full slider range, so all data is
                        ' selected at first.
                        dynamicChart.mySlider.SelectionStart = dynamicChart.mySlider.Minimum
                        dynamicChart.mySlider.SelectionEnd = dynamicChart.mySlider.Maximum
                        ' The span is also passed in days, so 30 days of data gives 30 regardless
                        ' of the step size.
                        dynamicChart.SelectionRange = (minDate - maxDate).TotalDays

                        'Show diagram in new window
                        Dim MainWindow As MainWindow = My.Application.MainWindow
                        Dim newdoc As New DocumentContent
                        newdoc.Title = "Visualization"
                        newdoc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                        newdoc.Content = dynamicChart
                        newdoc.Show(MainWindow.myDockPanel)
                        newdoc.Focus()
                        AddHandler newdoc.Closing, Sub() MainWindow.RibbonCommand_Window_CloseContextual()
                        AddHandler newdoc.IsActiveDocumentChanged, Sub() MainWindow.RibbonCommand_Window_CloseContextual()
                        AddHandler newdoc.Initialized, Sub() MainWindow.RibbonCommand_Window_CloseContextual()
                        MainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Dynamic")

                        Me.Cursor = System.Windows.Input.Cursors.Arrow
                        If My.Application.FormAutoClose = True Then Me.Close()
                    ' Any other CommandType builds nothing, but the cursor is still reset after
                    ' the Try block.
                    Case Else

                End Select

            Else
                MessageBox.Show("Define some document(-s) for visualization.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)

            End If
        Catch ex As Exception
            ' Any failure while building, including conversion errors from the data, is shown to
            ' the user and leaves the dialog open.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' The cursor is reset here as well, so it also returns to normal after an exception or an
        ' unmatched CommandType.
        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub

End Class

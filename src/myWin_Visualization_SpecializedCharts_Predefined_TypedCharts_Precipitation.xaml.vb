' Lets the user pick loaded series documents and draws their first two table columns as column
' charts in new "Visualization" tabs of the main window's dock panel, with the Y axis reversed so
' bars grow downward. Loaded fills the checklist with document names only, so the build handler
' has to map each ticked name back to an index in My.Application.MyDocuments. The chosen display
' type decides the layout: 0 puts every series in one chart area, 1 gives each series its own area
' inside one chart, and 2 opens a separate chart and tab per series. Each tab opened is logged
' through the main window, and the window closes after a build when FormAutoClose is set.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Forms.DataVisualization.Charting


Public Class myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_Precipitation


    ''' <summary>
    ''' Escape closes the window and F5 runs the same build as Button1; passing Nothing works
    ''' because Button1_Click never reads its sender or event arguments.
    ''' </summary>
    Private Sub myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_Precipitation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Only documents whose IsSeries flag is set are listed, in MyDocuments order, and only their
    ''' names are stored, so two series with the same name show up as two identical entries.
    ''' </summary>
    Private Sub myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_Precipitation_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim myList As New List(Of String)
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries Then
                myList.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        ' A plain List(Of String) sends no change notifications, so documents added after the
        ' window has loaded do not appear in the checklist.
        DirectCast(Me.chlb_Documents, Windows.Controls.ItemsControl).ItemsSource = myList
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Both checks run before the wait cursor is set, so an early return leaves the cursor as
        ' it was and skips the FormAutoClose check.
        If cmb_ResultType.SelectedIndex = -1 Then
            MessageBox.Show("Select the type of displaying.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        If chlb_Documents.CheckedItems.Count = 0 Then
            MessageBox.Show("Select document(-s).", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        Me.Cursor = Cursors.Wait
        ' Each case resolves the ticked names to document indexes the same way; any index other
        ' than 0, 1 or 2 builds nothing but still resets the cursor and may auto-close.
        Select Case cmb_ResultType.SelectedIndex
            Case 0
                Dim DocumentsIndexes As New List(Of Integer)
                For j As Integer = 0 To chlb_Documents.CheckedItems.Count - 1
                    For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                        ' Documents are matched by name, and an index already taken is skipped, so
                        ' if two series share a name, each tick resolves to a different match.
                        ' Unticked names are never looked up, and the resulting index order follows
                        ' the ticked order.
                        If My.Application.MyDocuments(i).IsSeries And My.Application.MyDocuments(i).DocumentName = chlb_Documents.CheckedItems(j) And Not DocumentsIndexes.Contains(i) Then
                            DocumentsIndexes.Add(i)
                            Exit For
                        End If
                    Next
                Next
                ' A ticked name that no longer matches any series document adds no index, and when
                ' none resolve at all no tab is opened and nothing is logged.
                If DocumentsIndexes.Count > 0 Then
                    Dim myVisualization As New MyVisualization
                    With myVisualization.myChart
                        ' Case 0 uses one area named "Main Area", and its series are never given a
                        ' ChartArea, unlike those in cases 1 and 2.
                        .ChartAreas.Add("Main Area")
                        .ChartAreas(0).Visible = True
                        .ChartAreas(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                        .ChartAreas(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                        .Legends.Add("Main Legend")
                        ' The legend and title exist but are hidden, so each series can still
                        ' point at "Main Legend" by name.
                        .Legends(0).Enabled = False
                        .Titles.Add("Main Title")
                        .Titles(0).Text = "Main Chart Title"
                        .Titles(0).Visible = False
                        .ChartAreas(0).CursorX.AutoScroll = True
                        .ChartAreas(0).CursorX.IsUserSelectionEnabled = True
                        .ChartAreas(0).CursorX.LineColor = Drawing.Color.DarkGray
                        ' The cursor intervals are read from the axis minimums before any points
                        ' are added, so they reflect the empty axes and not the data range.
                        .ChartAreas(0).CursorX.Interval = .ChartAreas(0).AxisX.Minimum
                        .ChartAreas(0).AxisX.ScaleView.Zoomable = True
                        .ChartAreas(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender
                        .ChartAreas(0).CursorY.AutoScroll = True
                        .ChartAreas(0).CursorY.IsUserSelectionEnabled = True
                        .ChartAreas(0).CursorY.LineColor = Drawing.Color.DarkGray
                        .ChartAreas(0).CursorY.Interval = .ChartAreas(0).AxisY.Minimum
                        .ChartAreas(0).AxisY.ScaleView.Zoomable = True
                        .ChartAreas(0).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender
                        ' With the Y axis reversed, larger values sit lower, so the columns hang
                        ' down from the top of the area.
                        .ChartAreas(0).AxisY.IsReversed = True
                        For i As Integer = 0 To DocumentsIndexes.Count - 1
                            ' Series names must be unique within one chart, so a second document
                            ' named "Rain" is added as "Rain (2)". Series(i) matches i because
                            ' exactly one series is appended on each pass.
                            .Series.Add(UniqueSeriesName(.Series, My.Application.MyDocuments(DocumentsIndexes.Item(i)).DocumentName))
                            .Series(i).ChartType = SeriesChartType.Column
                            ' The chart replaces #SERIESNAME, #VALX and #VAL with each point's
                            ' series name, X value and Y value when the tooltip is shown.
                            .Series(i).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                            .Series(i).Legend = "Main Legend"
                            Dim dt As DataTable = My.Application.MyDocuments(DocumentsIndexes.Item(i)).Document
                            ' Each row gives one point, with column 0 as X and column 1 as Y, so
                            ' the table needs at least two columns; a table with no rows leaves
                            ' the series empty.
                            For j As Integer = 0 To dt.Rows.Count - 1
                                .Series(i).Points.AddXY(dt.Rows(j).Item(0), dt.Rows(j).Item(1))
                            Next
                        Next
                    End With
                    ' The new tab is shown in the main window's dock panel and focused. Its
                    ' Closing, IsActiveDocumentChanged and Initialized events are all routed to
                    ' the same RibbonCommand_Window_CloseContextual handler.
                    Dim myMainWindow As MainWindow = My.Application.MainWindow
                    Dim myDocumentContent As New AvalonDock.DocumentContent
                    With myDocumentContent
                        .Title = "Visualization"
                        .Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                        .Content = myVisualization
                        .Show(myMainWindow.myDockPanel)
                        .Focus()
                        AddHandler .Closing, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                        AddHandler .IsActiveDocumentChanged, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                        AddHandler .Initialized, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                    End With
                    ' Cases 0 and 1 log once per click because they open a single tab.
                    myMainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.TypedCharts.Precipitation")
                End If
            Case 1
                Dim DocumentsIndexes As New List(Of Integer)
                For j As Integer = 0 To chlb_Documents.CheckedItems.Count - 1
                    For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(i).IsSeries And My.Application.MyDocuments(i).DocumentName = chlb_Documents.CheckedItems(j) And Not DocumentsIndexes.Contains(i) Then
                            DocumentsIndexes.Add(i)
                            Exit For
                        End If
                    Next
                Next
                If DocumentsIndexes.Count > 0 Then
                    Dim myVisualization As New MyVisualization
                    With myVisualization.myChart
                        ' Case 1 creates one chart area per document inside a single chart, so all
                        ' series share the one hidden legend and title.
                        .Legends.Add("Main Legend")
                        .Legends(0).Enabled = False
                        .Titles.Add("Main Title")
                        .Titles(0).Text = "Main Chart Title"
                        .Titles(0).Visible = False
                        For i As Integer = 0 To DocumentsIndexes.Count - 1
                            ' Add takes a name, so the Integer i becomes the area name "0", "1"
                            ' and so on. Reading by index i and assigning the series to that name
                            ' below keep series i in area i; for example, the third document is
                            ' drawn in area "2".
                            .ChartAreas.Add(i)
                            .ChartAreas(i).Visible = True
                            .ChartAreas(i).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                            .ChartAreas(i).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                            .ChartAreas(i).CursorX.AutoScroll = True
                            .ChartAreas(i).CursorX.IsUserSelectionEnabled = True
                            .ChartAreas(i).CursorX.LineColor = Drawing.Color.DarkGray
                            .ChartAreas(i).CursorX.Interval = .ChartAreas(i).AxisX.Minimum
                            .ChartAreas(i).AxisX.ScaleView.Zoomable = True
                            .ChartAreas(i).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender
                            .ChartAreas(i).CursorY.AutoScroll = True
                            .ChartAreas(i).CursorY.IsUserSelectionEnabled = True
                            .ChartAreas(i).CursorY.LineColor = Drawing.Color.DarkGray
                            .ChartAreas(i).CursorY.Interval = .ChartAreas(i).AxisY.Minimum
                            .ChartAreas(i).AxisY.ScaleView.Zoomable = True
                            .ChartAreas(i).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender
                            .ChartAreas(i).AxisY.IsReversed = True
                            ' Duplicate document names are suffixed here as in case 0, because
                            ' every series lives in the same collection.
                            .Series.Add(UniqueSeriesName(.Series, My.Application.MyDocuments(DocumentsIndexes.Item(i)).DocumentName))
                            .Series(i).ChartType = SeriesChartType.Column
                            .Series(i).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                            .Series(i).Legend = "Main Legend"
                            Dim dt As DataTable = My.Application.MyDocuments(DocumentsIndexes.Item(i)).Document
                            For j As Integer = 0 To dt.Rows.Count - 1
                                .Series(i).Points.AddXY(dt.Rows(j).Item(0), dt.Rows(j).Item(1))
                            Next
                            ' Setting ChartArea after the points are added is what moves series i
                            ' out of the default area and into its own area.
                            .Series(i).ChartArea = .ChartAreas(i).Name.ToString
                        Next
                    End With
                    Dim myMainWindow As MainWindow = My.Application.MainWindow
                    Dim myDocumentContent As New AvalonDock.DocumentContent
                    With myDocumentContent
                        .Title = "Visualization"
                        .Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                        .Content = myVisualization
                        .Show(myMainWindow.myDockPanel)
                        .Focus()
                        AddHandler .Closing, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                        AddHandler .IsActiveDocumentChanged, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                        AddHandler .Initialized, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                    End With
                    myMainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.TypedCharts.Precipitation")
                End If
            Case 2
                Dim DocumentsIndexes As New List(Of Integer)
                For j As Integer = 0 To chlb_Documents.CheckedItems.Count - 1
                    For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(i).IsSeries And My.Application.MyDocuments(i).DocumentName = chlb_Documents.CheckedItems(j) And Not DocumentsIndexes.Contains(i) Then
                            DocumentsIndexes.Add(i)
                            Exit For
                        End If
                    Next
                Next
                If DocumentsIndexes.Count > 0 Then
                    ' Case 2 builds a complete chart, tab, set of handlers and log entry for each
                    ' resolved document, so ticking three documents opens three tabs.
                    For k As Integer = 0 To DocumentsIndexes.Count - 1
                        Dim myVisualization As New MyVisualization
                        With myVisualization.myChart
                            .Legends.Add("Main Legend")
                            .Legends(0).Enabled = False
                            .Titles.Add("Main Title")
                            .Titles(0).Text = "Main Chart Title"
                            .Titles(0).Visible = False
                            .ChartAreas.Add("Main Area")
                            .ChartAreas(0).Visible = True
                            .ChartAreas(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                            .ChartAreas(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                            .ChartAreas(0).CursorX.AutoScroll = True
                            .ChartAreas(0).CursorX.IsUserSelectionEnabled = True
                            .ChartAreas(0).CursorX.LineColor = Drawing.Color.DarkGray
                            .ChartAreas(0).CursorX.Interval = .ChartAreas(0).AxisX.Minimum
                            .ChartAreas(0).AxisX.ScaleView.Zoomable = True
                            .ChartAreas(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender
                            .ChartAreas(0).CursorY.AutoScroll = True
                            .ChartAreas(0).CursorY.IsUserSelectionEnabled = True
                            .ChartAreas(0).CursorY.LineColor = Drawing.Color.DarkGray
                            .ChartAreas(0).CursorY.Interval = .ChartAreas(0).AxisY.Minimum
                            .ChartAreas(0).AxisY.ScaleView.Zoomable = True
                            .ChartAreas(0).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender
                            .ChartAreas(0).AxisY.IsReversed = True
                            ' The raw document name is used here because each chart holds only one
                            ' series, so no name can collide.
                            .Series.Add(My.Application.MyDocuments(DocumentsIndexes.Item(k)).DocumentName)
                            .Series(0).ChartType = SeriesChartType.Column
                            .Series(0).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                            .Series(0).Legend = "Main Legend"
                            Dim dt As DataTable = My.Application.MyDocuments(DocumentsIndexes.Item(k)).Document
                            For j As Integer = 0 To dt.Rows.Count - 1
                                .Series(0).Points.AddXY(dt.Rows(j).Item(0), dt.Rows(j).Item(1))
                            Next
                            ' The single series is tied explicitly to "Main Area", the only area
                            ' in this chart.
                            .Series(0).ChartArea = .ChartAreas(0).Name.ToString
                        End With
                        Dim myMainWindow As MainWindow = My.Application.MainWindow
                        Dim myDocumentContent As New AvalonDock.DocumentContent
                        With myDocumentContent
                            .Title = "Visualization"
                            .Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                            .Content = myVisualization
                            .Show(myMainWindow.myDockPanel)
                            .Focus()
                            AddHandler .Closing, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                            AddHandler .IsActiveDocumentChanged, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                            AddHandler .Initialized, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                        End With
                        ' The log call sits inside the loop, so there is one entry per tab opened.
                        myMainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.TypedCharts.Precipitation")
                    Next
                End If
        End Select
        ' The cursor is restored only after every selected case has finished, including all the
        ' tabs opened in case 2.
        Me.Cursor = Cursors.Arrow
        ' This runs even when no tab was opened because none of the ticked names resolved.
        If My.Application.FormAutoClose Then Me.Close()
    End Sub

    ''' <summary>
    ''' Returns name when no series in the collection already uses it; otherwise it tries " (2)", "
    ''' (3)" and so on and returns the first free one. For example, if "A" and "A (2)" exist, it
    ''' returns "A (3)". The loop always ends because the collection holds a finite number of names.
    ''' </summary>
    Private Function UniqueSeriesName(ByVal series As SeriesCollection, ByVal name As String) As String
        Dim candidate As String = name
        Dim n As Integer = 2
        While series.FindByName(candidate) IsNot Nothing
            candidate = name & " (" & n.ToString & ")"
            n += 1
        End While
        Return candidate
    End Function


End Class

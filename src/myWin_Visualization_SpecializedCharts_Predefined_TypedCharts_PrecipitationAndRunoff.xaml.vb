' Lets the user pick one precipitation series and one or more runoff series from the application's
' series documents, then plots them together in a new docked chart document. On load, the combo
' box lists every series document by name. Choosing an entry refills the checked list with all the
' other series names, so the precipitation series cannot also be checked as runoff. Button1 (or
' F5) maps the chosen names back to positions in My.Application.MyDocuments by first name match
' and builds the chart: precipitation as columns hanging from a reversed secondary Y axis, runoff
' as fast lines on the primary Y axis. Names are the only link between the lists and the
' documents, so repeated names always resolve to the earliest matching document.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports DataVisualization = System.Windows.Forms.DataVisualization

Public Class myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_PrecipitationAndRunoff
#Region "Events"

    Private Sub cmb_ResultType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_ResultType.SelectionChanged
        ' Rebuilt on every selection change, so the runoff choices are always all series except
        ' the one now picked as precipitation.
        Dim my_Documents As New List(Of String)
        For a As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(a).IsSeries And My.Application.MyDocuments(a).DocumentName <> cmb_ResultType.SelectedItem Then
                my_Documents.Add(My.Application.MyDocuments(a).DocumentName)

            End If
        Next
        ' Checks are cleared before the source is swapped so no checked name from the previous
        ' list carries over.
        chlb_Documents.CheckedItems.Clear()
        chlb_Documents.ItemsSource = Nothing
        chlb_Documents.ItemsSource = my_Documents
    End Sub

    Private Sub myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_PrecipitationAndRunoff_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Button1_Click never reads sender or e, so passing Nothing makes F5 behave exactly
            ' like clicking the button.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_PrecipitationAndRunoff_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim my_Documents As New List(Of String)
        For a As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(a).IsSeries Then
                my_Documents.Add(My.Application.MyDocuments(a).DocumentName)

            End If
        Next
        cmb_ResultType.ItemsSource = my_Documents

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Both guards return before the wait cursor is set, so an early exit leaves the cursor
        ' unchanged.
        If cmb_ResultType.SelectedIndex = -1 Then
            MessageBox.Show("Select precipitation series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If chlb_Documents.CheckedItems.Count = 0 Then
            MessageBox.Show("Define runoff series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Me.Cursor = Cursors.Wait
        Dim i As Integer
        Dim oIndex As Integer
        ' The first series whose name equals the combo selection becomes the precipitation source;
        ' Exit For keeps the lowest index when names repeat.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries And My.Application.MyDocuments(i).DocumentName = cmb_ResultType.SelectedItem Then
                oIndex = i
                Exit For
            End If
        Next
        'Add the index number of the series to the list
        Dim my_Indexes As New List(Of Integer)
        ' Each checked name maps to its first matching series index; a name with no match adds
        ' nothing, so my_Indexes can be shorter than the checked list, and the chart is built only
        ' if at least one name matched.
        For a As Integer = 0 To chlb_Documents.CheckedItems.Count - 1
            For b As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(b).IsSeries And My.Application.MyDocuments(b).DocumentName = chlb_Documents.CheckedItems(a) Then
                    my_Indexes.Add(b)
                    Exit For
                End If
            Next
        Next

        ' myColumn is used as a row counter in the runoff loop below.
        Dim myColumn As Integer, myRow As Integer, myCount As Integer
        '___________________________________________________________________
        If my_Indexes.Count > 0 Then
            'My new Visualization document
            Dim myControl As New MyVisualization
            'Get a reference to myChart
            Dim myChart As Forms.DataVisualization.Charting.Chart = myControl.myChart
            '-------------------------------------------------------------------
            'Add the chartArea "Main Area"
            myChart.ChartAreas.Add("Main Area")
            myChart.ChartAreas(0).Visible = True
            myChart.ChartAreas(0).AxisX.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            myChart.ChartAreas(0).AxisX2.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            ' Enabling AxisX2 draws a second X axis along the top edge of the chart area.
            myChart.ChartAreas(0).AxisX2.Enabled = DataVisualization.Charting.AxisEnabled.True
            myChart.ChartAreas(0).AxisY.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            myChart.ChartAreas(0).AxisY.Title = "Runoff"
            myChart.ChartAreas(0).AxisY2.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            myChart.ChartAreas(0).AxisY2.Title = "Precipitation"
            '--------------------------------------------------------------------
            'Add the legend named "Main Legend". don't show it
            myChart.Legends.Add("Main Legend")
            ' The legend exists only so the series below can reference "Main Legend"; it is never
            ' shown.
            myChart.Legends(0).Enabled = False
            '--------------------------------------------------------------------
            'Add the title named "Main Title". don't' show it
            myChart.Titles.Add("Main Title")
            myChart.Titles(0).Text = "Main Chart Title"
            myChart.Titles(0).Visible = False
            '--------------------------------------------------------------------
            myChart.ChartAreas(0).CursorX.AutoScroll = True
            myChart.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
            myChart.ChartAreas(0).CursorX.LineColor = System.Drawing.Color.DarkGray
            myChart.ChartAreas(0).CursorX.Interval = myChart.ChartAreas(0).AxisX.Minimum

            myChart.ChartAreas(0).AxisX.ScaleView.Zoomable = True
            myChart.ChartAreas(0).AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Lavender

            myChart.ChartAreas(0).CursorY.AutoScroll = True
            myChart.ChartAreas(0).CursorY.IsUserSelectionEnabled = True
            myChart.ChartAreas(0).CursorY.LineColor = System.Drawing.Color.DarkGray
            myChart.ChartAreas(0).CursorY.Interval = myChart.ChartAreas(0).AxisY.Minimum

            myChart.ChartAreas(0).AxisY.ScaleView.Zoomable = True
            myChart.ChartAreas(0).AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Lavender
            '--------------------------------------------------------------------
            'Add the series
            myChart.Series.Add(My.Application.MyDocuments(oIndex).DocumentName)
            myChart.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.Column
            myChart.Series(0).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
            myChart.Series(0).Legend = "Main Legend"
            ' A point width of 1 makes adjacent columns touch, so the bars form a continuous band.
            myChart.Series(0)("PointWidth") = 1
            myChart.Series(0).YAxisType = DataVisualization.Charting.AxisType.Secondary
            ' Reversing the secondary Y axis makes precipitation bars hang down from the top while
            ' runoff lines rise from the bottom; for example, 10 reaches further down than 2.
            myChart.ChartAreas(0).AxisY2.IsReversed = True

            With My.Application.MyDocuments(oIndex).Document
                For myRow = 0 To .Rows.Count - 1
                    ' Column 0 of each row is the X value and column 1 the Y value, so every
                    ' plotted document's table needs at least two columns; any further columns are
                    ' ignored.
                    myChart.Series(0).Points.AddXY(.Rows(myRow)(0), .Rows(myRow)(1))
                Next
            End With
            '-------------------------------------------------------------------
            For myCount = 0 To my_Indexes.Count - 1
                ' The offset of 1 skips the precipitation series; the third checked runoff
                ' (myCount = 2) becomes Series(3).
                myChart.Series.Add(My.Application.MyDocuments(my_Indexes(myCount)).DocumentName)
                myChart.Series(myCount + 1).ChartType = DataVisualization.Charting.SeriesChartType.FastLine
                myChart.Series(myCount + 1).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                myChart.Series(myCount + 1).Legend = "Main Legend"
                myChart.Series(myCount + 1).YAxisType = DataVisualization.Charting.AxisType.Primary

                With My.Application.MyDocuments(my_Indexes(myCount)).Document
                    For myColumn = 0 To .Rows.Count - 1
                        ' Runoff rows are read the same way as precipitation: column 0 as X,
                        ' column 1 as Y.
                        myChart.Series(myCount + 1).Points.AddXY(.Rows(myColumn)(0), .Rows(myColumn)(1))
                    Next
                End With
            Next
            '_________________________________________________________________
            'Visualization window
            Dim my_MainWindow As MainWindow = CType(My.Application.MainWindow, MainWindow)
            ' The finished chart control becomes the content of a new AvalonDock document shown in
            ' the main window's dock panel.
            Dim myNewDocument = New AvalonDock.DocumentContent()
            myNewDocument.Title = "Visualization"
            myNewDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            myNewDocument.Content = myControl
            myNewDocument.Show(my_MainWindow.myDockPanel)
            myNewDocument.Focus()

            ' The same main-window handler runs on closing, on active-document changes and on
            ' initialization, so the ribbon's contextual state is refreshed at each of these
            ' points.
            AddHandler myNewDocument.Closing, AddressOf my_MainWindow.RibbonCommand_Window_CloseContextual
            AddHandler myNewDocument.IsActiveDocumentChanged, AddressOf my_MainWindow.RibbonCommand_Window_CloseContextual
            AddHandler myNewDocument.Initialized, AddressOf my_MainWindow.RibbonCommand_Window_CloseContextual

            ' The success entry is logged only when a chart was actually built.
            my_MainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.TypedCharts.PrecipitationAndRunoff")
        End If
        Me.Cursor = Cursors.Arrow
        ' With FormAutoClose set, the window closes after the button runs, even when no runoff
        ' name matched and nothing was plotted.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes the window without building anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub
#End Region

End Class

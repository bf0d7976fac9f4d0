Imports System.Windows
Imports System.Windows.Forms.DataVisualization.Charting

Partial Module Basic

#Region "Visualization"

    ''' <summary>
    ''' Draws every selected series document in a new chart tab. The command names the chart:
    ''' "Visualization.FastCharts.Line.Standard" gives FastLine, "...ClassicCharts.Column..." gives
    ''' Column. Standard puts all series in one chart area, InMultipleChartAreas gives each series
    ''' its own area, and InMultipleDocuments gives each series its own tab.
    ''' </summary>
    Private Sub Visualization_DrawSelected(ByVal Command As String)
        ' The command has four dot-separated parts: Parts(0) is "Visualization", Parts(1) the
        ' chart family, Parts(2) the chart kind and Parts(3) the layout. A command with fewer than
        ' four parts fails on the index lookups below.
        Dim Parts() As String = Command.Split(".")
        ' The enum name is put together from the command: "FastCharts" with "Line" gives
        ' "FastLine", and "ClassicCharts" with "Column" gives "Column". Enum.Parse throws for a
        ' name that SeriesChartType lacks. A kind with no Fast variant, such as Area under
        ' FastCharts, would therefore throw here.
        Dim ChartType As SeriesChartType = [Enum].Parse(GetType(SeriesChartType), If(Parts(1) = "FastCharts", "Fast", "") & Parts(2))
        Dim win As MainWindow = My.Application.MainWindow
        ' Only documents that are both selected and series are drawn, in their MyDocuments order.
        ' A selected document that is not a series is skipped without a message.
        Dim Docs = My.Application.MyDocuments.Where(Function(d) d.IsSelected And d.IsSeries).ToList
        ' With nothing to draw, no tab is opened and nothing is logged.
        If Docs.Count = 0 Then
            MessageBox.Show("Select documents for displaying.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' Nothing here means that no chart exists yet, so the first document always opens a tab.
        Dim myChart As Chart = Nothing
        For Each Doc In Docs
            ' A new tab with its own chart is made for the first document, and for every document
            ' when the layout is InMultipleDocuments. Otherwise later documents reuse the chart
            ' made here. Example: three selected series give one tab with Standard and three tabs
            ' with InMultipleDocuments.
            If IsNothing(myChart) Or Parts(3) = "InMultipleDocuments" Then
                Dim myVisu As New MyVisualization
                myChart = myVisu.myChart
                ' The series below refer to this legend by name, so it must exist before they are
                ' added. It starts hidden, as does the title.
                myChart.Legends.Add("Main Legend")
                myChart.Legends(0).Enabled = False
                myChart.Titles.Add("Main Title")
                myChart.Titles(0).Text = "Main Chart Title"
                myChart.Titles(0).Visible = False

                Dim visuDoc As New AvalonDock.DocumentContent
                visuDoc.Title = "Visualization"
                visuDoc.Icon = New Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                visuDoc.Content = myVisu
                visuDoc.Show(win.myDockPanel)
                visuDoc.Focus()
                ' Closing the tab, a change in whether it is the active document, or its
                ' Initialized event each close the main window's contextual ribbon tabs.
                AddHandler visuDoc.Closing, Sub() win.RibbonCommand_Window_CloseContextual()
                AddHandler visuDoc.IsActiveDocumentChanged, Sub() win.RibbonCommand_Window_CloseContextual()
                AddHandler visuDoc.Initialized, Sub() win.RibbonCommand_Window_CloseContextual()
            End If

            ' A chart gets a fresh area when it has none yet, which is the first series of every
            ' new chart, or for every series under InMultipleChartAreas. Example: three series
            ' with InMultipleChartAreas give areas "1", "2" and "3" with one series each. With
            ' Standard, all three share area "1".
            If myChart.ChartAreas.Count = 0 Or Parts(3) = "InMultipleChartAreas" Then
                ' Area names are the current count plus one, as text. Areas are only ever added,
                ' so the names stay unique within a chart.
                Dim Area As ChartArea = myChart.ChartAreas.Add(CStr(myChart.ChartAreas.Count + 1))
                Area.AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                Area.AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                ' User selection on both cursors, together with zoomable scale views, lets the
                ' user drag out a range on either axis to zoom into it.
                Area.CursorX.IsUserSelectionEnabled = True
                Area.CursorY.IsUserSelectionEnabled = True
                Area.AxisX.ScaleView.Zoomable = True
                Area.AxisY.ScaleView.Zoomable = True
            End If

            ' Two documents may bear the same name: the series is named by its DocumentID too
            Dim mySeries As Series = myChart.Series.Add(Doc.DocumentName & " (" & Doc.DocumentID & ")")
            ' The legend text drops the ID, so two documents with the same name look alike in the
            ' legend even though their series names differ.
            mySeries.LegendText = Doc.DocumentName
            mySeries.ChartType = ChartType
            mySeries.ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
            mySeries.Legend = "Main Legend"
            ' The series goes into the last area: the one just added, or the single shared area
            ' under Standard and InMultipleDocuments.
            mySeries.ChartArea = myChart.ChartAreas(myChart.ChartAreas.Count - 1).Name
            ' Column 0 of each row is taken as X and column 1 as Y; any further columns are
            ' ignored.
            For Each Row As DataRow In Doc.Document.Rows
                mySeries.Points.AddXY(Row(0), Row(1))
            Next
        Next
        ' Only a drawn chart is logged, with the full command as the log text.
        win.Log_Reload("OK", Command)
    End Sub

    ''' <summary>
    ''' Each wrapper below passes one fixed command. Its parts must keep the family, kind and layout
    ''' spellings that Visualization_DrawSelected parses.
    ''' </summary>
    Sub Visualization_FastChart_Line_Standard()
        Visualization_DrawSelected("Visualization.FastCharts.Line.Standard")
    End Sub
    Sub Visualization_FastChart_Line_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.FastCharts.Line.InMultipleChartAreas")
    End Sub
    Sub Visualization_FastChart_Line_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.FastCharts.Line.InMultipleDocuments")
    End Sub
    Sub Visualization_FastChart_Point_Standard()
        Visualization_DrawSelected("Visualization.FastCharts.Point.Standard")
    End Sub
    Sub Visualization_FastChart_Point_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.FastCharts.Point.InMultipleChartAreas")
    End Sub
    Sub Visualization_FastChart_Point_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.FastCharts.Point.InMultipleDocuments")
    End Sub
    Sub Visualization_ClassicChart_Line_Standard()
        Visualization_DrawSelected("Visualization.ClassicCharts.Line.Standard")
    End Sub
    Sub Visualization_ClassicChart_Line_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.ClassicCharts.Line.InMultipleChartAreas")
    End Sub
    Sub Visualization_ClassicChart_Line_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.ClassicCharts.Line.InMultipleDocuments")
    End Sub
    Sub Visualization_ClassicChart_Point_Standard()
        Visualization_DrawSelected("Visualization.ClassicCharts.Point.Standard")
    End Sub
    Sub Visualization_ClassicChart_Point_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.ClassicCharts.Point.InMultipleChartAreas")
    End Sub
    Sub Visualization_ClassicChart_Point_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.ClassicCharts.Point.InMultipleDocuments")
    End Sub
    Sub Visualization_ClassicChart_Area_Standard()
        Visualization_DrawSelected("Visualization.ClassicCharts.Area.Standard")
    End Sub
    Sub Visualization_ClassicChart_Area_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.ClassicCharts.Area.InMultipleChartAreas")
    End Sub
    Sub Visualization_ClassicChart_Area_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.ClassicCharts.Area.InMultipleDocuments")
    End Sub
    Sub Visualization_ClassicChart_Column_Standard()
        Visualization_DrawSelected("Visualization.ClassicCharts.Column.Standard")
    End Sub
    Sub Visualization_ClassicChart_Column_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.ClassicCharts.Column.InMultipleChartAreas")
    End Sub
    Sub Visualization_ClassicChart_Column_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.ClassicCharts.Column.InMultipleDocuments")
    End Sub
    Sub Visualization_ClassicChart_Bar_Standard()
        Visualization_DrawSelected("Visualization.ClassicCharts.Bar.Standard")
    End Sub
    Sub Visualization_ClassicChart_Bar_InMultipleChartAreas()
        Visualization_DrawSelected("Visualization.ClassicCharts.Bar.InMultipleChartAreas")
    End Sub
    Sub Visualization_ClassicChart_Bar_InMultipleDocuments()
        Visualization_DrawSelected("Visualization.ClassicCharts.Bar.InMultipleDocuments")
    End Sub

    ' The chart windows below open modally, as the Cooperation and Functions windows do.
    Sub Visualization_ClassicChart_XY()
        Dim Win As New myWin_Visualization_ClassicChart_XY_Standard
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedChart_Custom()
        ' CommandType tells the shared custom chart window which of its two uses to open in. The
        ' Dynamic wrapper below passes the other value.
        Dim Win As New myWin_Visualization_SpecializedCharts_Custom With {.CommandType = "Custom"}
        Win.ShowDialog()
    End Sub
    ' The dynamic chart is a tab built by the custom chart window from its series list.
    Sub Visualization_SpecializedChart_Dynamic()
        Dim Win As New myWin_Visualization_SpecializedCharts_Custom With {.CommandType = "Dynamic"}
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_PredefinedRangeChartsDaily()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_Range_Daily
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_Rangecharts_Monthly()
        Dim Win As New myWin_Visualization_SpecializedCharts_Range_Monthly
        Win.ShowDialog()
    End Sub
    ' This window draws the annual range chart (one range a year), whatever its name says.
    Sub Visualization_SpecializedCharts_Predefined_Rangecharts_Annual()
        Dim Win As New MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_Monthly
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_Rangecharts_FromMoreSeries()
        Dim Win As New MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_FromMoreSeries
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_Rangecharts_AnnualWithLongTermRanges()
        Dim Win As New MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_PartWithLongTermRanges
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_SumCharts_Area()
        ' The four sum-chart wrappers differ only in DisplayType. Each value is spelled exactly as
        ' a stacked SeriesChartType member name.
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_SumCharts With {.DisplayType = "StackedArea"}
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_SumCharts_Area100()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_SumCharts With {.DisplayType = "StackedArea100"}
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_SumCharts_Column()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_SumCharts With {.DisplayType = "StackedColumn"}
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_SumCharts_Column100()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_SumCharts With {.DisplayType = "StackedColumn100"}
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_SelectionCharts_Selectedparts()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_SelectedParts
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts
        Win.ShowDialog()
    End Sub
    Sub Visualization_SpecializedCharts_Predefined_TypedCharts_Precipitation()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_Precipitation
        Win.ShowDialog()
    End Sub
    Sub Visualization_Specializedcharts_Predefined_TypedCharts_PrecipitationAndRunoff()
        Dim Win As New myWin_Visualization_SpecializedCharts_Predefined_TypedCharts_PrecipitationAndRunoff
        Win.ShowDialog()
    End Sub

#End Region

End Module

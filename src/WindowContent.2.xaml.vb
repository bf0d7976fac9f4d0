' Shows one stored data document in a table and a chart in the same pane. A chart layout is picked
' from the document's source function and its columns, and chart clicks are wired to the main
' window's ribbon. ZobrazData finds the document by ID, binds the grid, and creates the legend and
' first chart area. It then hands the list index to one draw method, which fills the chart's
' series starting from index 0. A double-click stores this chart in My.Application.AttachedChart
' and shows the chart ribbon group. Later single clicks then switch ribbon tabs according to the
' chart element under the cursor.
Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.IO
Imports Microsoft.Win32
Imports AvalonDock
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.Windows.Controls.Ribbon

Partial Public Class WindowContent
    Inherits System.Windows.Controls.UserControl

    'Zobrazenie dokumentu s danym ID v tabulke a v grafe
    Public Sub ZobrazData(ByVal DocumentID As Integer)
        ' Linear search by DocumentID: only the first matching document is shown because of Exit
        ' For, and when no document has the ID, neither the grid nor the chart changes.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentID = DocumentID Then
                grd_Data.ItemsSource = My.Application.MyDocuments(i).Document.DefaultView

                ' The legend and first chart area are created before any draw method runs; every
                ' draw method uses ChartAreas(0) and the legend name "Main Legend", so they depend
                ' on this setup having happened first.
                WF_Graph.Legends.Add("Main Legend")
                WF_Graph.ChartAreas.Add("Main Area")
                WF_Graph.ChartAreas(0).AxisX.MajorGrid.LineColor = Color.WhiteSmoke
                WF_Graph.ChartAreas(0).AxisY.MajorGrid.LineColor = Color.WhiteSmoke

                ' Monthly reports: Year, Jan..Dec, Annual; year rows, then Min, Avg and Max rows
                If My.Application.MyDocuments(i).FromFunction Like "Statistic.Specialized.Reports.Monthly.*" Then
                    ' Like treats * as any tail and the dots literally, so every FromFunction
                    ' starting with "Statistic.Specialized.Reports.Monthly." takes this branch.
                    ' The list position i is passed on, not the DocumentID.
                    DrawMonthlyReport(i)
                ElseIf My.Application.MyDocuments(i).FromFunction = "Visualization.StandardCharts.XY" Then
                    ' Columns Date, X, Y1..Yn: each Y against X, as points
                    DrawMultipleLinearChart(i, 1, DataVisualization.Charting.SeriesChartType.Point)
                ElseIf My.Application.MyDocuments(i).IsSeries And My.Application.MyDocuments(i).Document.Columns.Contains("Value") Then
                    DrawSimpleLinearChart(i)
                Else
                    ' Default layout: column 0 is X for every row and each other column becomes
                    ' its own FastLine series.
                    DrawMultipleLinearChart(i)
                End If
                Exit For
            End If
        Next
    End Sub

    'Vykreslenie jednoduchého spojitého grafu
    Public Sub DrawSimpleLinearChart(ByVal VybranyDokument As Integer)
        Try

            ' The new series is addressed as Series(0), so the chart is expected to start with no
            ' series, as it does after ZobrazData's setup.
            WF_Graph.Series.Add(My.Application.MyDocuments(VybranyDokument).DocumentName)
            WF_Graph.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            WF_Graph.Series(0).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"

            ' Points come from data binding rather than AddXY: the member names must be set before
            ' DataBind runs below, and only DataBind actually reads the table.
            WF_Graph.DataSource = My.Application.MyDocuments(VybranyDokument).Document
            WF_Graph.Series(0).XValueMember = "Date"
            WF_Graph.Series(0).YValueMembers = "Value"
            WF_Graph.Series(0).Legend = "Main Legend"

            'Nastavenie Kurzora
            WF_Graph.ChartAreas(0).CursorX.AutoScroll = True
            WF_Graph.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
            WF_Graph.ChartAreas(0).CursorX.LineColor = Color.DarkGray
            WF_Graph.ChartAreas(0).CursorX.Interval = WF_Graph.ChartAreas(0).AxisX.Minimum
            'Nastavenie zoom
            WF_Graph.ChartAreas(0).AxisX.ScaleView.Zoomable = True
            'Nastavenie Scrollbar
            WF_Graph.ChartAreas(0).AxisX.ScrollBar.ButtonColor = Color.Lavender

            ' Reads the bound table now and creates one point per row; a missing "Date" or "Value"
            ' column raises an exception that the Catch below reports.
            WF_Graph.DataBind()

        Catch ex As Exception
            ' Errors only show a message box; anything added to the chart before the failure stays
            ' there.
            System.Windows.MessageBox.Show(ex.Message)
        End Try

    End Sub
    'Vykreslenie viacerych spojitych grafov
    Public Sub DrawMultipleLinearChart(ByVal VybranyDokument As Integer, Optional ByVal XColumn As Integer = 0, Optional ByVal ChartType As DataVisualization.Charting.SeriesChartType = DataVisualization.Charting.SeriesChartType.FastLine)

        Try
            'Nastavenie Kurzora
            WF_Graph.ChartAreas(0).CursorX.AutoScroll = True
            WF_Graph.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
            WF_Graph.ChartAreas(0).CursorX.LineColor = Color.DarkGray
            WF_Graph.ChartAreas(0).CursorX.Interval = WF_Graph.ChartAreas(0).AxisX.Minimum
            'Nastavenie zoom
            WF_Graph.ChartAreas(0).AxisX.ScaleView.Zoomable = True
            'Nastavenie Scrollbar
            WF_Graph.ChartAreas(0).AxisX.ScrollBar.ButtonColor = Color.Lavender

            ' Column XColumn is the shared X value for every row, and each further column k becomes
            ' series k-XColumn-1. This again assumes the chart had no earlier series.
            For k = XColumn + 1 To (My.Application.MyDocuments(VybranyDokument).Document.Columns.Count - 1)
                WF_Graph.Series.Add(My.Application.MyDocuments(VybranyDokument).Document.Columns(k).ColumnName)
                ' For the XY case (XColumn = 1) with columns Date, X, Y1, Y2, k runs 2 to 3,
                ' giving series 0 "Y1" and series 1 "Y2", each plotted against column X; the Date
                ' column is never read.
                WF_Graph.Series(k - XColumn - 1).ChartType = ChartType
                WF_Graph.Series(k - XColumn - 1).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                WF_Graph.Series(k - XColumn - 1).Legend = "Main Legend"

                ' One point per table row, with X taken from column XColumn and Y from column k as
                ' stored; a table with no rows still gets its named but empty series.
                For i = 0 To (My.Application.MyDocuments(VybranyDokument).Document.Rows.Count - 1)
                    WF_Graph.Series(k - XColumn - 1).Points.AddXY(My.Application.MyDocuments(VybranyDokument).Document.Rows(i).Item(XColumn), My.Application.MyDocuments(VybranyDokument).Document.Rows(i).Item(k))
                Next

            Next

        Catch ex As Exception
            ' A failure stops the remaining columns, but series already created stay on the chart.
            System.Windows.MessageBox.Show(ex.Message)
        End Try

    End Sub
    'Vykreslenie mesacneho prehladu
    Public Sub DrawMonthlyReport(i As Integer)

        ' Parameter i is a position in MyDocuments, not a DocumentID.
        Dim DRC_Interval As String

        ' "Longterm" becomes ChartAreas(1) only because ZobrazData already added the first area;
        ' the lines below reach it by index 1, while the Course series reaches it by name.
        WF_Graph.ChartAreas.Add("Longterm")
        'Nastavenie Kurzora
        WF_Graph.ChartAreas(1).CursorX.AutoScroll = True
        WF_Graph.ChartAreas(1).CursorX.IsUserSelectionEnabled = True
        WF_Graph.ChartAreas(1).CursorX.LineColor = Color.DarkGray
        ' Copies area 0's current axis minimum; area 0's minimum is set to 1 only near the end of
        ' this method.
        WF_Graph.ChartAreas(1).CursorX.Interval = WF_Graph.ChartAreas(0).AxisX.Minimum
        'Nastavenie zoom
        WF_Graph.ChartAreas(1).AxisX.ScaleView.Zoomable = True
        'Nastavenie Scrollbar
        WF_Graph.ChartAreas(1).AxisX.ScrollBar.ButtonColor = Color.Lavender

        WF_Graph.ChartAreas(1).Visible = True
        WF_Graph.ChartAreas(1).AxisX.MajorGrid.LineColor = Color.WhiteSmoke
        WF_Graph.ChartAreas(1).AxisY.MajorGrid.LineColor = Color.WhiteSmoke

        'Rozsahy
        WF_Graph.Series.Add("Range")
        ' A SplineRange point carries two Y values, lower and upper, so for each month the band
        ' spans from the Min row to the Max row.
        WF_Graph.Series(0).ChartType = DataVisualization.Charting.SeriesChartType.SplineRange
        ' An alpha of 50 out of 255 makes the band translucent, so the year lines drawn over it
        ' stay visible.
        Dim CPR_Color As Color = Color.FromArgb(50, 30, 144, 255)
        WF_Graph.Series(0).Color = CPR_Color
        WF_Graph.Series(0).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
        WF_Graph.Series(0).Legend = "Main Legend"

        ' k starts at 1 to skip Year, and Count - 2 excludes Annual: 14 columns give k = 1..12.
        ' With five year rows the table has 8 rows, so Count - 3 = 5 is Min and Count - 1 = 7 is
        ' Max. Fewer than three rows raises an index error, and since there is no Try here it
        ' leaves the method.
        For k = 1 To (My.Application.MyDocuments(i).Document.Columns.Count - 2)
            DRC_Interval = My.Application.MyDocuments(i).Document.Columns(k).ColumnName
            WF_Graph.Series(0).Points.AddXY(DRC_Interval, My.Application.MyDocuments(i).Document.Rows(My.Application.MyDocuments(i).Document.Rows.Count - 3).Item(k), My.Application.MyDocuments(i).Document.Rows(My.Application.MyDocuments(i).Document.Rows.Count - 1).Item(k))
        Next

        ' Count - 4 is the last year row: with 8 rows, j runs 0..4 and leaves Min, Avg and Max
        ' out.
        For j = 0 To (My.Application.MyDocuments(i).Document.Rows.Count - 4)

            ' Each series is named after its year cell and sits at index j + 1 because the Range
            ' band holds index 0. Two rows with the same year would give a duplicate series name,
            ' which the chart's named collection rejects.
            WF_Graph.Series.Add(My.Application.MyDocuments(i).Document.Rows(j).Item(0))
            WF_Graph.Series(j + 1).ChartType = DataVisualization.Charting.SeriesChartType.FastLine
            WF_Graph.Series(j + 1).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
            WF_Graph.Series(j + 1).Legend = "Main Legend"

            For k = 1 To (My.Application.MyDocuments(i).Document.Columns.Count - 2)
                ' X is the month column's name, so every year line has 12 points that line up by
                ' position with the band.
                WF_Graph.Series(j + 1).Points.AddXY(My.Application.MyDocuments(i).Document.Columns(k).ColumnName, My.Application.MyDocuments(i).Document.Rows(j).Item(k))
            Next

        Next

        ' Added after all year series, so Series.Count - 1 addresses it on each of the following
        ' lines.
        WF_Graph.Series.Add("Average")
        WF_Graph.Series(WF_Graph.Series.Count - 1).ChartType = DataVisualization.Charting.SeriesChartType.Spline
        WF_Graph.Series(WF_Graph.Series.Count - 1).Color = Color.Black
        WF_Graph.Series(WF_Graph.Series.Count - 1).BorderWidth = 3

        WF_Graph.Series(WF_Graph.Series.Count - 1).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
        WF_Graph.Series(WF_Graph.Series.Count - 1).Legend = "Main Legend"

        For k = 1 To (My.Application.MyDocuments(i).Document.Columns.Count - 2)
            ' The Avg row is the second-to-last row, Count - 2.
            WF_Graph.Series(WF_Graph.Series.Count - 1).Points.AddXY(My.Application.MyDocuments(i).Document.Columns(k).ColumnName, My.Application.MyDocuments(i).Document.Rows(My.Application.MyDocuments(i).Document.Rows.Count - 2).Item(k))
        Next

        'Dlhodoby graf

        WF_Graph.Series.Add("Course")
        WF_Graph.Series(WF_Graph.Series.Count - 1).ChartType = DataVisualization.Charting.SeriesChartType.FastLine
        WF_Graph.Series(WF_Graph.Series.Count - 1).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
        WF_Graph.Series(WF_Graph.Series.Count - 1).Legend = "Main Legend"
        ' Only this series is placed in "Longterm"; the others stay in the first area.
        WF_Graph.Series(WF_Graph.Series.Count - 1).ChartArea = "Longterm"

        Dim Yr As String
        For j = 0 To (My.Application.MyDocuments(i).Document.Rows.Count - 4)
            For k = 1 To 12
                ' Labels read month/year, for example "3/2010" for month 3 of a 2010 row. k is
                ' fixed at 1..12 and reads Jan..Dec directly, so five year rows give 60 points in
                ' calendar order.
                Yr = CStr(k) & "/" & My.Application.MyDocuments(i).Document.Rows(j).Item(0)
                WF_Graph.Series(WF_Graph.Series.Count - 1).Points.AddXY(Yr, My.Application.MyDocuments(i).Document.Rows(j).Item(k))
            Next
        Next

        'Nastavenie intervalov grafov
        WF_Graph.ChartAreas(0).AxisX.MajorGrid.Interval = 1
        WF_Graph.ChartAreas(0).AxisX.MajorTickMark.Interval = 1
        ' Because X values were passed as strings, the chart places points at positions 1, 2, 3 …
        ' and shows the strings as labels, so 1..12 covers exactly the 12 month points.
        WF_Graph.ChartAreas(0).AxisX.Minimum = 1
        WF_Graph.ChartAreas(0).AxisX.Maximum = 12
        WF_Graph.ChartAreas(0).AxisX.LabelStyle.Interval = 1

        ' One grid line every 12 positions, which on the Course series marks each year.
        WF_Graph.ChartAreas(1).AxisX.MajorGrid.Interval = 12

    End Sub

#Region "Graph Context Menu"

    Private Sub WF_Graph_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WF_Graph.Click

        ' The parent is used as an AvalonDock pane, and the handler acts only while that pane is
        ' docked.
        Dim lExitDocument As AvalonDock.DocumentContent = Me.Parent

        'Nacitanie vlastnosti grafu z daneho pozicie kliknutia

        If lExitDocument.IsFloating = False Then

            ' Cursor.Position is in screen coordinates; PointToClient converts it to the chart's
            ' own coordinates, which HitTest expects.
            Dim r_point As System.Drawing.Point = WF_Graph.PointToClient(New System.Drawing.Point(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y))
            Dim r_selection As System.Windows.Forms.DataVisualization.Charting.HitTestResult = WF_Graph.HitTest(r_point.X, r_point.Y)

            ' AttachedChart is set only by the double-click handler below, so single clicks switch
            ' tabs only after a chart has been double-clicked.
            If Not IsNothing(My.Application.AttachedChart) And Not IsNothing(r_selection.ChartElementType) Then
                Dim GMC_RO_VMI_Window As MainWindow = CType(Window.GetWindow(Me), MainWindow)
                Dim GMC_RO_VMI_Selection As String = r_selection.ChartElementType.ToString

                ' The element type is compared by its enum name; types not listed here leave the
                ' selected ribbon tab unchanged.
                Select Case GMC_RO_VMI_Selection
                    Case "AxisLabelImage"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Axis
                    Case "AxisLabels"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Axis
                    Case "AxisTitle"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Axis
                    Case "TickMarks"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Axis
                    Case "Gridlines"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Axis
                    Case "StripLines"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Axis

                    Case "DataPoint"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Series
                    Case "DataPointLabel"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Series

                    Case "LegendArea"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Legend
                    Case "LegendHeader"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Legend
                    Case "LegendItem"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Legend
                    Case "LegendTitle"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Legend

                    Case "PlottingArea"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_ChartAreas

                    Case "Title"
                        GMC_RO_VMI_Window.Ribbon.SelectedItem = GMC_RO_VMI_Window.cTab_Chart_Titles

                End Select

            End If

        End If

    End Sub

#Region "Context Menu Button"

    Private Sub Context_CopyToClipboard()
        Cursor = System.Windows.Input.Cursors.Wait
        ' Copying goes through the grid's own Copy command: selecting all cells with IncludeHeader
        ' puts the whole table, header row included, on the clipboard, and the selection is
        ' cleared afterwards.
        grd_Data.SelectAllCells()
        grd_Data.ClipboardCopyMode = DataGridClipboardCopyMode.IncludeHeader
        ApplicationCommands.Copy.Execute(grd_Data.SelectedCells, grd_Data)
        grd_Data.UnselectAll()
        Cursor = System.Windows.Input.Cursors.Arrow
    End Sub

    Private Sub Context_SaveTable()
        Dim savefiledialog1 As New System.Windows.Forms.SaveFileDialog()
        savefiledialog1.Filter = ""
        savefiledialog1.DefaultExt = ".txt"
        savefiledialog1.CheckPathExists = True
        savefiledialog1.Title = "Save table results"
        ' Whichever type is chosen, the same plain text from the grid is written; DefaultExt adds
        ' .txt when no extension is typed.
        savefiledialog1.Filter = "Text documents (.txt)|*.txt |Word documents (.doc)|*.doc |Rich text documents (.rtf)|*.rtf|Excel documents (.xls)|*.xls"

        Dim result As System.Windows.Forms.DialogResult = savefiledialog1.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK Then
            Cursor = System.Windows.Input.Cursors.Wait
            Try
            Dim File As String = savefiledialog1.FileName
            ' An existing file is overwritten only after the dialog's overwrite prompt has been
            ' confirmed.
            If (Not System.IO.File.Exists(File)) OrElse savefiledialog1.OverwritePrompt Then
                Dim sw As StreamWriter = New StreamWriter(File)
                Try
                ' The file content passes through the clipboard: the grid is copied, the clipboard
                ' text is written, and the clipboard is then cleared, so anything the user had on
                ' it is lost.
                grd_Data.SelectAllCells()
                grd_Data.ClipboardCopyMode = DataGridClipboardCopyMode.IncludeHeader
                ApplicationCommands.Copy.Execute(grd_Data.SelectedCells, grd_Data)
                grd_Data.UnselectAll()
                sw.Write(System.Windows.Clipboard.GetText())
                System.Windows.Clipboard.Clear()
                sw.Flush()
                Finally
                ' The writer is closed even when copying fails; the outer Catch then shows the
                ' error.
                sw.Close()
                End Try
            End If
            Catch ex As Exception
                System.Windows.MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Finally
            ' The wait cursor is reset after both success and failure.
            Cursor = System.Windows.Input.Cursors.Arrow
            End Try
        End If
    End Sub

#End Region

#End Region

#Region "Graph Context Ribbon"

    Private Sub WF_Graph_DoubleClick(sender As Object, e As EventArgs) Handles WF_Graph.DoubleClick

        ' Same docked-only rule as the single-click handler.
        Dim lExitDocument As DocumentContent = Me.Parent

        'Dvojklik na grafovy prvok

        If lExitDocument.IsFloating = False Then

            Dim WF_Graph_dClick_window As MainWindow = CType(Window.GetWindow(Me), MainWindow)
            Dim GC_temp_doc As DocumentContent = Me.Parent

            ' Both branches do the same thing: show the chart group, attach this chart globally,
            ' call the window's refresh and select the main chart tab. A Hidden visibility matches
            ' neither branch, so nothing changes in that case.
            If WF_Graph_dClick_window.r_Graph_Context.Visibility = Visibility.Collapsed Then
                WF_Graph_dClick_window.r_Graph_Context.Visibility = Visibility.Visible

                'Nacitanie globalnej vlastnosti grafu
                My.Application.AttachedChart = WF_Graph

                'Nacitanie vlastnosti grafu z daneho pozicie kliknutia
                WF_Graph_dClick_window.NacitajGrafoveNastavenia()
                WF_Graph_dClick_window.Ribbon.SelectedItem = WF_Graph_dClick_window.cTab_Chart_Main

            ElseIf WF_Graph_dClick_window.r_Graph_Context.Visibility = Visibility.Visible Then
                WF_Graph_dClick_window.r_Graph_Context.Visibility = Visibility.Visible

                'Nacitanie globalnej vlastnosti grafu
                My.Application.AttachedChart = WF_Graph

                'Nacitanie vlastnosti grafu z daneho pozicie kliknutia
                WF_Graph_dClick_window.NacitajGrafoveNastavenia()
                WF_Graph_dClick_window.Ribbon.SelectedItem = WF_Graph_dClick_window.cTab_Chart_Main

            End If

            ' When either branch above ran, the group is now Visible and tabs tagged "Functions"
            ' are hidden; the Else restores them only when the group was Hidden from the start.
            If WF_Graph_dClick_window.r_Graph_Context.Visibility = Visibility.Visible Then
                For Each RRB_Tab As RibbonTab In WF_Graph_dClick_window.Ribbon.Items
                    ' Tag is an Object compared with a string; tabs whose Tag is empty or
                    ' different are left as they are.
                    If RRB_Tab.Tag = "Functions" Then
                        RRB_Tab.Visibility = Visibility.Collapsed
                    End If
                Next
            Else
                For Each RRB_Tab As RibbonTab In WF_Graph_dClick_window.Ribbon.Items
                    If RRB_Tab.Tag = "Functions" Then
                        RRB_Tab.Visibility = Visibility.Visible
                    End If
                Next
            End If

        End If
    End Sub


#End Region

#Region "Graph Copy to paste"
    Private Sub WF_Graph_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)

    End Sub
#End Region

End Class

' Lets the user pick a loaded series document, choose years found in its date column, and collect
' document/year pairs, then draws every pair as one line on a shared chart whose X axis is the day
' of the year, so different years overlay each other. Loading fills the document list, a document
' choice fills the year list, adding and removing edit SeriesList, and Button1 (or F5) reads
' SeriesList to build the chart. The chart opens as a new document in the main window's dock
' panel.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports Microsoft.Win32

Public Class myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts

    ''' <summary>
    ''' Each entry gets a fresh GUID when added, so the same document/year pair can appear twice,
    ''' and removal matches by ID rather than by content.
    ''' </summary>
    Dim SeriesList As New ObservableCollection(Of MyDataClass.MyChartAnnualParts)

    Private Sub myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 runs the same chart build as Button1; the handler never reads sender or e, so
            ' passing Nothing is harmless.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim Collection As New List(Of String)
        ' Only documents flagged IsSeries are offered, listed in document order.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries = True Then Collection.Add(My.Application.MyDocuments(i).DocumentName)
        Next
        Me.cb_Documents.ItemsSource = Collection
    End Sub

    Private Sub cb_Documents_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_Documents.SelectionChanged

        Dim myMyDocument As MyDataClass.MyDocumentClass = Nothing
        For i = 0 To My.Application.MyDocuments.Count - 1
            ' The loop does not exit on a match, so if several series documents share a name, the
            ' last one wins.
            If My.Application.MyDocuments(i).IsSeries = True And My.Application.MyDocuments(i).DocumentName = Me.cb_Documents.SelectedItem.ToString() Then
                myMyDocument = My.Application.MyDocuments(i)
            End If
        Next

        'Retrieve Min and Max date
        Dim Order_DateSelect_MinDate, Order_DateSelect_MaxDate As Date

        'Retrieve Years
        Dim YearsList As New List(Of Integer)
        YearsList.Clear()

        ' The old years are cleared first, so a name with no matching document leaves the list
        ' empty.
        Me.YearsList.ItemsSource = Nothing
        Me.YearsList.Items.Clear()

        If IsNothing(myMyDocument) = False Then
            ' Years are gathered on the assumption that rows are sorted by the date in column 0. A
            ' year is added only when it is greater than the last one added, so dates 2019-03,
            ' 2020-01, 2019-12 yield 2019 and 2020 only.
            Order_DateSelect_MinDate = myMyDocument.Document.Rows(0).Item(0)
            YearsList.Add(Order_DateSelect_MinDate.Year)
            For i = 1 To myMyDocument.Document.Rows.Count - 1
                Order_DateSelect_MaxDate = myMyDocument.Document.Rows(i).Item(0)
                If Order_DateSelect_MaxDate.Year > YearsList(YearsList.Count - 1) Then
                    YearsList.Add(Order_DateSelect_MaxDate.Year)
                End If
            Next
        End If

        ' Checks from the previously chosen document are cleared so they are not carried into the
        ' new list.
        Me.YearsList.CheckedItems.Clear()
        Me.YearsList.ItemsSource = YearsList
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        ' Only the first selected entry is removed, and Exit For stops the loop right after
        ' RemoveAt, before the shifted indices are touched.
        If Me.lst_Series.SelectedItems.Count > 0 Then
            Dim mySeries As MyDataClass.MyChartAnnualParts
            mySeries = Me.lst_Series.SelectedItems(0)
            For i = 0 To Me.SeriesList.Count - 1
                If mySeries.ID = Me.SeriesList(i).ID Then Me.SeriesList.RemoveAt(i) : Exit For
            Next
        End If
        Me.lst_Series.ItemsSource = Me.SeriesList
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        For i = 0 To Me.YearsList.CheckedItems.Count - 1
            Dim myID As New Guid
            myID = Guid.NewGuid
            ' Only the document name and the year, parsed from the checked item's text, are
            ' stored; the table is looked up again by name when the chart is drawn.
            Dim mySeries As New MyDataClass.MyChartAnnualParts(myID.ToString, Me.cb_Documents.SelectedItem.ToString, CInt(Me.YearsList.CheckedItems(i).ToString))
            Me.SeriesList.Add(mySeries)
        Next

        'Display Series List
        Me.lst_Series.ItemsSource = Nothing
        ' Resetting ItemsSource to Nothing first forces the list box to rebind and redraw.
        Me.lst_Series.ItemsSource = Me.SeriesList
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' The wait cursor is restored on both exit paths below.
        Me.Cursor = Cursors.Wait

        'Check
        If Me.SeriesList.Count = 0 Then
            MessageBox.Show("No series has been defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        'Create visualization control
        Dim myVisual As New MyVisualization
        With myVisual.myChart
            .Legends.Add("Main Legend")
            .Legends.Item(0).Enabled = False

            .Titles.Add("Main Title")
            .Titles.Item(0).Text = "Main Chart Title"
            .Titles.Item(0).Visible = False

            .ChartAreas.Add("Main Area")
            .ChartAreas.Item(0).Visible = True
            .ChartAreas.Item(0).AxisX.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            .ChartAreas.Item(0).AxisY.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            .ChartAreas.Item(0).CursorX.AutoScroll = True
            .ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = True
            .ChartAreas.Item(0).CursorX.LineColor = System.Drawing.Color.DarkGray
            .ChartAreas.Item(0).CursorX.Interval = .ChartAreas.Item(0).AxisX.Minimum
            .ChartAreas.Item(0).AxisX.ScaleView.Zoomable = True
            .ChartAreas.Item(0).AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Lavender

            .ChartAreas.Item(0).CursorY.AutoScroll = True
            .ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = True
            .ChartAreas.Item(0).CursorY.LineColor = System.Drawing.Color.DarkGray
            .ChartAreas.Item(0).CursorY.Interval = .ChartAreas.Item(0).AxisY.Minimum
            .ChartAreas.Item(0).AxisY.ScaleView.Zoomable = True
            .ChartAreas.Item(0).AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Lavender

            For i = 0 To Me.SeriesList.Count - 1
                'Add Serie
                Dim mySeriesName As String = Me.SeriesList(i).Document & " " & Me.SeriesList(i).Year
                ' Series names must be unique in the chart, so a repeated pair gets its position
                ' appended, e.g. a second "Sales 2020" at index 2 becomes "Sales 2020 (3)".
                If .Series.IndexOf(mySeriesName) >= 0 Then mySeriesName &= " (" & (i + 1) & ")"
                .Series.Add(mySeriesName)
                ' Index i matches the series just added, because the chart is new and series are
                ' added in SeriesList order.
                .Series.Item(i).ChartType = SeriesChartType.FastLine
                .Series.Item(i).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                .Series.Item(i).Legend = "Main Legend"
                .Series.Item(i).ChartArea = .ChartAreas.Item(0).Name.ToString
                Dim myTable As DataTable
                For j = 0 To My.Application.MyDocuments.Count - 1
                    ' The first series document with the stored name supplies the data.
                    If My.Application.MyDocuments(j).DocumentName = Me.SeriesList(i).Document And My.Application.MyDocuments(j).IsSeries = True Then
                        myTable = My.Application.MyDocuments(j).Document
                        Exit For
                    End If
                Next
                Dim Order_DateSelect_MaxDate As Date
                ' Every row is scanned, and rows dated in the pair's year are plotted as X =
                ' DayOfYear and Y = column 1. 1 March is 61 in 2020 but 60 in 2021, so leap-year
                ' points sit one day later.
                For maxdata = 0 To myTable.Rows.Count - 1
                    Order_DateSelect_MaxDate = myTable.Rows(maxdata).Item(0)
                    If Order_DateSelect_MaxDate.Year = Me.SeriesList(i).Year Then
                        .Series.Item(i).Points.AddXY(Order_DateSelect_MaxDate.DayOfYear, myTable.Rows(maxdata).Item(1))
                    End If
                Next
                ' Label bounds are cumulative day counts of a non-leap year, e.g. March spans 59
                ' (31+28) to 90 (59+31).
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(0, 31, "Jan")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(31, 59, "Feb")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(59, 90, "Mar")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(90, 120, "Apr")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(120, 151, "May")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(151, 181, "Jun")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(181, 212, "Jul")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(212, 243, "Aug")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(243, 273, "Sep")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(273, 304, "Oct")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(304, 334, "Nov")
                .ChartAreas.Item(0).AxisX.CustomLabels.Add(334, 366, "Dec")
                ' A 30.5 interval is 366/12, an average month, so gridlines drift slightly from
                ' the label bounds.
                .ChartAreas.Item(0).AxisX.MajorGrid.Interval = 30.5
                .ChartAreas.Item(0).AxisX.MajorTickMark.Interval = 30.5
            Next
        End With

        Dim MainW As MainWindow = My.Application.MainWindow
        ' The chart control is hosted in a new AvalonDock document tab titled "Visualization".
        Dim myDock As New AvalonDock.DocumentContent()
        myDock.Title = "Visualization"
        myDock.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
        myDock.Content = myVisual

        myDock.Show(MainW.myDockPanel)
        myDock.Focus()

        ' The same main-window handler is attached to closing, active-document change and
        ' initialization of the new tab.
        AddHandler myDock.Closing, AddressOf MainW.RibbonCommand_Window_CloseContextual
        AddHandler myDock.IsActiveDocumentChanged, AddressOf MainW.RibbonCommand_Window_CloseContextual
        AddHandler myDock.Initialized, AddressOf MainW.RibbonCommand_Window_CloseContextual

        ' A success entry is logged under this window's title; the dialog stays open for more
        ' charts unless FormAutoClose is set.
        MainW.Log_Reload("OK", Me.Title)
        Me.Cursor = Cursors.Arrow
        If My.Application.FormAutoClose = True Then Me.Close()

        Me.Cursor = Cursors.Arrow
    End Sub
End Class

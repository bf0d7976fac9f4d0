' Lets the user build a list of time windows (document, start, end) from series documents, then
' draws them as one chart shown in a docked tab of the main window. On load, the combo box is
' filled with the names of series documents from My.Application.MyDocuments. Choosing one sets the
' date pickers to its first and last row dates. The add and remove buttons edit SeriesList, which
' also backs lst_Series. OK or F5 walks that list, finds each document's DataTable by name, and
' plots the rows whose column 0 date falls in range, with column 1 as Y.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports RibbonControlsLibrary
Imports System.Collections.ObjectModel

Public Class myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_SelectedParts
    'Used collection
    Dim SeriesList As New ObservableCollection(Of MyDataClass.MyChartRangesPart)
    'DELETE FROM LIST
    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        ' Only the first selected item is removed, even when several are selected. It is matched
        ' by ID, the GUID string given to it when it was added.
        If lst_Series.SelectedItems.Count > 0 Then
            Dim myITEM As MyDataClass.MyChartRangesPart = lst_Series.SelectedItems.Item(0)

            ' Exiting right after RemoveAt stops the loop before the remaining indices shift.
            ' Because IDs are unique, at most one entry goes.
            For rowindex As Integer = 0 To SeriesList.Count - 1
                If myITEM.ID = SeriesList.Item(rowindex).ID Then
                    SeriesList.RemoveAt(rowindex)
                    Exit For
                End If
            Next
        End If
        lst_Series.ItemsSource = SeriesList
    End Sub
    'ADD TO LIST
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        'CHECKS
        If cb_Documents.SelectedIndex = -1 Then
            MessageBox.Show("Define document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        ' An equal start and end is rejected too, so every entry covers an interval of nonzero
        ' length.
        If dt_Start.Value >= dt_End.Value Then
            MessageBox.Show("An error in the defined time range has occurred.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        'Generating GUID for each item -> Needed for removing it from the list
        Dim Guid_Document As New Guid
        ' A fresh GUID per entry keeps two entries with the same document and dates
        ' distinguishable on removal.
        Guid_Document = Guid.NewGuid
        'Adding Document to List
        Dim myNewItem As New MyDataClass.MyChartRangesPart(Guid_Document.ToString, cb_Documents.SelectedItem.ToString, dt_Start.Value, dt_End.Value)
        SeriesList.Add(myNewItem)
        ' Clearing ItemsSource before assigning the same collection again makes the list rebind to
        ' it.
        lst_Series.ItemsSource = Nothing
        lst_Series.ItemsSource = SeriesList
    End Sub
    'ADD CANCEL
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    'Add OK - WORK STARTS***
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Every exit path below resets the cursor to Arrow, including the early exit for an empty
        ' list.
        Me.Cursor = Cursors.Wait

        'CHECK - Missing series
        If SeriesList.Count = 0 Then
            MessageBox.Show("No series has been defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        'Returns all parts of chart within a given time frame.
        'DATA 
        Dim ChartData As New MyVisualization()
        With ChartData.myChart
            'Legend
            .Legends.Add("Main Legend")
            .Legends(0).Enabled = False
            'Title
            .Titles.Add("Main Title")
            .Titles(0).Text = "Main Chart Title"
            .Titles(0).Visible = False
            'ChartArea
            .ChartAreas.Add("Main Area")
            .ChartAreas(0).Visible = True
            .ChartAreas(0).AxisX.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            .ChartAreas(0).AxisY.MajorGrid.LineColor = System.Drawing.Color.WhiteSmoke
            'Enable X axis Cursor
            .ChartAreas(0).CursorX.AutoScroll = True
            .ChartAreas(0).CursorX.IsUserSelectionEnabled = True
            .ChartAreas(0).CursorX.LineColor = System.Drawing.Color.DarkGray
            .ChartAreas(0).CursorX.Interval = .ChartAreas(0).AxisX.Minimum
            'Enable Zoom and scrollbar
            .ChartAreas(0).AxisX.ScaleView.Zoomable = True
            .ChartAreas(0).AxisX.ScrollBar.ButtonColor = System.Drawing.Color.Lavender
            'Enable Y axis Cursor
            .ChartAreas(0).CursorY.AutoScroll = True
            .ChartAreas(0).CursorY.IsUserSelectionEnabled = True
            .ChartAreas(0).CursorY.LineColor = System.Drawing.Color.DarkGray
            .ChartAreas(0).CursorY.Interval = .ChartAreas(0).AxisY.Minimum
            'Enable Zoom and scrollbar
            .ChartAreas(0).AxisY.ScaleView.Zoomable = True
            .ChartAreas(0).AxisY.ScrollBar.ButtonColor = System.Drawing.Color.Lavender

            'SeriesList
            For indexSeriesList As Integer = 0 To SeriesList.Count - 1
                'Creating unique ID for serie
                .Series.Add(SeriesList.Item(indexSeriesList).Document & " " & SeriesList.Item(indexSeriesList).Start.Date & " - " & SeriesList.Item(indexSeriesList).Ending.Date & "(" & indexSeriesList & ")")
                ' The chart is new and series are added in list order, so Series(indexSeriesList)
                ' is the series just added.
                .Series(indexSeriesList).ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.FastLine
                ' #SERIESNAME, #VALX and #VAL are chart keywords that are replaced per point when
                ' the tooltip is shown.
                .Series(indexSeriesList).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                .Series(indexSeriesList).Legend = "Main Legend"
                .Series(indexSeriesList).ChartArea = .ChartAreas(0).Name.ToString

                'Defining Document
                Dim MyDocument As DataTable
                ' The document is looked up by name among series documents, and the first match is
                ' used.
                For documentIndex As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(documentIndex).DocumentName = SeriesList.Item(indexSeriesList).Document And My.Application.MyDocuments(documentIndex).IsSeries Then
                        MyDocument = My.Application.MyDocuments(documentIndex).Document()
                        Exit For
                    End If
                Next

                'Adding values to chart - Defined Time Interval
                Dim serieDate As Date
                ' Column 0 of each row is read as a Date and column 1 as the Y value.
                For rowIndex As Integer = 0 To MyDocument.Rows.Count - 1
                    serieDate = MyDocument.Rows.Item(rowIndex).Item(0)
                    ' Both bounds are inclusive and compare full date-time values, so a row
                    ' stamped exactly at Ending is plotted.
                    If serieDate >= SeriesList.Item(indexSeriesList).Start And serieDate <= SeriesList.Item(indexSeriesList).Ending Then
                        .Series(indexSeriesList).Points.AddXY(serieDate, MyDocument.Rows.Item(rowIndex).Item(1))
                    End If
                Next
            Next
        End With

        'Open File on dockPanel as child
        Dim MyChildWindow As MainWindow = My.Application.MainWindow
        ' The pack URI loads the tab icon from the application's resources.
        Dim myContent As New AvalonDock.DocumentContent With {.Title = "Visualization", .Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))}
        myContent.Content = ChartData
        myContent.Show(MyChildWindow.myDockPanel)
        myContent.Focus()
        ' Closing, activation changes and initialization of the tab all call the same main-window
        ' method that closes contextual ribbon content.
        AddHandler myContent.Closing, Sub(s, ex) MyChildWindow.RibbonCommand_Window_CloseContextual()
        AddHandler myContent.IsActiveDocumentChanged, Sub(s, ex) MyChildWindow.RibbonCommand_Window_CloseContextual()
        AddHandler myContent.Initialized, Sub(s, ex) MyChildWindow.RibbonCommand_Window_CloseContextual()

        'Log file
        MyChildWindow.Log_Reload("OK", Me.Title)

        '***Closing***
        Me.Cursor = Cursors.Arrow
        'Close this window
        If My.Application.FormAutoClose Then
            Me.Close()
        End If


        Me.Cursor = Cursors.Arrow
    End Sub
    'F5 - ESC
    Private Sub myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_SelectedParts_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 runs the OK handler directly, passing Nothing for the sender and arguments, which
            ' that handler does not read.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    'LOADING OF FORM 
    'Form opened
    Private Sub myWin_Visualization_SpecializedCharts_Predefined_SelectionCharts_SelectedParts_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        'DEFINING DOCUMENTS - ADD NEW IF IS SERIES
        Dim ListOfDocuments As New List(Of String)
        ' Only documents flagged IsSeries are offered, the same filter the OK handler uses when it
        ' looks documents up.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(i).IsSeries Then
                ListOfDocuments.Add(My.Application.MyDocuments.Item(i).DocumentName)
            End If
        Next
        cb_Documents.ItemsSource = ListOfDocuments
    End Sub
    'Defining Vizualization time interval
    Private Sub cb_Documents_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_Documents.SelectionChanged
        'Defining document
        Dim MyDocument As MyDataClass.MyDocumentClass = Nothing
        Dim IDs As New List(Of Integer)

        ' The loop does not exit early, so if names repeat, the last matching document wins. The
        ' OK handler instead takes the first match.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(i).IsSeries And My.Application.MyDocuments.Item(i).DocumentName = cb_Documents.SelectedItem.ToString Then
                MyDocument = My.Application.MyDocuments.Item(i)
            End If
        Next
        If Not IsNothing(MyDocument) Then
            ' The dates in column 0 of the first and last rows become the default range. This
            ' covers the whole series when the rows are sorted by date.
            dt_Start.Value = MyDocument.Document.Rows.Item(0).Item(0)
            dt_End.Value = MyDocument.Document.Rows.Item(MyDocument.Document.Rows.Count - 1).Item(0)
        End If
    End Sub

End Class

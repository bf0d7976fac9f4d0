Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Dialog that lists loaded series documents and, for the ticked ones, computes each month's
''' minimum and maximum. The result is either one range chart for all of them or one new document
''' per series.
''' </summary>
Public Class myWin_Visualization_SpecializedCharts_Range_Monthly

#Region "Window Functions"

    ''' <summary>
    ''' Close this window
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keys monitor
    ''' Esc. = Close this window
    ''' F5 = BtnProcess function
    ''' </summary>
    Private Sub myWin_Visualization_SpecializedCharts_Range_Monthly_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles MyBase.KeyDown
        ' F5 reuses the Process handler, which never reads sender or e, so passing Nothing is
        ' enough.
        If e.Key = Input.Key.Escape Then
            ''''''''''''
            ' Esc. - Close this window
            ''''''''''''
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            ''''''''''''
            ' F5 - BtnProcess function
            ''''''''''''
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Actions after window is initialized
    ''' </summary>
    Private Sub myWin_Visualization_SpecializedCharts_Range_Monthly_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded

        ' Only series documents are listed. The list holds their names, which Button1_Click later
        ' matches against DocumentName.
        Dim listOfDocuments As New List(Of String)

        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries = True Then
                listOfDocuments.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next

        DocumentList.ItemsSource = listOfDocuments

    End Sub

#End Region

#Region "Window Buttons' Functions"

    ''' <summary>
    ''' Process document
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click

        ' List of selected documents IDs
        Dim listOfDocumentsID As New List(Of String)

        '
        ' Insert data to list of selected Docs.IDs
        '
        For i = 0 To DocumentList.CheckedItems.Count - 1
            ' Checked items are the name strings set in the Loaded handler, so despite the list's
            ' name these are document names, not IDs.
            listOfDocumentsID.Add(DocumentList.CheckedItems(i).ToString())
        Next

        '''''''''''''''''''''''''''''''''''''''''''''''
        ' If none is selected than terminate process.
        '''''''''''''''''''''''''''''''''''''''''''''''
        If listOfDocumentsID.Count = 0 Then MessageBox.Show("Select document for the monthly range visualization.", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub

        ''''''''''''''''''''''''
        ' Set wait cursor style 
        ''''''''''''''''''''''''
        Me.Cursor = Input.Cursors.Wait

        ' IsChecked is a nullable Boolean; comparing with True sends an unset state to the
        ' standard chart path.
        If chck_InvidualDoc.IsChecked = True Then

            ''''''''''''''''''''''''''''
            '
            ' Create new series documents.
            '
            ' Individual visualization for each document
            '
            ''''''''''''''''''''''''''''
            Dim tmpMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

            ' Each ticked series is handled on its own. One that is not found or not a series
            ' yields no document, but the lists are still reloaded.
            For I = 0 To listOfDocumentsID.Count - 1

                ''''''''''''''''''''''
                ' Define variable of new DataTable, information about new Document1,2
                ''''''''''''''''''''''
                '-- New DataTable
                Dim tmpMyDocument As MyDataClass.MyDocumentClass
                Dim tmpDocument As New DataTable
                '-- Information about new Documents 1,2
                Dim tmpDoc1Name As String = ""
                Dim tmpDoc1FullName As String = ""

                ''''''''''''''''''''
                ' Create new Document in Datagrid and insert information about processing
                ''''''''''''''''''''

                '-- Create DataTable
                tmpDocument = New DataTable("Series")
                '-- Add columns
                Dim column As New DataColumn("Date")
                ' Fixed output layout: the month label is text such as "3/2021", and Min and Max
                ' are Decimal.
                column.DataType = Type.GetType("System.String")
                tmpDocument.Columns.Add(column)
                Dim column1 As New DataColumn("Min")
                column1.DataType = Type.GetType("System.Decimal")
                tmpDocument.Columns.Add(column1)
                Dim column2 As New DataColumn("Max")
                column2.DataType = Type.GetType("System.Decimal")
                tmpDocument.Columns.Add(column2)

                ''''''''''''''''''''
                ' Find input document
                ''''''''''''''''''''

                For doc = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(doc).DocumentName = listOfDocumentsID(I) Then
                        ' input document found....
                        tmpMyDocument = My.Application.MyDocuments(doc)
                        ' First match wins, so document names are expected to be unique.
                        Exit For
                    End If
                Next

                If IsNothing(tmpMyDocument) = False Then

                    ' Repeats the Loaded filter. A non-series document is reported in a message
                    ' box and the log, and no output document is made for it.
                    If tmpMyDocument.IsSeries = True Then

                        ' Document is TimeSeries

                        '
                        tmpDoc1Name = tmpMyDocument.DocumentName
                        ' Kept for the new document's source and parent fields.
                        tmpDoc1FullName = tmpMyDocument.DocumentSource
                        ' Process Range for Monthly

                        Dim newList As New List(Of Decimal)

                        ' Column 0 must hold a date and column 1 a number, and rows are expected
                        ' in date order. A group is a run of consecutive rows sharing the month
                        ' and year of the run's first row. The For limit is evaluated once, and the
                        ' inner loop moves j forward so each run is read once. Example: 5 Mar 2021
                        ' = 5, 20 Mar = 9, 2 Apr = 4 gives "3/2021" with Min 5 and Max 9, then
                        ' "4/2021" with Min 4 and Max 4.
                        For j = 0 To tmpMyDocument.Document.Rows.Count - 1

                            ' Create new row
                            Dim tmpRow As DataRow = tmpDocument.NewRow()

                            ' myMonth keeps the run's first date, so the label takes month and
                            ' year from that row.
                            Dim myMonth, myMonth1 As Date

                            ' Get month of current date
                            myMonth = CType(tmpMyDocument.Document.Rows(j)(0), Date)

                            ' Look for the last date which is in this month
                            For z = j To tmpMyDocument.Document.Rows.Count - 1

                                ' CType throws if the cell cannot be converted to a Date.
                                myMonth1 = CType(tmpMyDocument.Document.Rows(z)(0), Date)

                                ' Do I have the same month?
                                If myMonth.Month = myMonth1.Month AndAlso myMonth.Year = myMonth1.Year Then

                                    ' On the last row, j is set to z so the outer Next ends the
                                    ' loop. Without this, j would stay at the run's start and the
                                    ' outer loop would re-read rows inside the run just collected,
                                    ' emitting extra groups.
                                    If z = tmpMyDocument.Document.Rows.Count - 1 Then

                                        ' Last row in Document reached ...

                                        ' ... add value ...
                                        newList.Add(tmpMyDocument.Document.Rows(z)(1))

                                        ' ... move index up one place up because it is going to be incremented one place up ...
                                        j = z

                                        ' ... and exit loop ...
                                        Exit For

                                    Else

                                        ' Last row in Document not reached

                                        ' Add value
                                        newList.Add(tmpMyDocument.Document.Rows(z)(1))

                                    End If

                                ElseIf myMonth1.Month <> myMonth.Month OrElse myMonth1.Year <> myMonth.Year Then

                                    ' Do not change current date

                                    ' Move index so that the next pass starts at the first row of the new month
                                    j = z - 1

                                    ' Exit loop
                                    Exit For

                                End If
                            Next

                            '
                            ' Add row to series document
                            '

                            ' Add row
                            If newList.Count > 0 Then
                                ' Set current date to the first date of the month
                                tmpRow(0) = CType(myMonth.Month, String) & "/" & CType(myMonth.Year, String)
                                ' Set value
                                tmpRow(1) = newList.Min
                                ' Here the row order is Min then Max, while the chart path passes
                                ' Max before Min.
                                tmpRow(2) = newList.Max

                                ' Clear new list variable
                                newList.Clear()

                                ' newList always holds at least row j, because z starts at j and
                                ' matches its own month, so every pass of the outer loop adds
                                ' exactly one row.
                                tmpDocument.Rows.Add(tmpRow)
                            End If
                        Next

                    Else
                        ' Input document is not TimeSeries
                        MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.Monthly) Selected document (" & tmpMyDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        tmpMainWindow.Log_Reload("Error", "(Visualization.SpecializedCharts.Predefined.RangeCharts.Monthly) Selected document (" & tmpMyDocument.DocumentName & ") is not time series.")
                    End If

                End If

                ''''''''''''''''''''
                ' Add new document - if is created entirely
                ''''''''''''''''''''
                If tmpDocument.Rows.Count > 0 Then

                    ' The counter is read and incremented once, so the document ID and the name
                    ' suffix are the same number.
                    Dim newDocID As Integer

                    ' Get next ID
                    newDocID = My.Application.PocitadloDocumentov + 1
                    ' Increment the highest document ID by 1
                    My.Application.PocitadloDocumentov += 1

                    ' Create new name for the processed document
                    Dim newName As String = ""
                    ' Only the text before the first dot is kept. Example: counter 7 and source
                    ' "Rain.3" give ID 8 and name "Rain.8".
                    newName = tmpDoc1Name.Split(".")(0) & "." & CType(newDocID, String)

                    '
                    ' Create new document
                    '
                    ' New document is not finaly saved. Our application doesn't support our
                    ' new document to be added as new separate document during processing of command
                    ' operations.
                    Dim newMyDocument As New MyDataClass.MyDocumentClass(newDocID, False, "Created", False, Nothing, newName, tmpDoc1FullName, "Visualization.SpecializedCharts.Predefined.RangeCharts.Monthly", "", Date.Now, "", tmpDoc1Name, tmpDocument)
                    ' Add new document
                    My.Application.MyDocuments.Add(newMyDocument)

                    ''''''''''''''''''''''''''''''
                    ' Insert event into HistoryOfProcessing
                    ''''''''''''''''''''''''''''''
                    Dim newHistoryItem As New MyDataClass.MyProcessingClass(newDocID, tmpDoc1Name, "Visualization.SpecializedCharts.Predefined.RangeCharts.Monthly", newMyDocument.DocumentName)
                    ' The history entry shares newDocID with the document it records.
                    My.Application.ProcessingHistory.Add(newHistoryItem)

                    ''''''''''''''''''
                    ' Write to log
                    ''''''''''''''''''
                    tmpMainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.Monthly")

                    ''''''''''''''''''
                    ' Open new document
                    ''''''''''''''''''

                    ' ... to WindowContent were stored new Index of MyDocument
                    ' which is than used to show and modify data.

                    '
                    ' Create new document tab
                    '
                    Dim newWinContent As New WindowContent
                    ' Insert information to WindowContent Tag
                    newWinContent.Tag = newMyDocument.DocumentID

                    ' Tab and content both carry the document ID in Tag.
                    Dim newDocumentContent As New AvalonDock.DocumentContent
                    '
                    ' Set visualizations for tab
                    '
                    newDocumentContent.Title = newMyDocument.DocumentName
                    ' Decide which pictures to show - according to document status (If is from Server -> it has different icon, if was opened from user -> again it has different picture
                    newDocumentContent.Tag = newMyDocument.DocumentID
                    ' Any type other than "Opened" gets the created-document icon.
                    If newMyDocument.DocumentType = "Opened" Then
                        newDocumentContent.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        ' "Saved"
                        newDocumentContent.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If
                    ' Insert WindowContent to newDockContent object
                    newDocumentContent.Content = newWinContent
                    ' Show newDockContent
                    newDocumentContent.Show(tmpMainWindow.myDockPanel)
                    ' Open from WindowContent column MyDocument.ID
                    newWinContent.ZobrazData(newMyDocument.DocumentID)
                    ' Set focus to new document
                    newDocumentContent.Focus()

                    ''''
                    ' Do actions when document is closed or focused ...
                    ''''
                    AddHandler newDocumentContent.Closing, AddressOf tmpMainWindow.RibbonCommand_Window_CloseContextual
                    ' The same handler is attached to the closing, activation and initialization
                    ' events.
                    AddHandler newDocumentContent.IsActiveDocumentChanged, AddressOf tmpMainWindow.RibbonCommand_Window_CloseContextual
                    AddHandler newDocumentContent.Initialized, AddressOf tmpMainWindow.RibbonCommand_Window_CloseContextual

                End If

                ''''''''''''''''''''
                ' Reload DocumentList and ProcessHistory
                ''''''''''''''''''''
                ' Reload DocumentList
                tmpMainWindow.DocumentList.Reload()

                ' Reload ProcessesHistory
                tmpMainWindow.ProcessesHistory.Reload()

            Next

            ' Set default cursor style
            Me.Cursor = Input.Cursors.Arrow

            ''''''''''''''
            ' Close form ...
            ''''''''''''''
            If My.Application.FormAutoClose = True Then Me.Close()

        Else

            ''''''''''''''''''''''''''
            '
            ' Create visualization for all selected documents.
            '
            ' Standard visualization in one viewport.
            '
            ''''''''''''''''''''''''''

            '
            ' MyVisualization
            '
            Dim tmpMyVisualization As New MyVisualization

            '''''''
            ' Prepare standard visualization of the part of selected document(s)
            '''''''
            Dim tmpChart As Forms.DataVisualization.Charting.Chart
            ' The chart is configured from scratch here. Series(I) below assumes it holds no
            ' series before the loop.
            tmpChart = tmpMyVisualization.myChart

            '
            ' MAIN SETTING OF CHART
            '
            ' Add legend
            tmpChart.Legends.Add("Main Legend")
            ' The legend exists but is hidden. Its name "Main Legend" must match the name each
            ' series sets.
            tmpChart.Legends(0).Enabled = False
            ' Add Title
            tmpChart.Titles.Add("Main Title")
            tmpChart.Titles(0).Text = "Main Chart Title"
            ' The title is added but hidden.
            tmpChart.Titles(0).Visible = False
            ' Add area
            tmpChart.ChartAreas.Add("Main Area")
            tmpChart.ChartAreas(0).Visible = True
            ' X/Y axis style
            tmpChart.ChartAreas(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
            tmpChart.ChartAreas(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
            ' Define X/Y cursor - follow mouse movement
            tmpChart.ChartAreas(0).CursorX.AutoScroll = True
            tmpChart.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
            tmpChart.ChartAreas(0).CursorX.LineColor = System.Drawing.Color.DarkGray
            ' The cursor interval is taken from the axis minimum before any data is added.
            tmpChart.ChartAreas(0).CursorX.Interval = tmpChart.ChartAreas(0).AxisX.Minimum()
            ' For X axis
            tmpChart.ChartAreas(0).AxisX.ScaleView.Zoomable = True
            tmpChart.ChartAreas(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender
            ' Define X/Y cursor - follow mouse movement
            tmpChart.ChartAreas(0).CursorY.AutoScroll = True
            tmpChart.ChartAreas(0).CursorY.IsUserSelectionEnabled = True
            tmpChart.ChartAreas(0).CursorY.LineColor = System.Drawing.Color.DarkGray
            tmpChart.ChartAreas(0).CursorY.Interval = tmpChart.ChartAreas(0).AxisY.Minimum()
            ' For Y axis
            tmpChart.ChartAreas(0).AxisY.ScaleView.Zoomable = True
            tmpChart.ChartAreas(0).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender

            '
            ' PROCESS DATA and INSERT DATA TO SERIES
            '

            For I = 0 To listOfDocumentsID.Count - 1
                '
                ' Add new Series
                '
                tmpChart.Series.Add(listOfDocumentsID(I))
                tmpChart.Series(I).ChartType = Forms.DataVisualization.Charting.SeriesChartType.Range
                ' #VAL shows the first Y value, which here is the monthly maximum.
                tmpChart.Series(I).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                tmpChart.Series(I).Legend = "Main Legend"

                '
                ' PROCESS DATA
                '

                ' Tmp document
                Dim tmpDoc As New DataTable

                '
                ' Find input document
                '

                For doc = 0 To My.Application.MyDocuments.Count - 1
                    ' A name with no match leaves tmpDoc as an empty table, so its series gets no
                    ' points.
                    If My.Application.MyDocuments(doc).DocumentName = listOfDocumentsID(I) Then
                        ' input document found....
                        tmpDoc = My.Application.MyDocuments(doc).Document
                        Exit For
                    End If
                Next

                '
                ' Load data to dop
                '

                Dim newList As New List(Of Decimal)

                ' Same grouping as the individual path. Rows must be in date order with a date in
                ' column 0 and a number in column 1. j is moved forward by the inner loop so each
                ' consecutive same-month run becomes one point.
                For j = 0 To tmpDoc.Rows.Count - 1

                    Dim myMonth, myMonth1 As Date

                    ' Get month of current date
                    myMonth = CType(tmpDoc.Rows(j)(0), Date)

                    ' Look for the last date which is in this month
                    For z = j To tmpDoc.Rows.Count - 1

                        myMonth1 = CType(tmpDoc.Rows(z)(0), Date)

                        ' Do I have the same month?
                        If myMonth.Month = myMonth1.Month AndAlso myMonth.Year = myMonth1.Year Then

                            ' Setting j to z on the last row lets the outer Next end the loop
                            ' instead of re-reading the final run.
                            If z = tmpDoc.Rows.Count - 1 Then

                                ' Last row in Document reached ...

                                ' ... add value ...
                                newList.Add(tmpDoc.Rows(z)(1))

                                ' ... move index up one place up because it is going to be incremented one place up ...
                                j = z

                                ' ... and exit loop ...
                                Exit For

                            Else

                                ' Last row in Document not reached

                                ' Add value
                                newList.Add(tmpDoc.Rows(z)(1))

                            End If

                        ElseIf myMonth1.Month <> myMonth.Month OrElse myMonth1.Year <> myMonth.Year Then

                            ' Do not change current date

                            ' Move index so that the next pass starts at the first row of the new month
                            j = z - 1

                            ' Exit loop
                            Exit For

                        End If
                    Next

                    ' Always true, since row j itself is always added. The X value is the
                    ' "month/year" text, and the Y values are passed maximum first, minimum
                    ' second.
                    If newList.Count > 0 Then

                        ' Insert processed data into series
                        tmpChart.Series(I).Points.AddXY((CType(myMonth.Month, String) & "/" & CType(myMonth.Year, String)), newList.Max, newList.Min)

                        ' Clear new list variable
                        newList.Clear()
                    End If
                Next

                ' Set series with corresponding ChartArea
                tmpChart.Series(I).ChartArea = tmpChart.ChartAreas(0).Name.ToString

            Next

            '
            ' Visualize data
            '

            ' Tmp Main Window
            Dim tmpMainWindow As MainWindow = CType(My.Application.MainWindow, MainWindow)

            ' ... new tab content
            Dim newDocumentContent As New AvalonDock.DocumentContent

            ' ... visualizations
            newDocumentContent.Title = "Visualization"
            ' ... icon
            newDocumentContent.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))

            ' ... content
            newDocumentContent.Content = tmpMyVisualization

            ' ... show
            newDocumentContent.Show(tmpMainWindow.myDockPanel)

            ' ... set focus
            newDocumentContent.Focus()

            '
            ' Add events
            '
            AddHandler newDocumentContent.Closing, AddressOf tmpMainWindow.RibbonCommand_Window_CloseContextual
            ' The same handler is attached to the closing, activation and initialization events,
            ' as for the individual documents.
            AddHandler newDocumentContent.IsActiveDocumentChanged, AddressOf tmpMainWindow.RibbonCommand_Window_CloseContextual
            AddHandler newDocumentContent.Initialized, AddressOf tmpMainWindow.RibbonCommand_Window_CloseContextual

            '
            ' Log
            '
            tmpMainWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.Monthly")

            ' Set default cursor style
            Me.Cursor = Input.Cursors.Arrow

            ''''''''''''''
            ' Close form ...
            ''''''''''''''
            If My.Application.FormAutoClose = True Then Me.Close()

        End If

        ' Set default cursor style
        Me.Cursor = Input.Cursors.Arrow

    End Sub

#End Region

End Class

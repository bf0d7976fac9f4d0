' Builds daily minimum and maximum values from time-series documents picked in a check list, then
' either saves them as new documents or plots them as a range chart. On load the list is filled
' with the names of series documents from the application's shared document collection. Button1,
' or F5, reads the checked names, finds each document by name and merges runs of rows that fall on
' the same calendar day into one min/max pair. With the individual-document box checked, each
' result becomes a registered document with its own dock tab; otherwise every selected series goes
' into one chart tab.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Forms.Integration
Imports System.Windows.Forms.DataVisualization.Charting


Public Class myWin_Visualization_SpecializedCharts_Predefined_Range_Daily

    ''' <summary>
    ''' Closes the window without changing any document.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape closes the window and F5 repeats the visualization with the current selection.
    ''' </summary>
    Private Sub myWin_Visualization_SpecializedCharts_Predefined_Range_Daily_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Null arguments are fine here because Button1_Click reads neither sender nor e.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Fills the check list from the global document collection, so only documents open when the
    ''' window loads are offered.
    ''' </summary>
    Private Sub myWin_Visualization_SpecializedCharts_Predefined_Range_Daily_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim myList As New List(Of String)
        For i = 0 To My.Application.MyDocuments.Count - 1
            ' Non-series documents are left out, so every name in the list should refer to a
            ' document with a date column and a value column.
            If My.Application.MyDocuments.Item(i).IsSeries = True Then
                myList.Add(My.Application.MyDocuments.Item(i).DocumentName)
            End If
        Next
        DocumentList.ItemsSource = myList
    End Sub






    ''' <summary>
    ''' Both branches read the date from column 0 and the value from column 1 of the source table.
    ''' They find a day's group by scanning forward, so rows are expected in date order.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Dim vstup_selected As New List(Of String)
        ' Only the display names are kept, and documents are later found again by matching these
        ' names.
        For i = 0 To DocumentList.CheckedItems.Count - 1
            vstup_selected.Add(DocumentList.CheckedItems.Item(i).ToString)
        Next

        Me.Cursor = Cursors.Wait

        ' With nothing checked, the wait cursor is reset before leaving, because the Exit Sub
        ' skips the reset at the end.
        If vstup_selected.Count = 0 Then
            MessageBox.Show("Select document for the daily range visualization.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        ' Checked means each selected document gets its own result table and tab. Unchecked means
        ' all selections are drawn together in one chart.
        If chck_InvidualDoc.IsChecked = True Then

            Dim formular_MyWindow As MainWindow = Application.Current.MainWindow
            For i = 0 To vstup_selected.Count - 1                       'prebehne v cykle vsetky vybrane dokumenty
                Dim myNewTable As New DataTable
                Dim myDocName As String = ""
                Dim myDocOrigin As String = ""
                ' Result schema: the Date column holds the first timestamp seen for each day, and
                ' the Min and Max columns hold decimal values.
                myNewTable = New DataTable("Series")
                Dim column_Date As New DataColumn("Date")
                column_Date.DataType = Type.GetType("System.DateTime")
                myNewTable.Columns.Add(column_Date)
                Dim column_Min As New DataColumn("Min")
                column_Min.DataType = Type.GetType("System.Decimal")
                myNewTable.Columns.Add(column_Min)
                Dim column_Max As New DataColumn("Max")
                column_Max.DataType = Type.GetType("System.Decimal")
                myNewTable.Columns.Add(column_Max)

                Dim myDocument As MyDataClass.MyDocumentClass
                For j = 0 To My.Application.MyDocuments.Count - 1
                    ' Names are compared exactly, and the first document with a matching name is
                    ' used.
                    If My.Application.MyDocuments.Item(j).DocumentName = vstup_selected.Item(i) Then
                        myDocument = My.Application.MyDocuments.Item(j)
                        Exit For
                    End If
                Next
                If IsNothing(myDocument) = False Then
                    If myDocument.IsSeries = True Then
                        myDocName = myDocument.DocumentName
                        myDocOrigin = myDocument.DocumentSource
                        Dim valueList As New List(Of Decimal)
                        ' Changing myIndex inside the loop lets the outer loop skip every row
                        ' already grouped into the current day.
                        For myIndex = 0 To myDocument.Document.Rows.Count - 1
                            Dim newRow As DataRow = myNewTable.NewRow
                            Dim myVstupnyDatum As Date = myDocument.Document.Rows.Item(myIndex).Item(0)
                            ' Scans forward from the current row and collects values until the
                            ' calendar day changes or the table ends. Rows whose date is earlier
                            ' than the current day fall into neither branch and are passed over.
                            For z = myIndex To myDocument.Document.Rows.Count - 1
                                Dim zDate As Date = myDocument.Document.Rows(z).Item(0)
                                If myVstupnyDatum.Date = zDate.Date Then
                                    ' The last row of the table needs its own case, because no
                                    ' later-day row exists to end the group.
                                    If z = myDocument.Document.Rows.Count - 1 Then
                                        valueList.Add(myDocument.Document.Rows.Item(z).Item(1))
                                        ' Setting the counter to the last index makes the outer
                                        ' Next go past the end and stop the loop.
                                        myIndex = z 'Posunie cykel na poslednú položku, lebo ten deň je posledný v dokumente
                                        Exit For
                                    Else
                                        valueList.Add(myDocument.Document.Rows.Item(z).Item(1))
                                    End If
                                ElseIf zDate.Date > myVstupnyDatum.Date Then
                                    ' Setting the counter one before the next day makes the outer
                                    ' Next land on that day's first row. For example, rows of 1
                                    ' Mar 08:00 with value 5, 1 Mar 14:00 with value 9 and 2 Mar
                                    ' 09:00 with value 3 give the pairs 1 Mar 08:00 (5, 9) and 2
                                    ' Mar 09:00 (3, 3).
                                    myIndex = z - 1 'Posunie cykel na záznam pred položku, ktorý je ďaľší deň
                                    Exit For
                                End If
                            Next

                            ' valueList is shared across days, so clearing it after each row keeps
                            ' one day's values out of the next day.
                            If valueList.Count > 0 Then
                                newRow.Item(0) = myVstupnyDatum
                                newRow.Item(1) = valueList.Min
                                newRow.Item(2) = valueList.Max
                                valueList.Clear()
                                myNewTable.Rows.Add(newRow)
                            End If
                        Next
                    Else
                        ' A non-series document produces no rows, so the registration block below
                        ' is skipped for it.
                        MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.Daily) Selected document (" & myDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        formular_MyWindow.Log_Reload("Error", "(Visualization.SpecializedCharts.Predefined.RangeCharts.Daily) Selected document (" & myDocument.DocumentName & ") is not time series.")
                    End If
                End If

                ' A new document, history entry and tab are created only when at least one day was
                ' produced.
                If myNewTable.Rows.Count > 0 Then

                    'Priradenie nového wordtable, zadanie do myDocument.Document a prípadné zobrazenie na obrazovku 
                    Dim myDocID As Integer = My.Application.PocitadloDocumentov + 1
                    ' The global document counter is increased once for each new document, so each
                    ' created document gets a fresh ID.
                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                    Dim myDocIDName As String = ""
                    ' The name keeps the source name up to its first dot and adds the new ID. For
                    ' example, "Temp.3" with ID 8 becomes "Temp.8", and a name with no dot is kept
                    ' whole before ".8".
                    Dim delimString() As String = myDocName.Split(".")
                    myDocIDName = delimString(0) & "." & myDocID
                    Dim myDocument_New As New MyDataClass.MyDocumentClass(myDocID, False, "Created", False, Nothing, myDocIDName, myDocOrigin, "Visualization.SpecializedCharts.Predefined.RangeCharts.Daily", "", Date.Now, "", myDocName, myNewTable)
                    My.Application.MyDocuments.Add(myDocument_New)

                    'Pridanie záznamu o predspracovaní do My.Application.ProcessingHistory
                    Dim myProcessing As New MyDataClass.MyProcessingClass(myDocID, myDocName, "Visualization.SpecializedCharts.Predefined.RangeCharts.Daily", myDocument_New.DocumentName)
                    ' Records the source and result names under the same new ID, so the derivation
                    ' can be traced later.
                    My.Application.ProcessingHistory.Add(myProcessing)

                    formular_MyWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.Daily")

                    'Vytvorenie WindowContent a zobrazenie dát
                    Dim myWindowContent As New WindowContent
                    ' Both the content and the tab are tagged with the document ID, which links
                    ' the tab to its entry in the document collection.
                    myWindowContent.Tag = myDocument_New.DocumentID
                    Dim newDocContent As New AvalonDock.DocumentContent
                    newDocContent.Title = myDocument_New.DocumentName
                    newDocContent.Tag = myDocument_New.DocumentID
                    ' The icon depends on the new document's type string.
                    If myDocument_New.DocumentType = "Opened" Then
                        newDocContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        newDocContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If

                    newDocContent.Content = myWindowContent
                    newDocContent.Show(formular_MyWindow.myDockPanel)
                    ' Called with the new ID only after the tab has been shown in the main dock
                    ' panel.
                    myWindowContent.ZobrazData(myDocument_New.DocumentID)
                    newDocContent.Focus()

                    ' Closing, activation changes and initialization of the tab all call the same
                    ' main-window ribbon command.
                    AddHandler newDocContent.Closing, Sub(s, ea)
                                                          formular_MyWindow.RibbonCommand_Window_CloseContextual()
                                                      End Sub
                    AddHandler newDocContent.IsActiveDocumentChanged, Sub(s, ea)
                                                                          formular_MyWindow.RibbonCommand_Window_CloseContextual()
                                                                      End Sub
                    AddHandler newDocContent.Initialized, Sub(s, ea)
                                                              formular_MyWindow.RibbonCommand_Window_CloseContextual()
                                                          End Sub
                    ' Reloads the main window's document list and history views so the new
                    ' document and its processing entry show up.
                    formular_MyWindow.DocumentList.Reload()
                    formular_MyWindow.ProcessesHistory.Reload()
                End If
            Next
            Me.Cursor = Cursors.Arrow
            ' When the application's auto-close setting is on, the window closes after all
            ' selections are processed.
            If My.Application.FormAutoClose = True Then Me.Close()

        Else     'Standardne


            ' Builds a new chart control with a hidden legend, a hidden title and one chart area,
            ' with zoom and cursor selection turned on for both axes.
            Dim myChart As MyVisualization = New MyVisualization
            With myChart.myChart
                .Legends.Add("Main Legend")
                .Legends.Item(0).Enabled = False

                .Titles.Add("Main Title")
                .Titles.Item(0).Text = "Main Chart Title"
                .Titles.Item(0).Visible = False

                .ChartAreas.Add("Main Area")
                .ChartAreas.Item(0).Visible = True
                .ChartAreas.Item(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
                .ChartAreas.Item(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke

                .ChartAreas.Item(0).CursorX.AutoScroll = True
                .ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = True
                .ChartAreas.Item(0).CursorX.LineColor = Drawing.Color.DarkGray
                .ChartAreas.Item(0).CursorX.Interval = .ChartAreas.Item(0).AxisX.Minimum

                .ChartAreas(0).AxisX.ScaleView.Zoomable = True
                .ChartAreas(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender
                .ChartAreas.Item(0).CursorY.AutoScroll = True
                .ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = True
                .ChartAreas.Item(0).CursorY.LineColor = Drawing.Color.DarkGray
                .ChartAreas.Item(0).CursorY.Interval = .ChartAreas.Item(0).AxisY.Minimum
                .ChartAreas(0).AxisY.ScaleView.Zoomable = True
                .ChartAreas(0).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender

                For i = 0 To vstup_selected.Count - 1       'prebehne v cykle vsetky vybrane dokumenty

                    ' The chart starts with no series, so the series added in pass i sits at index
                    ' i.
                    .Series.Add(vstup_selected.Item(i))
                    .Series(i).ChartType = SeriesChartType.Range
                    .Series(i).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"
                    .Series(i).Legend = "Main Legend"
                    Dim myTable As DataTable
                    For ii = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments.Item(ii).DocumentName = vstup_selected.Item(i) Then
                            myTable = My.Application.MyDocuments.Item(ii).Document
                            Exit For
                        End If
                    Next

                    Dim valueList As New List(Of Decimal)
                    ' Uses the same forward scan as the individual-document branch, but adds one
                    ' chart point per day instead of a table row.
                    For myIndex = 0 To myTable.Rows.Count - 1
                        Dim myVstupnyDatum As Date = myTable.Rows.Item(myIndex).Item(0)
                        For j = myIndex To myTable.Rows.Count - 1
                            Dim jDate As Date = myTable.Rows(j).Item(0)
                            If myVstupnyDatum.Date = jDate.Date Then
                                If j = myTable.Rows.Count - 1 Then
                                    valueList.Add(myTable.Rows.Item(j).Item(1))
                                    myIndex = j 'Posunie cykel na poslednú položku, lebo ten deň je posledný v dokumente
                                    Exit For
                                Else
                                    valueList.Add(myTable.Rows.Item(j).Item(1))
                                End If
                            ElseIf jDate.Date > myVstupnyDatum.Date Then
                                ' Puts the outer loop on the first row of the next day, as in the
                                ' other branch.
                                myIndex = j - 1 'Posunie cykel na záznam pred položku, ktorý je ďaľší deň
                                Exit For
                            End If
                        Next


                        If valueList.Count > 0 Then
                            ' A range point takes two Y values. The daily maximum and minimum are
                            ' passed as the band's two bounds, with the day's first timestamp as
                            ' X.
                            .Series(i).Points.AddXY(myVstupnyDatum, valueList.Max, valueList.Min)
                            valueList.Clear()
                        End If
                    Next
                    ' Every series is placed in the single area created above.
                    .Series(i).ChartArea = .ChartAreas(0).Name.ToString
                Next


                ' All selected series share one tab titled "Visualization" in the main dock panel,
                ' with no document ID attached.
                Dim formular_MyWindow As MainWindow = My.Application.MainWindow
                Dim newDocContent As New AvalonDock.DocumentContent
                newDocContent.Title = "Visualization"
                newDocContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                newDocContent.Content = myChart

                newDocContent.Show(formular_MyWindow.myDockPanel)

                newDocContent.Focus()

                ' These handlers are the same three ribbon-command hooks that the
                ' individual-document branch attaches.
                AddHandler newDocContent.Closing, Sub(s, ea)
                                                      formular_MyWindow.RibbonCommand_Window_CloseContextual()
                                                  End Sub
                AddHandler newDocContent.IsActiveDocumentChanged, Sub(s, ea)
                                                                      formular_MyWindow.RibbonCommand_Window_CloseContextual()
                                                                  End Sub
                AddHandler newDocContent.Initialized, Sub(s, ea)
                                                          formular_MyWindow.RibbonCommand_Window_CloseContextual()
                                                      End Sub

                formular_MyWindow.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.Daily")


                Me.Cursor = Cursors.Arrow
                If My.Application.FormAutoClose = True Then Me.Close()
            End With
        End If
        ' Resets the cursor on every path that gets this far, including after the auto-close
        ' checks.
        Me.Cursor = Cursors.Arrow

    End Sub


End Class

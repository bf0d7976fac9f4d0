' Collapses each selected hourly time series into a new daily series, with one value per calendar
' day: the average, minimum, maximum or sum chosen in cmb_ResultType. Button1_Click, which F5 also
' runs, walks the application's document list and merges consecutive source rows that share a date
' into one output row. It then registers the result as a new document with a processing-history
' entry and opens it in a docked tab on the main window. Shared state is the application-wide
' document list, document counter and processing history, plus the main window's log, dock panel
' and list views, which are reloaded after each new document.
Imports System.Data
Imports System.Windows.Controls
Public Partial Class myWin_Edit_Transform_Hourly_ToDaily
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' A negative index means nothing is chosen; indexes 0 to 3 select average, minimum,
        ' maximum and sum in the Select Case below.
        If (cmb_ResultType.SelectedIndex < 0) Then
            MessageBox.Show("Select the transformation type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Me.Cursor = Input.Cursors.Wait
        'vyber selektovanych
        Dim selectedIndexes As New Generic.List(Of Integer)
        Dim main As MainWindow = Application.Current.MainWindow
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected Then
                selectedIndexes.Add(i)
            End If
        Next
        'spracujem zadane rady
        For s As Integer = 0 To selectedIndexes.Count - 1
            Dim myArray As New DataTable
            Dim selectedDocument As MyDataClass.MyDocumentClass = My.Application.MyDocuments(selectedIndexes(s))
            Dim zdroj_Nazov As String = ""
            Dim zdroj_ID As String = ""
            Dim daneData_TimeStep As Integer = -1 'hms interval v hodinach
            myArray = New DataTable("Series")
            ' The output holds one row per day: Date keeps only the date part of the source
            ' timestamp, and Value holds the aggregate as a Decimal.
            Dim col_cas As New Data.DataColumn("Date")
            col_cas.DataType = System.Type.GetType("System.DateTime")
            myArray.Columns.Add(col_cas)
            Dim col_hod As New Data.DataColumn("Value")
            col_hod.DataType = System.Type.GetType("System.Decimal")
            myArray.Columns.Add(col_hod)
            ' A Nothing entry is skipped silently, and wrong document kinds are reported and
            ' logged; in every such case the table stays empty, so no document is created at the
            ' end.
            If Not IsNothing(selectedDocument) Then
                If (selectedDocument.IsSeries) Then
                    ' Hourly series are recognised only by this exact series-type string.
                    If (selectedDocument.SeriesType = "Pictures/MyData/Hourly.png") Then
                        'zistujem ci mam spravne selektovany HMS
                        zdroj_Nazov = selectedDocument.DocumentName
                        zdroj_ID = selectedDocument.DocumentSource
                        '-a tu budem kopirovat selektovany hms do noveho
                        'radky
                        Dim newRow As DataRow
                        Dim newTime As DateTime
                        Dim nextTime As DateTime
                        ' Each pass builds one output row; the chosen case moves rc to the last
                        ' row of the current day, so Next starts on the following day. Example:
                        ' values 2, 4 and 6 on one day and a fourth row on the next day give an
                        ' average of 12 / 3 = 4, rd stops at 2, rc becomes 2, and the next pass
                        ' starts at row 3.
                        For rc As Integer = 0 To selectedDocument.Document.Rows.Count - 1
                            newRow = myArray.NewRow
                            ' Source column 0 is read as the timestamp and column 1 as the value.
                            newTime = selectedDocument.Document.Rows(rc)(0)
                            newRow(0) = newTime.Date
                            Select Case cmb_ResultType.SelectedIndex
                                Case 0
                                    'spocitam priemer
                                    Dim hodnota_dec As Decimal
                                    Dim pocitadlo As Integer = 0
                                    Dim rd As Integer
                                    ' A row with the same date is counted. A later date steps rd
                                    ' back to the last matching row and ends the scan. An earlier
                                    ' date is neither counted nor ends it, so rows are expected in
                                    ' ascending time order.
                                    For rd = rc To selectedDocument.Document.Rows.Count - 1
                                        nextTime = selectedDocument.Document.Rows(rd)(0)
                                        If (newTime.Date = nextTime.Date) Then
                                            hodnota_dec += selectedDocument.Document.Rows(rd)(1)
                                            pocitadlo += 1
                                        ElseIf (newTime.Date < nextTime.Date) Then
                                            rd -= 1
                                            Exit For
                                        End If
                                    Next
                                    ' The scan starts on row rc, whose date is newTime.Date, so
                                    ' the count is at least one whenever this is reached.
                                    If (pocitadlo > 0) Then
                                        newRow(1) = (hodnota_dec / pocitadlo)
                                        hodnota_dec = 0
                                        pocitadlo = 0
                                    End If
                                    ' If no later date was met, the completed For leaves rd equal
                                    ' to the row count, so rc jumps past the end and the outer
                                    ' loop finishes after this row.
                                    rc = rd
                                Case 1
                                    'spocitam minimum
                                    Dim hodnota_min As Decimal = 9999999999999D
                                    Dim pocitadlo As Integer = 0
                                    Dim rd As Integer
                                    For rd = rc To selectedDocument.Document.Rows.Count - 1
                                        nextTime = selectedDocument.Document.Rows(rd)(0)
                                        If (newTime.Date = nextTime.Date) Then
                                            If (selectedDocument.Document.Rows(rd)(1) < hodnota_min) Then
                                                hodnota_min = selectedDocument.Document.Rows(rd)(1)
                                            End If
                                            pocitadlo += 1
                                        ElseIf (newTime.Date < nextTime.Date) Then
                                            rd -= 1
                                            Exit For
                                        End If
                                    Next
                                    If (pocitadlo > 0) Then
                                        newRow(1) = hodnota_min
                                        hodnota_min = 9999999999999D
                                        pocitadlo = 0
                                    End If
                                    rc = rd
                                Case 2
                                    'spocitam maximum
                                    Dim hodnota_max As Decimal = -9999999999999D
                                    Dim pocitadlo As Integer = 0
                                    Dim rd As Integer
                                    For rd = rc To selectedDocument.Document.Rows.Count - 1
                                        nextTime = selectedDocument.Document.Rows(rd)(0)
                                        If (newTime.Date = nextTime.Date) Then
                                            If (selectedDocument.Document.Rows(rd)(1) > hodnota_max) Then
                                                hodnota_max = selectedDocument.Document.Rows(rd)(1)
                                            End If
                                            pocitadlo += 1
                                        ElseIf (newTime.Date < nextTime.Date) Then
                                            rd -= 1
                                            Exit For
                                        End If
                                    Next
                                    If (pocitadlo > 0) Then
                                        newRow(1) = hodnota_max
                                        hodnota_max = -9999999999999D
                                        pocitadlo = 0
                                    End If
                                    rc = rd
                                Case 3
                                    'spocitam sumu
                                    Dim hodnota_sum As Decimal
                                    Dim pocitadlo As Integer = 0
                                    Dim rd As Integer
                                    For rd = rc To selectedDocument.Document.Rows.Count - 1
                                        nextTime = selectedDocument.Document.Rows(rd)(0)
                                        If (newTime.Date = nextTime.Date) Then
                                            hodnota_sum += selectedDocument.Document.Rows(rd)(1)
                                            pocitadlo += 1
                                        ElseIf (newTime.Date < nextTime.Date) Then
                                            rd -= 1
                                            Exit For
                                        End If
                                    Next
                                    If (pocitadlo > 0) Then
                                        newRow(1) = (hodnota_sum)
                                        hodnota_sum = 0
                                        pocitadlo = 0
                                    End If
                                    rc = rd
                            End Select
                            myArray.Rows.Add(newRow)
                        Next
                    Else
                        MessageBox.Show("(Edit.Transform.Hourly.ToDaily) Selected document (" & selectedDocument.DocumentName & ") is not HMS type of time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        main.Log_Reload("Error", "(Edit.Transform.Hourly.ToDaily) Selected document (" & selectedDocument.DocumentName & ") is not HMS type of time series.")
                    End If
                Else
                    MessageBox.Show("(Edit.Transform.Hourly.ToDaily) Selected document (" & selectedDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    main.Log_Reload("Error", "(Edit.Transform.Hourly.ToDaily) Selected document (" & selectedDocument.DocumentName & ") is not time series.")
                End If
            End If

            ' Only a non-empty result becomes a new document.
            If (myArray.Rows.Count > 0) Then
                'vytvorenie noveho okna pre data
                Dim ID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newDocName As String = ""
                ' The new name keeps the source name up to its first dot and appends the ID. For
                ' example, a source "Station.3" and ID 7 give "Station.7".
                Dim strArr() As String = zdroj_Nazov.Split(".")
                newDocName = strArr(0) & "." & ID
                Dim newDoc As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(ID, False, "Created", True, "Daily", newDocName, zdroj_ID, "Edit.Transform.Hourly.ToDaily", "", Now, "", zdroj_Nazov, myArray)
                My.Application.MyDocuments.Add(newDoc)
                ' The history entry links the new ID, the source name, this operation's name and
                ' the new document's name.
                Dim newProcessHistory As New MyDataClass.MyProcessingClass(ID, zdroj_Nazov, "Edit.Transform.Hourly.ToDaily", newDoc.DocumentName)
                My.Application.ProcessingHistory.Add(newProcessHistory)
                main.Log_Reload("OK", "Edit.Transform.Hourly.ToDaily")

                'vytvorim a odosielam spravu do Main
                Dim newWindow As New WindowContent
                ' The content and the tab both carry the document ID in Tag, which ties the docked
                ' view back to its entry in MyDocuments.
                newWindow.Tag = newDoc.DocumentID
                Dim DocumentContent As New AvalonDock.DocumentContent
                DocumentContent.Title = newDoc.DocumentName
                DocumentContent.Tag = newDoc.DocumentID
                ' The icon depends on the new document's DocumentType: the opened-document icon
                ' for "Opened", and the created-document icon for any other value.
                If (newDoc.DocumentType = "Opened") Then
                    DocumentContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    DocumentContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If
                DocumentContent.Content = newWindow
                DocumentContent.Show(main.myDockPanel)
                ' The data is loaded into the view by document ID after the tab is shown in the
                ' main dock panel.
                newWindow.ZobrazData(newDoc.DocumentID)
                DocumentContent.Focus()
                ' Closing, active-document changes and initialisation of the tab are all routed to
                ' the same main-window handler.
                AddHandler DocumentContent.Closing, AddressOf main.RibbonCommand_Window_CloseContextual
                AddHandler DocumentContent.IsActiveDocumentChanged, AddressOf main.RibbonCommand_Window_CloseContextual
                AddHandler DocumentContent.Initialized, AddressOf main.RibbonCommand_Window_CloseContextual
                ' The main window's document list and history views are refreshed so the new
                ' document and entry appear.
                main.DocumentList.Reload()
                main.ProcessesHistory.Reload()
            End If
        Next
        Me.Cursor = Input.Cursors.Arrow
        ' With the application-wide auto-close setting on, the window closes after a run;
        ' otherwise it stays open for another transformation.
        If (My.Application.FormAutoClose = True) Then
            Me.Close()
        End If
    End Sub
    Private Sub myWin_Edit_Transform_Hourly_ToDaily_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If (e.Key = Windows.Input.Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Windows.Input.Key.F5) Then
            ' F5 repeats the transformation; the handler does not use its sender or event
            ' arguments, so passing Nothing is harmless.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
End Class

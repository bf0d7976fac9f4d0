' Builds, for every selected time series whose SeriesType is the Hourly.png path, a new series
' with one value per calendar hour: the first, average, minimum, maximum or sum of that hour's
' samples, as chosen in cmb_ResultType. Button1_Click, also run by F5, first collects the indexes
' of all selected entries in My.Application.MyDocuments, then aggregates each one into its own
' Date/Value DataTable. Each non-empty result takes the next number from the shared
' PocitadloDocumentov counter. It is then added to MyDocuments and ProcessingHistory, logged, and
' opened in a docked tab, and the main window's document and history lists are reloaded. Escape or
' Button2 closes the window.
Imports System.Windows
Imports System.Data.SqlClient

''' <summary>
''' Interaction logic for myWin_Edit_Transform_HMS_ToHourly.xaml
''' </summary>
Partial Public Class myWin_Edit_Transfer_HMS_ToDaily

    ''' <summary>
    ''' Closes the window without processing anything.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the aggregation over all selected documents, producing at most one new document per
    ''' source document.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        'kontrola vstupov pri zadavani udajov
        If (cmb_ResultType.SelectedIndex < 0) Then
            MessageBox.Show("Select the transformation type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' The wait cursor stays on until every selected document has been handled, and is restored
        ' near the end of this method.
        Me.Cursor = System.Windows.Input.Cursors.Wait
        Dim zoznam_id As New List(Of Integer)
        Dim processed_document As DataTable
        Dim processed_document_source As String
        Dim processed_document_name As String
        Dim processed_document_count As Integer
        Dim window As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)

        ' Indexes are gathered before any result is appended to MyDocuments, so the documents
        ' created below are never picked up and processed in the same run.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected Then
                zoznam_id.Add(i)
            End If
        Next

        For j As Integer = 0 To zoznam_id.Count - 1
            processed_document = New DataTable
            Dim dokument = My.Application.MyDocuments(zoznam_id.Item(j))
            processed_document_source = ""
            processed_document_name = ""
            processed_document_count = -1
            processed_document = New DataTable("Series")
            Dim dataColumn01 As New DataColumn("Date")
            dataColumn01.DataType = System.Type.GetType("System.DateTime")
            processed_document.Columns.Add(dataColumn01)
            Dim dataColumn02 As New DataColumn("Value")
            dataColumn02.DataType = System.Type.GetType("System.Decimal")
            processed_document.Columns.Add(dataColumn02)

            ' A Nothing entry is skipped with no message, leaving the table empty so no document
            ' is created for it.
            If Not IsNothing(dokument) Then
                If dokument.IsSeries Then
                    ' Only this exact SeriesType string is accepted; any other series is reported
                    ' and logged below instead of being converted.
                    If dokument.SeriesType = "Pictures/MyData/Hourly.png" Then
                        processed_document_name = dokument.DocumentName
                        processed_document_source = dokument.DocumentSource

                        Dim datum1 As Date
                        Dim datum2 As Date
                        Dim count As Integer
                        Dim suma As Decimal
                        Dim suma2 As Decimal
                        Dim max As Decimal
                        Dim min As Decimal
                        Dim count3 As Integer
                        Dim i As Integer
                        ' Each pass of k starts a new hour group at row k, scans forward to the
                        ' end of that group, and then moves k to the group's last row so the
                        ' loop's own increment lands on the next hour. For example, with rows at
                        ' 10:15, 10:45 and 11:05, the first pass covers rows 0–1 and the second
                        ' starts at row 2.
                        For k As Integer = 0 To dokument.Document.Rows.Count - 1
                            Dim row As DataRow = processed_document.NewRow
                            ' The output Date is the full timestamp of the group's first sample,
                            ' for example 10:15, not a value truncated to the start of the hour.
                            row(0) = dokument.Document.Rows(k).Item(0)
                            datum1 = dokument.Document.Rows(k).Item(0)

                            Select Case cmb_ResultType.SelectedIndex
                                Case 0 'first
                                    count = 0
                                    ' Rows belong to the same group only while both the calendar
                                    ' day and the hour match, so samples of one hour must be
                                    ' contiguous (sorted by time). Otherwise the same hour yields
                                    ' several output rows.
                                    For i = k To dokument.Document.Rows.Count - 1
                                        datum2 = dokument.Document.Rows(i).Item(0)
                                        If (datum2.Date = datum1.Date And datum2.Hour = datum1.Hour) Then
                                            count = count + 1
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    If count > 0 Then
                                        ' The "first" mode keeps the value of the group's first
                                        ' row; count is always at least 1 because row k matches
                                        ' itself.
                                        row(1) = dokument.Document.Rows(k).Item(1)
                                        count = 0
                                        ' If the scan ran to the end of the table without Exit
                                        ' For, i equals Rows.Count here, so k becomes the last
                                        ' index and the outer loop finishes.
                                        k = i - 1
                                    End If
                                Case 1 'average
                                    count = 0
                                    For i = k To dokument.Document.Rows.Count - 1
                                        datum2 = dokument.Document.Rows(i).Item(0)
                                        If (datum2.Date = datum1.Date And datum2.Hour = datum1.Hour) Then
                                            ' suma2 is declared outside the k loop, so it carries
                                            ' between groups and depends on the reset after each
                                            ' average.
                                            suma2 = suma2 + dokument.Document.Rows(i).Item(1)
                                            count = count + 1
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    If count > 0 Then
                                        ' For values 2, 4 and 6 in one hour, suma2 is 12 and count
                                        ' is 3, giving 4.
                                        row(1) = suma2 / count
                                        suma2 = 0
                                        count = 0
                                        k = i - 1
                                    End If
                                Case 2 'minimum
                                    ' The minimum starts from this large sentinel so the first
                                    ' sample in the group replaces it; it is reset after each
                                    ' group.
                                    min = 9999999999999D
                                    count = 0
                                    For i = k To dokument.Document.Rows.Count - 1
                                        datum2 = dokument.Document.Rows(i).Item(0)
                                        If (datum2.Date = datum1.Date And datum2.Hour = datum1.Hour) Then
                                            If dokument.Document.Rows(i).Item(1) < min Then
                                                min = dokument.Document.Rows(i).Item(1)
                                            End If
                                            count = count + 1
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    If count > 0 Then
                                        row(1) = min
                                        min = 9999999999999D
                                        count = 0
                                        k = i - 1
                                    End If
                                Case 3 'maximum
                                    ' The maximum starts from the negative sentinel so the first
                                    ' sample replaces it; this mode counts with count3 instead of
                                    ' count.
                                    max = -9999999999999D
                                    count3 = 0
                                    For i = k To dokument.Document.Rows.Count - 1
                                        datum2 = dokument.Document.Rows(i).Item(0)
                                        If (datum2.Date = datum1.Date And datum2.Hour = datum1.Hour) Then
                                            If dokument.Document.Rows(i).Item(1) > max Then
                                                max = dokument.Document.Rows(i).Item(1)
                                            End If
                                            count3 = count3 + 1
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    If count3 > 0 Then
                                        row(1) = max
                                        max = -9999999999999D
                                        count3 = 0
                                        k = i - 1
                                    End If
                                Case 4 'sum
                                    count = 0
                                    For i = k To dokument.Document.Rows.Count - 1
                                        datum2 = dokument.Document.Rows(i).Item(0)
                                        If (datum2.Date = datum1.Date And datum2.Hour = datum1.Hour) Then
                                            ' suma also persists across groups and is zeroed right
                                            ' after its value is written, so each hour's sum
                                            ' starts at zero.
                                            suma = suma + dokument.Document.Rows(i).Item(1)
                                            count = count + 1
                                        Else
                                            Exit For
                                        End If
                                    Next
                                    If count > 0 Then
                                        row(1) = suma
                                        suma = 0
                                        count = 0
                                        k = i - 1
                                    End If
                            End Select

                            'vysledne data prida do nakopieroveho zaznamu i
                            processed_document.Rows.Add(row)
                        Next
                    Else
                        ' The rejected document produces no rows, so the creation block below is
                        ' skipped for it.
                        MessageBox.Show("(Edit.Transform.HMS.ToHourly) Selected document (" + dokument.DocumentName + ") is not HMS type of time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        window.Log_Reload("Error", "(Edit.Transform.HMS.ToHourly) Selected document (" + dokument.DocumentName + ") is not HMS type of time series.")
                    End If
                Else
                    MessageBox.Show("(Edit.Transform.HMS.ToHourly) Selected document (" + dokument.DocumentName + ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    window.Log_Reload("Error", "(Edit.Transform.HMS.ToHourly) Selected document (" + dokument.DocumentName + ") is not time series.")
                End If
            End If

            ' An empty result, from a rejected, missing or row-less document, creates no new
            ' document.
            If (processed_document.Rows.Count > 0) Then
                ' The shared counter is incremented once per created document, and its new value
                ' becomes both the document ID and the name suffix.
                processed_document_count = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                Dim processed_document_nameF As String = ""
                ' The new name is the text before the first dot plus the counter, for example
                ' "rain.csv" with counter 7 gives "rain.7".
                Dim filename As String() = processed_document_name.Split(".")
                processed_document_nameF = filename(0) + "." + CType(processed_document_count, String)
                ' The result is registered with type "Hourly", keeping the source document's
                ' source and original name alongside the new table.
                Dim doc = New MyDataClass.MyDocumentClass(processed_document_count, False, "Created", True, "Hourly", processed_document_nameF, processed_document_source, "Edit.Transform.HMS.ToHourly", "", Date.Now, "", processed_document_name, processed_document)
                My.Application.MyDocuments.Add(doc)

                ' Records which document was transformed by this operation into which new
                ' document.
                Dim his = New MyDataClass.MyProcessingClass(processed_document_count, processed_document_name, "Edit.Transform.HMS.ToHourly", doc.DocumentName)
                My.Application.ProcessingHistory.Add(his)

                window.Log_Reload("OK", "Edit.Transform.HMS.ToHourly")

                ' The content control and the dock tab are both tagged with the document ID so
                ' they can be matched back to MyDocuments.
                Dim wc = New WindowContent()
                wc.Tag = doc.DocumentID
                Dim docContent As New AvalonDock.DocumentContent
                docContent.Title = doc.DocumentName
                docContent.Tag = doc.DocumentID
                ' The icon depends on the document's type, which selects between the open and
                ' created document images.
                If doc.DocumentType = "Opened" Then
                    docContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    docContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                docContent.Content = wc
                docContent.Show(window.myDockPanel)
                ' Data is loaded into the content after the tab is shown in the main window's dock
                ' panel.
                wc.ZobrazData(doc.DocumentID)
                docContent.Focus()

                ' All three events route to the same main-window handler that closes the ribbon's
                ' contextual tab.
                AddHandler docContent.Closing, AddressOf window.RibbonCommand_Window_CloseContextual
                AddHandler docContent.IsActiveDocumentChanged, AddressOf window.RibbonCommand_Window_CloseContextual
                AddHandler docContent.Initialized, AddressOf window.RibbonCommand_Window_CloseContextual

                ' Reloads the main window's lists so the new document and history entry appear.
                window.DocumentList.Reload()
                window.ProcessesHistory.Reload()
            End If
        Next ' koniec cyklu
        Me.Cursor = System.Windows.Input.Cursors.Arrow

        ' When FormAutoClose is set, the window closes after each run; otherwise it stays open for
        ' another transformation.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts: Escape closes the window, and F5 runs the transformation.
    ''' </summary>
    Private Sub myWin_Edit_Transfer_HMS_ToDaily_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If (e.Key = Input.Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Input.Key.F5) Then
            ' Passes Nothing because Button1_Click uses neither sender nor e.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
End Class

' Builds weekly time series from every selected daily series document. The Button1 handler reads
' the shared application document list, keeps the selected entries and checks that each one is a
' series whose SeriesType matches the daily marker. It then steps through the rows seven at a time
' and fills a new Date/Value table using the aggregation chosen in cmb_ResultType. Each result
' that has rows becomes a new document with a processing-history entry, opens in a new dock tab,
' and the main window's lists are reloaded. Escape closes the window and F5 runs the
' transformation again.
Imports System
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Class myWin_Edit_Transform_Daily_ToWeekly

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click

        ' A selection is required because the Select Case below has no branch for index -1, so
        ' every output value would be left empty.
        If cmb_ResultType.SelectedIndex < 0 Then
            MessageBox.Show("Select the transformation type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        ' Selected indexes are collected before any work starts, so documents appended to
        ' MyDocuments during the loop are not processed in the same run.
        Dim ndx As New List(Of Integer)
        Dim MW As MainWindow = Application.Current.MainWindow

        For I = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(I).IsSelected = True Then ndx.Add(I)
        Next

        For I = 0 To ndx.Count - 1

            Dim dt1 As New DataTable
            Dim dc1, dc2 As DataColumn
            Dim dr As DataRow

            Dim dc As MyDataClass.MyDocumentClass = My.Application.MyDocuments(ndx(I))

            Dim Doc1Name, Doc1Source As String
            Dim Doc1Cur As Integer

            Doc1Name = ""
            Doc1Source = ""
            Doc1Cur = -1

            ' Each selected document gets its own fresh result table with a DateTime Date column
            ' and a Decimal Value column.
            dt1 = New DataTable("Series")
            dc1 = New DataColumn("Date")
            dc1.DataType = System.Type.GetType("System.DateTime")
            dt1.Columns.Add(dc1)
            dc2 = New DataColumn("Value")
            dc2.DataType = System.Type.GetType("System.Decimal")
            dt1.Columns.Add(dc2)

            ' A Nothing entry is skipped without a message. A document that is not a series, or
            ' not daily, gets a message box and a log line, and its table stays empty, so no
            ' document is created for it.
            If IsNothing(dc) = False Then
                If dc.IsSeries Then
                    If dc.SeriesType = "Pictures/MyData/Daily.png" Then

                        Doc1Name = dc.DocumentName
                        Doc1Source = dc.DocumentSource

                        ''Do the job
                        Dim RecNo As Integer
                        ' One output row is made for each seventh input row (L = 0, 7, 14, ...)
                        ' and carries that row's date. With 10 rows, only L = 0 and L = 7 are
                        ' used, so the trailing partial week still yields a row.
                        For L = 0 To dc.Document.Rows.Count - 1 Step 7

                            dr = dt1.NewRow
                            dr(0) = dc.Document.Rows(L)(0)
                            Dim D1 As Date = dc.Document.Rows(L)(0)

                            Select Case cmb_ResultType.SelectedIndex

                                Case 0
                                    dr(1) = dc.Document.Rows(L)(1)
                                Case 1
                                    Dim xx As Integer = 0
                                    Dim yy As Decimal
                                    ' The window covers the rows from three before to three after
                                    ' L. A row counts only if it lies inside the table and its
                                    ' date equals D1 plus Lead days, so gaps in the dates or
                                    ' out-of-order rows drop out of the window.
                                    For Lead = -3 To 3
                                        If (L + Lead >= 0) And (L + Lead <= dc.Document.Rows.Count - 1) Then
                                            If dc.Document.Rows(L + Lead)(0) = D1.AddDays(Lead) Then
                                                yy = yy + dc.Document.Rows(L + Lead)(1)
                                                xx += 1
                                            End If
                                        End If
                                    Next

                                    ' The centre row (Lead = 0) always matches its own date, so xx
                                    ' is at least 1 and a value is always written.
                                    If xx > 0 Then
                                        dr(1) = yy / xx
                                        ' yy has no initializer, and Visual Basic keeps such a
                                        ' loop-body local between passes of the L loop, so it must
                                        ' be cleared here. xx is reset by its own initializer.
                                        yy = 0
                                        xx = 0
                                    End If

                                Case 2
                                    ' This branch keeps the smallest matched value. It starts from
                                    ' a large number so that the first matched day replaces it.
                                    ' dr(1) is rewritten after every lead, and the value written
                                    ' after Lead = 3 is the one that stays.
                                    Dim Max As Decimal = 9999999999999
                                    Dim xx As Integer = 0
                                    For Lead = -3 To 3
                                        If (L + Lead >= 0) And (L + Lead <= dc.Document.Rows.Count - 1) Then
                                            If dc.Document.Rows(L + Lead)(0) = D1.AddDays(Lead) Then
                                                If dc.Document.Rows(L + Lead)(1) < Max Then
                                                    Max = dc.Document.Rows(L + Lead)(1)
                                                End If
                                                xx += 1
                                            End If
                                        End If
                                        If xx > 0 Then
                                            dr(1) = Max
                                        End If
                                    Next
                                Case 3
                                    ' This branch keeps the largest matched value. It starts from
                                    ' a large negative number, and the value written after the
                                    ' final lead is the one that stays.
                                    Dim Min As Decimal = -9999999999999
                                    Dim xx As Integer = 0
                                    For Lead = -3 To 3
                                        If (L + Lead >= 0) And (L + Lead <= dc.Document.Rows.Count - 1) Then
                                            If dc.Document.Rows(L + Lead)(0) = D1.AddDays(Lead) Then
                                                If dc.Document.Rows(L + Lead)(1) > Min Then
                                                    Min = dc.Document.Rows(L + Lead)(1)
                                                End If
                                                xx += 1
                                            End If
                                        End If
                                        If xx > 0 Then
                                            dr(1) = Min
                                        End If
                                    Next
                                ' This branch sums the matched days. For seven matched days valued
                                ' 1 to 7, it gives 28, where branch 1 gives the mean, 4.
                                Case 4
                                    Dim yy As Decimal
                                    Dim xx As Integer = 0
                                    For Lead = -3 To 3
                                        If (L + Lead >= 0) And (L + Lead <= dc.Document.Rows.Count - 1) Then
                                            If dc.Document.Rows(L + Lead)(0) = D1.AddDays(Lead) Then
                                                yy = yy + dc.Document.Rows(L + Lead)(1)
                                                xx += 1
                                            End If
                                        End If
                                    Next

                                    If xx > 0 Then
                                        dr(1) = yy
                                        yy = 0
                                    End If
                            End Select

                            dt1.Rows.Add(dr)
                        Next

                    Else
                        MessageBox.Show("(Edit.Transform.Daily.ToWeekly) Selected document (" + dc.DocumentName + ") is not daily type of time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        MW.Log_Reload("Error", "(Edit.Transform.Daily.ToWeekly) Selected document (" + dc.DocumentName + ") is not daily type of time series.")
                    End If
                Else
                    MessageBox.Show("(Edit.Transform.Daily.ToWeekly) Selected document (" + dc.DocumentName + ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MW.Log_Reload("Error", "(Edit.Transform.Daily.ToWeekly) Selected document (" + dc.DocumentName + ") is not time series.")
                End If
            End If

            ' Only a result with rows is published. In practice, that means a daily series with at
            ' least one row.
            If dt1.Rows.Count > 0 Then

                ' The global document counter is raised, and its new value serves as both the
                ' document ID and the name suffix.
                Dim DocCount As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1

                Dim DocCreatedName As String = ""
                ' The new name is the source name up to its first dot, followed by the ID. For
                ' example, "Sales.txt" with the counter at 4 becomes "Sales.5".
                Dim tmp_names() As String = Doc1Name.Split("."c)
                DocCreatedName = tmp_names(0) & "." & DocCount

                ' The new document records the source document's name and source, together with
                ' the operation label.
                Dim OK1 As New MyDataClass.MyDocumentClass(DocCount, False, "Created", True, "Weekly", DocCreatedName, Doc1Source, "Edit.Transform.Daily.ToWeekly", "", Date.Now, "", Doc1Name, dt1)
                My.Application.MyDocuments.Add(OK1)

                Dim OK2 As New MyDataClass.MyProcessingClass(DocCount, Doc1Name, "Edit.Transform.Daily.ToWeekly", OK1.DocumentName)
                My.Application.ProcessingHistory.Add(OK2)

                MW.Log_Reload("OK", "Edit.Transform.Daily.ToWeekly")

                ' The view and the dock tab are both tagged with the document ID, which ties them
                ' to the new document.
                Dim obsah1 As New WindowContent
                obsah1.Tag = OK1.DocumentID

                Dim d As New AvalonDock.DocumentContent
                d.Title = OK1.DocumentName
                d.Tag = OK1.DocumentID

                If OK1.DocumentType = "Opened" Then
                    d.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    d.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                d.Content = obsah1
                d.Show(MW.myDockPanel)
                obsah1.ZobrazData(OK1.DocumentID)
                d.Focus()

                ' The main window's contextual-ribbon handler is attached to the tab's closing,
                ' activation-change and initialization events.
                AddHandler d.Closing, AddressOf MW.RibbonCommand_Window_CloseContextual
                AddHandler d.IsActiveDocumentChanged, AddressOf MW.RibbonCommand_Window_CloseContextual
                AddHandler d.Initialized, AddressOf MW.RibbonCommand_Window_CloseContextual

                ' Both lists are reloaded so that the new document and its history entry become
                ' visible.
                MW.DocumentList.Reload()
                MW.ProcessesHistory.Reload()

            End If

        Next

        Me.Cursor = Cursors.Arrow
        ' When auto-close is enabled, the window closes after all selected documents have been
        ' handled.
        If My.Application.FormAutoClose = True Then Me.Close()

    End Sub

    Private Sub myWin_Edit_Transform_Daily_ToWeekly_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            ' F5 reruns the transformation with Nothing arguments, which the click handler never
            ' reads.
            Button1_Click(Nothing, Nothing)
        End If

    End Sub

End Class

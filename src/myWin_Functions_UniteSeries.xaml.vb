' Builds new series documents by keeping, from each chosen series, only the rows whose dates also
' appear in one reference series. On load the combo box lists every series document, and picking
' one fills the checklist with the remaining series. Button1 (or F5) runs the join and registers
' each non-empty result in the shared My.Application state: the document list, the document
' counter and the processing history. It then opens each result in a new tab of the main window's
' dock panel.
Imports System.Windows
Imports System.Windows.Input
Imports AvalonDock


Public Class myWin_Functions_UniteSeries

#Region " SPECIAL BUTTONS "

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Escape closes the window, and F5 runs the same unification as Button1.
    ''' </summary>
    Private Sub myWin_Functions_UniteSeries_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            ' Nothing is passed for both arguments; Button1_Click never reads sender or e.
            Button1_Click(Nothing, Nothing)
        End If

    End Sub

#End Region

    Private Sub myWin_Functions_UniteSeries_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded


        'Naplní sa zoznam rád
        Dim myDocuments As New List(Of String)
        ' Only documents flagged IsSeries are offered, and later steps find documents again by
        ' these names.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries Then
                myDocuments.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        cmb_UniteDocument.ItemsSource = myDocuments

    End Sub

    ''' <summary>
    ''' Rebuilt on every selection so the reference series never appears among the series it is
    ''' compared with.
    ''' </summary>
    Private Sub cmb_UniteDocument_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cmb_UniteDocument.SelectionChanged

        'Naplní sa zoznam rád PRE CHECKED
        Dim myDocuments As New List(Of String)
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries And _
                My.Application.MyDocuments(i).DocumentName <> cmb_UniteDocument.SelectedItem Then
                myDocuments.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        chlb_SelectedDocuments.ItemsSource = myDocuments

    End Sub


    ''' <summary>
    ''' Validates the selection, resolves the chosen names back to document objects, and builds one
    ''' result table per checked document.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click

        'Kontrola
        If cmb_UniteDocument.SelectedIndex < 0 Then
            MessageBox.Show("Select unification document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        ElseIf chlb_SelectedDocuments.CheckedItems.Count = 0 Then
            MessageBox.Show("Select documents for comparing.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        Else
            Me.Cursor = Cursors.Wait
        End If


        'Nájdem UNIFIKAČNÝ Document
        Dim uniDocument As System.Data.DataTable
        ' The first document whose name matches the combo selection becomes the reference table.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentName = cmb_UniteDocument.SelectedItem Then
                uniDocument = My.Application.MyDocuments(i).Document
                Exit For
            End If
        Next

        'Vytvorí zoznam komparačných documentov
        Dim cmpDocumets As New List(Of MyDataClass.MyDocumentClass)
        ' Each checked name maps to the first document with that name, so cmpDocumets keeps the
        ' checklist order.
        For i As Integer = 0 To chlb_SelectedDocuments.CheckedItems.Count - 1
            For k As Integer = 0 To My.Application.MyDocuments.Count - 1
                If chlb_SelectedDocuments.CheckedItems(i) = My.Application.MyDocuments(k).DocumentName Then
                    cmpDocumets.Add(My.Application.MyDocuments(k))
                    Exit For
                End If
            Next
        Next

        ' If no reference document was found, nothing is created and only the cursor is reset at
        ' the end.
        If Not IsNothing(uniDocument) And _
            Not IsNothing(cmpDocumets) Then

            'Each DOCUMENT       
            For z As Integer = 0 To cmpDocumets.Count - 1
                Dim sourceName As String = cmpDocumets(z).DocumentName
                Dim sourceSource As String = cmpDocumets(z).DocumentSource

                Dim mainWin As MainWindow = CType(Application.Current.MainWindow, MainWindow)

                'Create result DOCUMENT
                Dim resultDocument As New System.Data.DataTable
                ' The result table is a fresh "Series" table with a DateTime "Date" column and a
                ' Decimal "Value" column, whatever the source columns hold.
                resultDocument = New System.Data.DataTable("Series")
                Dim column1 As New System.Data.DataColumn("Date")
                column1.DataType = System.Type.GetType("System.DateTime")
                resultDocument.Columns.Add(column1)
                Dim column2 As New DataColumn("Value")
                column2.DataType = System.Type.GetType("System.Decimal")
                resultDocument.Columns.Add(column2)

                ' lastIndex lets each search resume where the last match was found. This works
                ' only when both tables are sorted by ascending date in column 0.
                Dim lastIndex As Integer = 0
                For i As Integer = 0 To uniDocument.Rows.Count - 1
                    Dim uniDate As Date = uniDocument.Rows(i)(0)

                    For k As Integer = lastIndex To cmpDocumets(z).Document.Rows.Count - 1
                        ' Worked example: reference dates 1, 2, 4 against compared dates 1, 3, 4.
                        ' Date 1 matches at k=0. For date 2 the scan hits 3 > 2 and stops. Date 4
                        ' matches at k=2, so the result holds dates 1 and 4 with the compared
                        ' values.
                        If cmpDocumets(z).Document.Rows(k)(0) = uniDate Then
                            ' lastIndex is set to the matched row, not the next one, so that row
                            ' is checked again for the next reference date.
                            lastIndex = k

                            Dim newRow As System.Data.DataRow = resultDocument.NewRow
                            newRow.Item(0) = uniDate
                            newRow.Item(1) = cmpDocumets(z).Document.Rows(k)(1)
                            resultDocument.Rows.Add(newRow)

                            Exit For
                        ElseIf cmpDocumets(z).Document.Rows(k)(0) > uniDate Then
                            Exit For
                        End If
                    Next
                Next

                'ADD
                If resultDocument.Rows.Count > 0 Then
                    'Inkrementujem DocumentsCounter
                    My.Application.PocitadloDocumentov += 1

                    'Vytvorím DocumentName
                    Dim DocName As String = ""
                    ' The name is the text before the first dot plus the new counter. For example,
                    ' "Sales.3" with the counter at 7 becomes "Sales.7".
                    Dim spliter() As String = sourceName.Split(".")
                    DocName = spliter(0) & "." & CStr(My.Application.PocitadloDocumentov)

                    'Vytvorím MyDocument
                    Dim myDocument As New TS_Editor.MyDataClass.MyDocumentClass(My.Application.PocitadloDocumentov, False, "Created", True, Nothing, DocName, sourceSource, "Functions.UniteSeries", "", Date.Now, "", sourceName, resultDocument)
                    My.Application.MyDocuments.Add(myDocument)

                    'Add to History
                    Dim _processHistory As New TS_Editor.MyDataClass.MyProcessingClass(My.Application.PocitadloDocumentov, sourceName, "Functions.UniteSeries", myDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(_processHistory)

                    'Log
                    mainWin.Log_Reload("OK", "Functions.UniteSeries")

                    'VYTVORENIE NOVÉHO TABU
                    Dim newContent As WindowContent = New WindowContent
                    ' Both the tab and its content are tagged with DocumentID, which ties them to
                    ' the stored document.
                    newContent.Tag = myDocument.DocumentID
                    Dim newTab As Avalondock.DocumentContent = New Avalondock.DocumentContent
                    newTab.Title = myDocument.DocumentName
                    newTab.Tag = myDocument.DocumentID
                    newTab.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    newTab.Content = newContent
                    newTab.Show(mainWin.myDockPanel)
                    ' The data is loaded only after the tab has been shown in the dock panel.
                    newContent.ZobrazData(myDocument.DocumentID)
                    newTab.Focus()

                    'Handle app's focus lost/got events
                    AddHandler newTab.Closing, AddressOf mainWin.RibbonCommand_Window_CloseContextual
                    AddHandler newTab.IsActiveDocumentChanged, AddressOf mainWin.RibbonCommand_Window_CloseContextual
                    AddHandler newTab.Initialized, AddressOf mainWin.RibbonCommand_Window_CloseContextual

                    'Reload
                    mainWin.DocumentList.Reload()
                    mainWin.ProcessesHistory.Reload()
                End If

            Next

            Me.Cursor = Cursors.Arrow

            ' When FormAutoClose is set, the window closes once all checked documents have been
            ' processed.
            If My.Application.FormAutoClose Then
                Me.Close()
            End If

        End If

        ' Also resets the cursor on the path where no reference document was found.
        Me.Cursor = Cursors.Arrow

    End Sub


End Class

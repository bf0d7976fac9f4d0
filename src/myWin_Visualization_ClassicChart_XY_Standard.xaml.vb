' Builds a combined table from the series documents in My.Application.MyDocuments. The user picks
' one series whose dates and values form the X columns, then checks other series whose values are
' matched to those dates by a forward merge scan. The Loaded handler fills the X combo, and each X
' selection refills the Y check list with the remaining series. The compute button, also reachable
' through F5, checks both choices and builds the table. It then registers the table as a new
' document with a processing history entry and opens it in the main window's docking panel.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class myWin_Visualization_ClassicChart_XY_Standard


    ''' <summary>
    ''' Escape closes the window. F5 reruns the compute handler with Nothing arguments, which it
    ''' never reads, so the key and the button behave the same.
    ''' </summary>
    Private Sub myWin_Visualization_ClassicChart_XY_Standard_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button1_Click(Nothing, Nothing)
        Else

        End If
    End Sub

    ''' <summary>
    ''' Only documents flagged IsSeries are offered. The combo items are names, so later lookups go
    ''' back by DocumentName and take the first document with that name.
    ''' </summary>
    Private Sub myWin_Visualization_ClassicChart_XY_Standard_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim FilteredListOfDocs = New List(Of String)
        For DocIndex = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(DocIndex).IsSeries = True Then
                FilteredListOfDocs.Add(My.Application.MyDocuments.Item(DocIndex).DocumentName)
            End If
        Next

        cmb_ResultType.ItemsSource = FilteredListOfDocs
    End Sub
   
    ''' <summary>
    ''' Rebuilds the Y candidates on every X change and leaves out the chosen X document, so a
    ''' series is never offered against itself.
    ''' </summary>
    Private Sub cmb_ResultType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_ResultType.SelectionChanged
        Dim FilteredListOfDocs = New List(Of String)
        For DocIndex = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(DocIndex).IsSeries = True And My.Application.MyDocuments.Item(DocIndex).DocumentName <> cmb_ResultType.SelectedItem.ToString Then
                FilteredListOfDocs.Add(My.Application.MyDocuments.Item(DocIndex).DocumentName)
            End If
        Next

        chlb_Yaxis.ItemsSource = FilteredListOfDocs
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Both checks run before the wait cursor is set, so an early exit leaves the cursor
        ' unchanged.
        If cmb_ResultType.SelectedIndex < 0 Then
            MessageBox.Show("Select the document for the axis X.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If chlb_Yaxis.CheckedItems.Count <= 0 Then
            MessageBox.Show("Select the document(s) for the axis Y.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Me.Cursor = Cursors.Wait

        'VLASTNÝ VÝPOČET ----------------------------------------------------------------------------------------------

        Dim DocumentX As MyDataClass.MyDocumentClass = Nothing
        Dim DocumentName As String
        Dim DocumentSource As String
        Dim DocList_Series = New List(Of MyDataClass.MyDocumentClass)

        For Index = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments.Item(Index).DocumentName = cmb_ResultType.SelectedItem.ToString Then
                DocumentX = My.Application.MyDocuments.Item(Index)
                Exit For
            End If
        Next

        For CheckIndex = 0 To chlb_Yaxis.CheckedItems.Count - 1
            For Index = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments.Item(Index).DocumentName = chlb_Yaxis.CheckedItems.Item(CheckIndex).ToString Then
                    DocList_Series.Add(My.Application.MyDocuments.Item(Index))
                    Exit For
                End If
            Next
        Next

        DocumentName = DocumentX.DocumentName
        DocumentSource = DocumentX.DocumentSource
        Dim mainForm = CType(System.Windows.Application.Current.MainWindow, MainWindow)

        Dim DataTable1 As DataTable
        DataTable1 = New DataTable
        DataTable1 = New DataTable("Series")

        Dim Column1 = New DataColumn("Date")
        Column1.DataType = System.Type.GetType("System.DateTime")
        DataTable1.Columns.Add(Column1)

        Dim Column2 = New DataColumn("Value")
        Column2.DataType = System.Type.GetType("System.Decimal")
        DataTable1.Columns.Add(Column2)

        ' Copies the first two columns of the X document, a date and a value, in their original
        ' row order; that order drives the merge below.
        For RowIndex = 0 To DocumentX.Document.Rows.Count - 1
            Dim NewRow = DataTable1.NewRow
            NewRow(0) = DocumentX.Document.Rows.Item(RowIndex).Item(0)
            NewRow(1) = DocumentX.Document.Rows.Item(RowIndex).Item(1)
            DataTable1.Rows.Add(NewRow)
        Next
        ' Renames the value column to the X document's name, so column 1 holds the X series and
        ' each later column holds a Y series.
        DataTable1.Columns.Item(1).ColumnName = DocumentX.DocumentName

        'Pridanie stĺpcov podľa DocList_Series Documentov
        For DocIndex = 0 To DocList_Series.Count - 1
            Dim Column = New DataColumn(DocList_Series.Item(DocIndex).DocumentName)
            Column.DataType = System.Type.GetType("System.Decimal")
            DataTable1.Columns.Add(Column)
        Next

        'Vyplnanie DataTable1
        For ColumnIndex = 2 To DataTable1.Columns.Count - 1
            ' ID_first_Search keeps the scan position in the Y series between X rows, so each Y
            ' series is read forward and not from its start. Matches are found only when both
            ' series are in ascending date order. Example with X dates 1, 2, 3 and Y dates 1, 3:
            ' date 1 matches at index 0. Date 2 meets 3 at index 1, which is later, so the
            ' position falls back to 0 and the cell stays empty. Date 3 then matches at index 1.
            Dim ID_first_Search As Integer = 0
            For RowIndex = 0 To DataTable1.Rows.Count - 1
                Dim SearchDate = CType(DataTable1.Rows.Item(RowIndex).Item(0), Date)
                For RowIndex_DocList = ID_first_Search To DocList_Series.Item(ColumnIndex - 2).Document.Rows.Count - 1
                    If DocList_Series.Item(ColumnIndex - 2).Document.Rows.Item(RowIndex_DocList).Item(0) = SearchDate Then
                        DataTable1.Rows.Item(RowIndex).Item(ColumnIndex) = DocList_Series.Item(ColumnIndex - 2).Document.Rows.Item(RowIndex_DocList).Item(1)
                        ID_first_Search = RowIndex_DocList
                        Exit For
                    ElseIf DocList_Series.Item(ColumnIndex - 2).Document.Rows.Item(RowIndex_DocList).Item(0) > SearchDate Then
                        ' Stepping back one row, clamped at zero, lets the next X date restart
                        ' just before the later Y date.
                        ID_first_Search = RowIndex_DocList - 1
                        If ID_first_Search < 0 Then
                            ID_first_Search = 0
                            Exit For
                        Else
                            Exit For
                        End If
                    End If
                Next
            Next
        Next


        ' A new document is made only when the X series had rows; otherwise nothing is registered
        ' or shown.
        If DataTable1.Rows.Count > 0 Then
            'VYTVORENIE NOVÉHO DOCUMENTU --------------------------------------------------------------------------------------------------
            Dim NewDocumentID = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            ' The new name keeps the X name up to its first dot and appends the new ID, so
            ' "Sales.3" with ID 7 becomes "Sales.7".
            Dim SplitedDocumentName = DocumentX.DocumentName.Split(CType(".", Char))
            Dim SplitedNewDocumentName = SplitedDocumentName(0) & "." & NewDocumentID
            Dim NewDocument = New MyDataClass.MyDocumentClass(NewDocumentID, False, "Created", False, Nothing, SplitedNewDocumentName, DocumentSource, "Visualization.StandardCharts.XY", "", Date.Now, "", DocumentName, DataTable1)
            My.Application.MyDocuments.Add(NewDocument)

            Dim m As New MyDataClass.MyProcessingClass(NewDocumentID, DocumentName, "Visualization.StandardCharts.XY", NewDocument.DocumentName)
            My.Application.ProcessingHistory.Add(m)

            mainForm.Log_Reload("OK", "Visualization.StandardCharts.XY")


            ' The content control and the dock tab both carry the document ID in Tag, tying the
            ' tab to its entry in MyDocuments.
            Dim UC = New WindowContent
            UC.Tag = NewDocument.DocumentID

            Dim doc = New AvalonDock.DocumentContent
            doc.Title = NewDocument.DocumentName
            doc.Tag = NewDocument.DocumentID
            doc.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            doc.Content = UC
            doc.Show(mainForm.myDockPanel)
            UC.ZobrazData(NewDocument.DocumentID)
            doc.Focus()
            ' The same main window handler runs when the tab closes, when its active state changes
            ' and when it is initialized.
            AddHandler doc.Closing, AddressOf mainForm.RibbonCommand_Window_CloseContextual
            AddHandler doc.IsActiveDocumentChanged, AddressOf mainForm.RibbonCommand_Window_CloseContextual
            AddHandler doc.Initialized, AddressOf mainForm.RibbonCommand_Window_CloseContextual

            ' Refreshes the main window's document list and history views so the new document and
            ' its processing step appear.
            mainForm.DocumentList.Reload()
            mainForm.ProcessesHistory.Reload()

        Else
            ' Do nothing
        End If

        Me.Cursor = Cursors.Arrow

        ' With FormAutoClose set, the dialog closes after each run; otherwise it stays open for
        ' another run, for example through F5.
        If My.Application.FormAutoClose = True Then
            Me.Close()
        Else
            'Do nothing
        End If
    End Sub
End Class

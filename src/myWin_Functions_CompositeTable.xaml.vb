' Builds a composite table from two or more series documents picked in a checklist, lining their
' values up on one shared time grid. Button3 can fill the start and end pickers from the data
' range, and Button1 (also F5) checks the inputs and builds a DataTable with a Date column plus
' one decimal column per document. The table is saved as a new document, logged in the processing
' history and shown in a new docked pane wired to main window handlers.
Imports System
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class myWin_Functions_CompositeTable
    Private Sub myWin_Functions_CompositeTable_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Passing Nothing is enough because the generate handler never reads its sender or
            ' event arguments.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Functions_CompositeTable_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Only series documents are offered, and their names are what the checklist holds, so the
        ' other handlers find documents again by matching DocumentName.
        Dim DocList As New List(Of String)

        Dim I As Integer
        For I = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(I).IsSeries Then
                DocList.Add(My.Application.MyDocuments(I).DocumentName)
            End If
        Next
        Me.chlb_Documents.ItemsSource = DocList
    End Sub

    ''' <summary>
    ''' Sets the pickers to the earliest first time and the latest last time across the checked
    ''' documents, e.g. 08:00–12:00 and 10:00–14:00 give 08:00 and 14:00.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Cursor = Cursors.Wait

        If chlb_Documents.CheckedItems.Count = 0 Then
            System.Windows.MessageBox.Show("Select documents from the list.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        Dim dt As DataTable
        Dim DateStart, DateEnd As DateTime

        Dim indexDOC, indexITM As Integer
        ' Takes the first document whose name matches each checked item, then resets dt so a name
        ' with no match does not reuse the previous table.
        For indexDOC = 0 To chlb_Documents.CheckedItems.Count - 1
            For indexITM = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(indexITM).DocumentName = chlb_Documents.CheckedItems(indexDOC) Then
                    dt = My.Application.MyDocuments(indexITM).Document
                    Exit For
                End If
            Next
            If Not IsNothing(dt) Then
                ' An unassigned DateTime equals Nothing, so the first table found sets the value
                ' and later tables can only widen the range.
                If DateStart = Nothing Then
                    ' Expects time in column 0 with rows in ascending order, since only the first
                    ' and last rows are read.
                    DateStart = dt.Rows(0).Item(0)
                Else
                    If DateStart > dt.Rows(0).Item(0) Then
                        DateStart = dt.Rows(0).Item(0)
                    End If
                End If
                If DateEnd = Nothing Then
                    DateEnd = dt.Rows(dt.Rows.Count - 1).Item(0)
                Else
                    If DateEnd < dt.Rows(dt.Rows.Count - 1).Item(0) Then
                        DateEnd = dt.Rows(dt.Rows.Count - 1).Item(0)
                    End If
                End If
            End If
            dt = Nothing
        Next
        If Not IsNothing(DateStart) Then
            Me.DateStart.Value = DateStart
        End If
        If Not IsNothing(DateEnd) Then
            Me.DateEnd.Value = DateEnd
        End If

        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' The checks run in order and each one stops at its own message: start set, end set, start
        ' before end, start not equal to end, at least two documents checked.
        If IsNothing(DateStart.Value) Then
            System.Windows.MessageBox.Show("Define the start time for the composite table.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If IsNothing(DateEnd.Value) Then
            System.Windows.MessageBox.Show("Define the end time for the composite table.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If DateStart.Value > DateEnd.Value Then
            System.Windows.MessageBox.Show("Defined end time must be higher that the start time.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If DateStart.Value = DateEnd.Value Then
            System.Windows.MessageBox.Show("Defined start and end time cannot be equal.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If chlb_Documents.CheckedItems.Count < 2 Then
            System.Windows.MessageBox.Show("Select 2 or more documents for composite table generation.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        Dim MainWin As MainWindow = Application.Current.MainWindow

        Dim dt As New DataTable

        Dim i As Integer
        Dim dtCol As DataColumn

        dt = New DataTable("Series")
        dtCol = New DataColumn("Date") : dtCol.DataType = Type.GetType("System.DateTime") : dt.Columns.Add(dtCol)

        Dim SelectedDocuments As New List(Of MyDataClass.MyDocumentClass)
        Dim indexDOC, indexITM As Integer
        For indexDOC = 0 To chlb_Documents.CheckedItems.Count - 1
            For indexITM = 0 To My.Application.MyDocuments.Count - 1
                ' Unlike the range lookup, this match also needs IsSeries, so only series
                ' documents become columns.
                If My.Application.MyDocuments(indexITM).DocumentName = chlb_Documents.CheckedItems(indexDOC) And My.Application.MyDocuments(indexITM).IsSeries Then
                    SelectedDocuments.Add(My.Application.MyDocuments(indexITM))
                    Exit For
                End If
            Next
        Next
        If SelectedDocuments.Count > 0 Then
            For i = 0 To SelectedDocuments.Count - 1
                ' Each value column is named after its document and sits at index i + 1, after
                ' Date.
                dtCol = New DataColumn(SelectedDocuments(i).DocumentName) : dtCol.DataType = Type.GetType("System.Decimal") : dt.Columns.Add(dtCol)
            Next


            'Default sample interval is equal to first sample interval in first selected serie
            Dim exportNazov, exportSource As String
            exportNazov = SelectedDocuments(0).DocumentName
            exportSource = SelectedDocuments(0).DocumentSource

            Dim GeneratedDateStart, GeneratedDateEnd As DateTime
            GeneratedDateStart = Me.DateStart.Value
            GeneratedDateEnd = Me.DateEnd.Value

            If SelectedDocuments(0).Document.Rows.Count < 2 Then
                System.Windows.MessageBox.Show("The first selected series must contain at least two rows.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If
            ' The first two rows of the first document seed the interval; the loop below can only
            ' lower it.
            Dim SampleInterval As TimeSpan = SelectedDocuments(0).Document.Rows(1).Item(0) - SelectedDocuments(0).Document.Rows(0).Item(0)

            'Find minimal sample interval
            Dim j As Integer
            ' Finds the smallest gap between neighbouring rows in all selected documents, e.g. one
            ' series every 10 minutes and one every 15 minutes gives a 10 minute grid.
            For i = 0 To SelectedDocuments.Count - 1
                For j = 1 To SelectedDocuments(i).Document.Rows.Count - 1
                    If SampleInterval > SelectedDocuments(i).Document.Rows(j).Item(0) - SelectedDocuments(i).Document.Rows(j - 1).Item(0) Then
                        SampleInterval = SelectedDocuments(i).Document.Rows(j).Item(0) - SelectedDocuments(i).Document.Rows(j - 1).Item(0)
                    End If
                Next
            Next

            ' A zero or negative gap comes from rows out of time order or a repeated time, and
            ' stepping by it would never reach the end time.
            If SampleInterval <= TimeSpan.Zero Then
                System.Windows.MessageBox.Show("Selected series must have rows in ascending time order without repeated times.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Me.Cursor = Cursors.Arrow
                Exit Sub
            End If

            Dim GeneratedDate As DateTime
            GeneratedDate = GeneratedDateStart
            Dim row As DataRow
            ' The grid includes the end time when it falls on a step, e.g. 08:00 to 09:00 at 10
            ' minutes gives 7 rows.
            Do While GeneratedDate <= GeneratedDateEnd
                row = dt.NewRow
                row.Item(0) = GeneratedDate
                dt.Rows.Add(row)
                GeneratedDate = GeneratedDate + SampleInterval
            Loop

            Dim PositionForFind As Decimal
            Dim PositionForFindInDoc As Integer
            ' Each document is merged by walking the grid and its own rows together: an exact time
            ' match copies the value from column 1, and a document time later than the grid time
            ' stops the scan. Grid rows with no match stay empty, e.g. a 15 minute series on a 10
            ' minute grid from 08:00 fills 08:00 and 08:30 but not 08:10 or 08:20.
            For i = 0 To SelectedDocuments.Count - 1
                PositionForFind = 0
                PositionForFindInDoc = 0
                For j = 0 To dt.Rows.Count - 1
                    GeneratedDate = dt.Rows(j).Item(0)
                    For indexITM = PositionForFindInDoc To SelectedDocuments(i).Document.Rows.Count - 1
                        If GeneratedDate = SelectedDocuments(i).Document.Rows(indexITM).Item(0) Then
                            dt.Rows(j).Item(i + 1) = SelectedDocuments(i).Document.Rows(indexITM).Item(1)
                            ' The scan for the next grid row starts from the last matched row, so
                            ' each document is read forward once and must be in ascending time
                            ' order.
                            PositionForFindInDoc = indexITM
                            Exit For
                        ElseIf GeneratedDate < SelectedDocuments(i).Document.Rows(indexITM).Item(0) Then
                            Exit For
                        End If
                    Next
                Next
                PositionForFind = 0
                PositionForFindInDoc = 0
            Next


            'Create new document
            If dt.Rows.Count > 0 Then
                ' The shared document counter goes up by one and its new value becomes the ID and
                ' the name suffix.
                Dim NewID As Integer = My.Application.PocitadloDocumentov + 1 : My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

                Dim NewName As String = ""
                NewName = "CompositeTable." & NewID

                exportSource = "From multiple files"

                ' The new document takes the first selected document's name as its parent name and
                ' is marked as coming from several files.
                Dim MyNewDocument As New MyDataClass.MyDocumentClass(NewID, False, "Created", False, Nothing, NewName, exportSource, "Functions.CompositeTable", "", DateTime.Now, "", exportNazov, dt)
                My.Application.MyDocuments.Add(MyNewDocument)

                ' The processing history records the link from the first selected document to the
                ' new table under the same ID.
                Dim MyNewProcess As New MyDataClass.MyProcessingClass(NewID, exportNazov, "Functions.CompositeTable", MyNewDocument.DocumentName)
                My.Application.ProcessingHistory.Add(MyNewProcess)

                MainWin.Log_Reload("OK", "Functions.CompositeTable")

                'Create New Document On ViewPanel
                Dim NewContent As New WindowContent : NewContent.Tag = MyNewDocument.DocumentID
                Dim Doc As New AvalonDock.DocumentContent
                Doc.Title = MyNewDocument.DocumentName
                Doc.Tag = MyNewDocument.DocumentID
                Doc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                Doc.Content = NewContent
                Doc.Show(MainWin.myDockPanel)

                'Display Data To Window
                NewContent.ZobrazData(MyNewDocument.DocumentID)
                Doc.Focus()

                'Connect To MainWindow (Functions, Events,...)
                AddHandler Doc.Closing, AddressOf MainWin.RibbonCommand_Window_CloseContextual
                AddHandler Doc.IsActiveDocumentChanged, AddressOf MainWin.RibbonCommand_Window_CloseContextual
                AddHandler Doc.Initialized, AddressOf MainWin.RibbonCommand_Window_CloseContextual

                'ReloadList
                MainWin.DocumentList.Reload()
                MainWin.ProcessesHistory.Reload()
            End If
            Me.Cursor = Cursors.Arrow
            ' The window closes after a successful build only when the application's auto-close
            ' setting is on.
            If My.Application.FormAutoClose = True Then Me.Close()
        End If

        ' Also resets the cursor when none of the checked names matched a series document and
        ' nothing was built.
        Me.Cursor = Cursors.Arrow
    End Sub
End Class

' A dialog that builds a new time series from two loaded documents: each date of the chosen
' document is kept and paired with the value that the second document has for the same date. On
' load, the first combo box lists every document name, and the second lists every name except the
' current first choice; changing the first choice refills the second. The OK button, or F5, finds
' both documents by name in My.Application.MyDocuments and merges their rows into a Date/Value
' DataTable. The result is registered as a new document with a processing-history entry, opened as
' a docked tab in the main window, and the main window's lists are reloaded.
Option Explicit On
Option Infer Off

Imports System.Windows.Threading


Public Class myWin_Edit_GetValues

    Private Sub myWin_Edit_GetValues_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            ' Passing Nothing for both arguments works because the click handler never reads
            ' sender or e.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myWin_Edit_GetValues_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' -----------------------------------------------------------------------------------------------------------------
        ' NAPLNIM CHECKLISTBOXY PRE VYBER DOKUMENTU (Moje nastrojovy dokumenty typu TimeSeries)
        ' 1. checklistbox: Documents
        ' 2. checklistbox: Documents except Documents[0]

        ' NAPLNIM CB1
        Dim SelectedDocuments As New List(Of String)
        ' The names are added in the same order as MyDocuments, so index i in SelectedDocuments
        ' and in MyDocuments refers to the same document, which the loop below depends on.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            SelectedDocuments.Add(My.Application.MyDocuments(i).DocumentName)
        Next
        cmb_SelectedDocument.ItemsSource = SelectedDocuments
        ' Setting the index raises SelectionChanged, which already fills the second combo box; the
        ' block below builds the same list again.
        cmb_SelectedDocument.SelectedIndex = 0

        ' NAPLNIM CB2
        Dim DocumentsForValues As New List(Of String)
        For i As Integer = 0 To SelectedDocuments.Count - 1
            ' Names are compared, not objects, so a document whose name equals the chosen one is
            ' also left out of the value source.
            If (SelectedDocuments(i) <> cmb_SelectedDocument.SelectedItem) Then
                DocumentsForValues.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        cmb_DocumentForValues.ItemsSource = DocumentsForValues
        cmb_DocumentForValues.SelectedIndex = 0

    End Sub

    Private Sub cmb_SelectedDocument_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cmb_SelectedDocument.SelectionChanged

        ' NAPLNIM CB2
        Dim DocumentsForValues As New List(Of String)
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If (My.Application.MyDocuments(i).DocumentName <> cmb_SelectedDocument.SelectedItem) Then
                DocumentsForValues.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        cmb_DocumentForValues.ItemsSource = DocumentsForValues
        ' Selecting index 0 preselects the first candidate; when only one document exists the list
        ' is empty and the index stays -1, which the OK handler rejects.
        cmb_DocumentForValues.SelectedIndex = 0

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click

        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        ' -1 = Nothing / Nothing selected
        If cmb_DocumentForValues.SelectedIndex = -1 Or cmb_SelectedDocument.SelectedIndex = -1 Then
            System.Windows.MessageBox.Show("(Edit.GetValues) This function cannot be processed for the selected document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            myMainWindow.Log_Reload("Error", "(Edit.GetValues) This function cannot be processed for the selected document.")
            Exit Sub
        End If

        ' ZACIATOK:
        Application.Current.MainWindow.Cursor = Input.Cursors.Wait

        ' Najdem v Mojich Dokumentoch prvy dokument a druhy dokument
        Dim FirstDocument, SecondDocument As MyDataClass.MyDocumentClass
        ' The first matching name wins for FirstDocument through the If branch; ElseIf keeps one
        ' document from filling both variables.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentName = cmb_SelectedDocument.SelectedItem Then
                FirstDocument = My.Application.MyDocuments(i)
            ElseIf My.Application.MyDocuments(i).DocumentName = cmb_DocumentForValues.SelectedItem Then
                SecondDocument = My.Application.MyDocuments(i)
            End If
        Next

        ' =========================================================================================================================
        ' LOGIKA DEFINOVANA PRE TENTO MODUL:

        Dim ContentTable As New DataTable
        Dim DocName As String = ""
        Dim DocSource As String = ""
        Dim startingIndex As Integer = -1 ' kvoli rychlosti

        ' TVORBA VYSLEDOKU (CONTENTTABLE)
        ContentTable = New DataTable("Series")
        ' The result always has two columns, Date (DateTime) and Value (Decimal), whatever the
        ' source tables hold beyond their first two columns.
        Dim col1 As New DataColumn("Date")
        col1.DataType = System.Type.GetType("System.DateTime")
        ContentTable.Columns.Add(col1)
        Dim col2 As New DataColumn("Value")
        col2.DataType = System.Type.GetType("System.Decimal")
        ContentTable.Columns.Add(col2)


        ' If no document matched the first name, the table stays empty and the output block below
        ' does nothing.
        If Not IsNothing(FirstDocument) Then
            If FirstDocument.IsSeries And SecondDocument.IsSeries Then
                DocName = FirstDocument.DocumentName
                DocSource = FirstDocument.DocumentSource

                Dim myRow As DataRow
                Dim docOneDate, docSecondDate As Date
                ' najprv musim prejst 1 dokument
                Dim start As Integer = 0
                ' Every row of the first document produces exactly one output row, so the result
                ' has the same row count and date order as the first document.
                For i As Integer = 0 To FirstDocument.Document.Rows.Count - 1

                    ' PRIDAM HODNOTU
                    myRow = ContentTable.NewRow()

                    myRow(0) = FirstDocument.Document.Rows(i).Item(0)
                    docOneDate = FirstDocument.Document.Rows(i).Item(0)

                    ' The search resumes at the last matched row of the second document, not at
                    ' zero. Example: if first-document dates 1, 2, 3 matched second-document rows
                    ' 0, 4, 9, then the search for the next date begins at row 9, and earlier
                    ' second-document rows are never checked again.
                    For j As Integer = start To SecondDocument.Document.Rows.Count - 1
                        docSecondDate = SecondDocument.Document.Rows(j).Item(0)
                        If docOneDate = docSecondDate Then
                            ' Only the first equal date found from start is used; if none is
                            ' found, Value is left unset (DBNull) for that row.
                            myRow(1) = SecondDocument.Document.Rows(j).Item(1)
                            start = j
                            Exit For
                        End If
                    Next j

                    ContentTable.Rows.Add(myRow)
                Next i

            Else
                ' The error names the first document if it is not a series, otherwise the second.
                Dim NotSeriesName As String = If(FirstDocument.IsSeries, SecondDocument.DocumentName, FirstDocument.DocumentName)
                System.Windows.MessageBox.Show("(Edit.GetValues) Selected document (" & NotSeriesName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                myMainWindow.Log_Reload("Error", "(Edit.GetValues) Selected document (" & NotSeriesName & ") is not time series.")
            End If
        End If


        ' =========================================================================================================================
        ' VYSTUP 1: ZALOZENIE MODULOM NOVEHO DOCUMENTU

        If ContentTable.Rows.Count > 0 Then

            ' PRIDAM NOVY PRVOK DO MOJICH DOKUMENTOV
            Dim NewDocID As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1

            Dim NewDocName As String = ""
            ' Everything after the first dot is replaced by the new ID; for example, "Sales.3"
            ' with ID 7 becomes "Sales.7", and a name without a dot just gets ".7" appended.
            Dim s() As String = DocName.Split(".")
            NewDocName = s(0) & "." & NewDocID

            Dim MyDocument As New MyDataClass.MyDocumentClass(NewDocID, False, "Created", True, Nothing, NewDocName, DocSource, "Edit.GetValues", "", Date.Now, "", DocName, ContentTable)
            ' The comment records the source of the values by the second document's name, wrapped
            ' in # signs.
            MyDocument.Comment = "Values from document #" & SecondDocument.DocumentName & "#"
            My.Application.MyDocuments.Add(MyDocument)

            ' PRIDAM NOVY PRVOK DO HISTORIE SPRACOVANIA
            Dim pSpracovania As New MyDataClass.MyProcessingClass(NewDocID, DocName, "Edit.GetValues", MyDocument.DocumentName)
            My.Application.ProcessingHistory.Add(pSpracovania)
            myMainWindow.Log_Reload("OK", "Edit.GetValues")

            ' VYTVARAM ZOBRAZENIE NOVEHO DOKUMETU
            Dim winForm As New WindowContent
            ' The tab and its content carry the document ID in Tag, which links the visual tab
            ' back to the entry in MyDocuments.
            winForm.Tag = MyDocument.DocumentID

            Dim newDoc As New AvalonDock.DocumentContent
            newDoc.Title = MyDocument.DocumentName
            newDoc.Tag = MyDocument.DocumentID

            ' The icon is chosen from the new document's DocumentType, so it shows either the
            ' opened or the created picture.
            If MyDocument.DocumentType = "Opened" Then
                newDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
            Else
                newDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            End If

            ' PRIDANIE OBSAHU DO TABU
            newDoc.Content = winForm
            ' The tab is shown in the dock panel before ZobrazData is called, and it is then
            ' focused so the new result is the active tab.
            newDoc.Show(myMainWindow.myDockPanel)
            winForm.ZobrazData(MyDocument.DocumentID)
            newDoc.Focus()

            ' The same main-window handler is attached to closing, active-change and
            ' initialization, so the contextual ribbon state is refreshed on each of these events.
            AddHandler newDoc.Closing, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
            AddHandler newDoc.IsActiveDocumentChanged, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
            AddHandler newDoc.Initialized, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual

            ' Both panels are reloaded after the document and history entries were added, so they
            ' show the new items.
            myMainWindow.DocumentList.Reload()
            myMainWindow.ProcessesHistory.Reload()

        End If

        ' KONIEC:
        Application.Current.MainWindow.Cursor = Input.Cursors.Arrow
        ' The dialog closes itself only when FormAutoClose is set; otherwise it stays open for
        ' another run.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If


    End Sub


End Class

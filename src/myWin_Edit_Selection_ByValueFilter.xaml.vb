' Filters each selected time-series document by value thresholds and turns the rows that pass into
' a new document. The two checkboxes enable their threshold textboxes, and the LostFocus handlers
' reset non-numeric input to 0. Button1, or F5, checks the input, then scans every selected
' document and keeps rows whose value lies strictly between the enabled limits. Each non-empty
' result is added to the shared application document list and processing history, opened as a
' docked tab, and the main window's document and history lists are reloaded. Button2 or Escape
' closes the window.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AvalonDock

Partial Public Class myWin_Edit_Selection_ByValueFilter
    Private Sub chb_Bottom_Click(sender As Object, e As RoutedEventArgs)
        ' Keeps the bottom textbox's enabled state matching its checkbox; an unchecked limit is
        ' ignored during filtering even though its text is still validated.
        If chb_Bottom.IsChecked = True Then
            txt_Bottom.IsEnabled = True
        Else
            txt_Bottom.IsEnabled = False
        End If
    End Sub

    Private Sub chb_Top_Click(sender As Object, e As RoutedEventArgs)
        If chb_Top.IsChecked = True Then
            txt_Top.IsEnabled = True
        Else
            txt_Top.IsEnabled = False
        End If
    End Sub

    Private Sub txt_Top_LostFocus(sender As Object, e As RoutedEventArgs) Handles txt_Top.LostFocus
        ' Runs whenever focus leaves the textbox, so a bad value is caught before the filter runs
        ' and is replaced with 0, which CDec can convert later.
        If IsNumeric(txt_Top.Text) = False Then
            MessageBox.Show("The value in Top Threshold textbox is not a number.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Top.Text = 0
        End If
    End Sub

    Private Sub txt_Bottom_LostFocus(sender As Object, e As RoutedEventArgs) Handles txt_Bottom.LostFocus
        If IsNumeric(txt_Bottom.Text) = False Then
            MessageBox.Show("The value in Bottom Threshold textbox is not a number.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Bottom.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Closes the window without filtering anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' At least one limit must be enabled, otherwise every row would simply be copied.
        If (chb_Top.IsChecked = False) And (chb_Bottom.IsChecked = False) Then
            MessageBox.Show("No threshold level has been defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        ' Both textboxes are checked even when their checkbox is off, because both are converted
        ' with CDec further down whatever the checkbox states.
        If IsNumeric(txt_Bottom.Text) = False Then
            MessageBox.Show("The value in Bottom Threshold textbox is not a number.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Bottom.Text = 0
            Exit Sub
        End If
        If IsNumeric(txt_Top.Text) = False Then
            MessageBox.Show("The value in Top Threshold textbox is not a number.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Top.Text = 0
            Exit Sub
        End If

        Me.Cursor = Input.Cursors.Wait

        '---------------------------------
        'get list of selected documents
        Dim myDocuments_Selected As New List(Of Integer)
        Dim myMainWindow As MainWindow = Application.Current.MainWindow
        Dim i, j As Integer
        ' Indices of the selected documents are collected first, so documents added to the same
        ' list during the loop below are never processed in this run.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected = True Then
                myDocuments_Selected.Add(i)
            End If
        Next

        '---------------------------------
        'go through selected documents
        For i = 0 To myDocuments_Selected.Count - 1
            Dim myDataTable As New DataTable
            Dim myOriginalDocument As MyDataClass.MyDocumentClass = My.Application.MyDocuments(myDocuments_Selected.Item(i))
            Dim myOriginalDocument_Name As String = ""
            Dim myOriginalDocument_Source As String = ""
            Dim myOriginalDocument_SeriesCount As Integer = -1 'pocet radov v serii

            'create new datatable
            myDataTable = New DataTable("Series")
            Dim dataColumnDate As New DataColumn("Date")
            dataColumnDate.DataType = Type.GetType("System.DateTime")
            myDataTable.Columns.Add(dataColumnDate)
            Dim dataColumnValue As New DataColumn("Value")
            dataColumnValue.DataType = Type.GetType("System.Decimal")
            myDataTable.Columns.Add(dataColumnValue)

            ' A missing document or a non-series document leaves the table empty, so no new
            ' document is created for it.
            If Not (IsNothing(myOriginalDocument)) Then
                If myOriginalDocument.IsSeries = True Then
                    myOriginalDocument_Name = myOriginalDocument.DocumentName
                    myOriginalDocument_Source = myOriginalDocument.DocumentSource

                    Dim myRowTop As Decimal
                    Dim myRowBottom As Decimal
                    Dim myRowValue_Story As Boolean = True
                    ' Conversion happens once per document, and only after the numeric checks
                    ' above have passed.
                    myRowBottom = CDec(txt_Bottom.Text)
                    myRowTop = CDec(txt_Top.Text)

                    'go through Individual rows
                    For j = 0 To myOriginalDocument.Document.Rows.Count - 1
                        myRowValue_Story = True

                        If (chb_Bottom.IsChecked = True) Then
                            If (myOriginalDocument.Document.Rows(j)(1) <= myRowBottom) Then myRowValue_Story = False
                        End If
                        ' The top test is skipped once a row has already been rejected by the
                        ' bottom test.
                        If (myRowValue_Story = True) Then
                            If (chb_Top.IsChecked = True) Then
                                If (myOriginalDocument.Document.Rows(j)(1) >= myRowTop) Then myRowValue_Story = False
                            End If
                        End If

                        If (myRowValue_Story = True) Then
                            Dim myDataRow As DataRow = myDataTable.NewRow()
                            ' Only the date and value are copied into the new two-column table,
                            ' and the rows keep their original order.
                            myDataRow(0) = myOriginalDocument.Document.Rows(j)(0)
                            myDataRow(1) = myOriginalDocument.Document.Rows(j)(1)
                            myDataTable.Rows.Add(myDataRow)
                        End If
                    Next
                Else
                    ' The error is shown and logged once for each selected non-series document,
                    ' and processing moves on to the next one.
                    MessageBox.Show("(Edit.Select.ByValueRange) Selected document (" & myOriginalDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myMainWindow.Log_Reload("Error", "(Edit.Select.ByValueRange) Selected document (" & myOriginalDocument.DocumentName & ") is not time series.")

                End If
            End If

            '---------------------------------------------
            'Vytvorime novy dokument
            If myDataTable.Rows.Count > 0 Then
                ' The shared counter only advances when a result has rows, and its new value
                ' serves both as the new document's ID and as its name suffix.
                My.Application.PocitadloDocumentov += 1
                Dim myVysledok As Integer = My.Application.PocitadloDocumentov
                Dim myVysledokString As String = ""
                Dim myDocumentName_part1 As String()
                ' The name is the text before the first dot plus the counter. For example,
                ' "Rain.3" with counter 7 gives "Rain.7", and a name without a dot keeps its full
                ' text.
                myDocumentName_part1 = myOriginalDocument_Name.Split(".")
                myVysledokString = myDocumentName_part1(0) & "." & myVysledok

                Dim myVysledok_document As New MyDataClass.MyDocumentClass(myVysledok, False, "Created", True, Nothing, myVysledokString, myOriginalDocument_Source, "Edit.Select.ByValueRange", "", Date.Now, "", myOriginalDocument_Name, myDataTable)
                My.Application.MyDocuments.Add(myVysledok_document)
                ' The processing history entry links the new ID to the source document's name and
                ' the operation label.
                Dim myVysledok_processinghistory As New MyDataClass.MyProcessingClass(myVysledok, myOriginalDocument_Name, "Edit.Select.ByValueRange", myVysledok_document.DocumentName)
                My.Application.ProcessingHistory.Add(myVysledok_processinghistory)

                myMainWindow.Log_Reload("OK", "Edit.Select.ByValueRange")

                '---------------------------------------------
                'Vytvorime nove okno pre novy dokument
                Dim myDocument As New WindowContent
                ' The same document ID goes into both the inner content and the tab tags, tying
                ' the tab to its document.
                myDocument.Tag = myVysledok_document.DocumentID

                Dim newContent As New DocumentContent
                newContent.Title = myVysledok_document.DocumentName
                newContent.Tag = myVysledok_document.DocumentID
                ' A document type of "Opened" gets the open-document icon, and any other type gets
                ' the created-document icon.
                If myVysledok_document.DocumentType = "Opened" Then
                    newContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    newContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If
                newContent.Content = myDocument
                ' The tab is placed in the main window's dock panel before the content is given
                ' the document ID to display.
                newContent.Show(myMainWindow.myDockPanel)
                myDocument.ZobrazData(myVysledok_document.DocumentID)
                newContent.Focus()

                ' One main-window handler is attached to the tab's closing, active-document and
                ' initialized events.
                AddHandler newContent.Closing, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                AddHandler newContent.IsActiveDocumentChanged, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual
                AddHandler newContent.Initialized, AddressOf myMainWindow.RibbonCommand_Window_CloseContextual

                ' Both lists are reloaded once for each document created, so the new entries
                ' appear in them.
                myMainWindow.DocumentList.Reload()
                myMainWindow.ProcessesHistory.Reload()
            End If
        Next
        ' The cursor is restored only after every selected document has been handled.
        Me.Cursor = Input.Cursors.Arrow
        ' The application-wide FormAutoClose setting decides whether the window stays open for
        ' another run.
        If My.Application.FormAutoClose = True Then Me.Close()
    End Sub

    Private Sub myWin_Edit_Selection_ByValueFilter_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 reuses the Button1 handler; that handler never reads its sender or event
            ' arguments, so passing Nothing for both is enough.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
End Class

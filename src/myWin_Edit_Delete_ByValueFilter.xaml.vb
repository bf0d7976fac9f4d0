' Builds a dialog that splits each selected time-series document by value thresholds: rows whose
' value is at or below the bottom threshold, or at or above the top threshold, are copied into a
' new document. Each threshold checkbox enables its textbox, and both textboxes are reset to 0
' when they lose focus holding a non-number. The run button (or F5) validates the input, then
' walks the selected entries in My.Application.MyDocuments. For each non-empty result it registers
' a new document and a processing-history entry, opens the result as a docked tab and refreshes
' the main window's lists. Escape or the close button shuts the dialog.
Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports AvalonDock

Partial Public Class myWin_Edit_Delete_ByValueFilter

    ''' <summary>
    ''' Ties the top textbox's enabled state to the checkbox, so the value can only be edited while
    ''' that threshold is active.
    ''' </summary>
    Private Sub chb_Top_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If chb_Top.IsChecked = True Then
            txt_Top.IsEnabled = True
        Else
            txt_Top.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the top checkbox, applied to the bottom threshold.
    ''' </summary>
    Private Sub chb_Bottom_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If chb_Bottom.IsChecked = True Then
            txt_Bottom.IsEnabled = True
        Else
            txt_Bottom.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Validates on leaving the field rather than on each keystroke; a non-numeric entry is
    ''' replaced by 0 so the later Decimal conversion cannot fail.
    ''' </summary>
    Private Sub txt_Top_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txt_Top.LostFocus
        If IsNumeric(txt_Top.Text) = False Then
            MessageBox.Show("The value in Top Threshold textbox is not a number.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Top.Text = 0
        Else
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the top-threshold check for the bottom textbox.
    ''' </summary>
    Private Sub txt_Bottom_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txt_Bottom.LostFocus
        If IsNumeric(txt_Bottom.Text) = False Then
            MessageBox.Show("The value in Bottom Threshold textbox is not a number.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Bottom.Text = 0
        Else
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Stops before any work when neither threshold is active, because the filter would then
        ' copy no rows.
        If chb_Top.IsChecked = False And chb_Bottom.IsChecked = False Then MessageBox.Show("No threshold level has been defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error) : Exit Sub

        ' Both textboxes are checked even if a threshold is unchecked, because both are converted
        ' to Decimal for every series document further down.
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

        ' The wait cursor stays on until every selected document has been processed.
        Me.Cursor = Cursors.Wait

        'Vytvorim si multiselection list v ktorom budu ulozene indexy pola v ktorom budu ulozene indexy vybranych dokumentov
        Dim MySelectedDocument As New List(Of Integer)
        ' The main window is needed for logging, the dock panel and refreshing the document and
        ' history lists.
        Dim MyMain As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        ' Indices are collected first, so documents added to MyDocuments inside the second loop
        ' are never filtered in the same run.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected = True Then
                'Do pola ulozim ID vybraneho dokumentu
                MySelectedDocument.Add(i)
            End If
        Next

        'Vo for cykle upravujem vsetky vybrane dokumenty
        For i As Integer = 0 To MySelectedDocument.Count - 1

            'Vyprazdnim datovu tabulku
            Dim InvestigatedDocument As New DataTable
            ' Each result table is built new for every selected document, so outputs never share
            ' rows.
            Dim MyOperand As MyDataClass.MyDocumentClass = My.Application.MyDocuments(MySelectedDocument(i))

            Dim myZdroj As String = ""
            Dim myNazov As String = ""
            ' mySource is declared but not read anywhere in this method.
            Dim mySource As Integer = -1

            'Vytvorim pracovnu datovu tabulku
            InvestigatedDocument = New DataTable("Series")
            Dim column As DataColumn
            'Time
            column = New DataColumn("Date")
            column.DataType = System.Type.GetType("System.DateTime")
            InvestigatedDocument.Columns.Add(column)
            'Value
            column = New DataColumn("Value")
            column.DataType = System.Type.GetType("System.Decimal")
            InvestigatedDocument.Columns.Add(column)

            'Skopirujem datovu tabulku analyzovaneho dokumentu MyData.DataTable
            If IsNothing(MyOperand) = False Then
                If MyOperand.IsSeries = True Then
                    myNazov = MyOperand.DocumentName
                    myZdroj = MyOperand.DocumentSource
                    Dim CheBi As Boolean = True
                    ' Both thresholds are read for each document, even if a checkbox is unchecked,
                    ' which is why both textboxes must hold numbers.
                    Dim MyMinThresholdValue As Decimal = CType(txt_Bottom.Text, Decimal)
                    Dim Mymaxthresholdvalue As Decimal = CType(txt_Top.Text, Decimal)
                    'prejdem datovu tabulku
                    For i1 As Integer = 0 To MyOperand.Document.Rows.Count - 1
                        ' The flag starts True for each row; False means the row hit a threshold
                        ' and is copied.
                        CheBi = True
                        'Kontrola hranic
                        If chb_Bottom.IsChecked AndAlso MyOperand.Document.Rows(i1).Item(1) <= MyMinThresholdValue Then
                            CheBi = False
                        End If
                        ' Skipped once the bottom test has already flagged the row, so a row is
                        ' never added twice.
                        If CheBi AndAlso chb_Top.IsChecked AndAlso MyOperand.Document.Rows(i1).Item(1) >= Mymaxthresholdvalue Then
                            CheBi = False
                        End If
                        If CheBi = False Then
                            Dim DRow As DataRow = InvestigatedDocument.NewRow
                            DRow(0) = MyOperand.Document.Rows(i1).Item(0)
                            DRow(1) = MyOperand.Document.Rows(i1).Item(1)
                            InvestigatedDocument.Rows.Add(DRow)
                        End If
                    Next
                Else
                    ' A document that is not a series produces an error box and a log entry,
                    ' leaves the table empty, and so creates no output.
                    MessageBox.Show("(Edit.Delete.ByValueRange) Selected document (" & MyOperand.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    MyMain.Log_Reload("Error", "(Edit.Delete.ByValueRange) Selected document (" & MyOperand.DocumentName & ") is not time series.")
                End If
            End If

            'Ak bol vytvoreny nejaky dokument tak vypisem spravu do history a dokumentov
            If InvestigatedDocument.Rows.Count > 0 Then

                ' The global counter is increased once, and its new value becomes both the new
                ' document's ID and its name suffix.
                Dim myPocitNovychDokumentov As Integer = My.Application.PocitadloDocumentov + 1 : My.Application.PocitadloDocumentov += 1

                '------------OutputDocument------------
                Dim myDocumentName As String = ""
                ' The name is the source name up to its first dot plus the counter, e.g.
                ' "Flow.csv" with counter 7 gives "Flow.7"; a name without a dot is kept whole.
                myDocumentName = myNazov.Split(".")(0) & "." & CType(myPocitNovychDokumentov, String)
                ' The source document's name and source are carried into the new document, and the
                ' filtered table becomes its data.
                Dim OutputDocument As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(myPocitNovychDokumentov, False, "Created", True, Nothing, myDocumentName, myZdroj, "Edit.Delete.ByValueRange", "", Date.Now, "", myNazov, InvestigatedDocument)
                My.Application.MyDocuments.Add(OutputDocument) 'Dokument zapisem do Mydocuments
                ' The history entry links the source name to the new document's name under the
                ' same ID.
                Dim FilterProcess As MyDataClass.MyProcessingClass = New MyDataClass.MyProcessingClass(myPocitNovychDokumentov, myNazov, "Edit.Delete.ByValueRange", OutputDocument.DocumentName) 'Proces zapisem do myProcessingu
                My.Application.ProcessingHistory.Add(FilterProcess)
                MyMain.Log_Reload("OK", "Edit.Delete.ByValueRange")

                '------------Otvaram nove okno------------
                'Vytvorim novu zalozku
                Dim myReview As New WindowContent() With {
                    .Tag = OutputDocument.DocumentID
                }

                'Vytvorim novy dokument
                Dim newDocument As New Global.AvalonDock.DocumentContent With {
                    .Title = OutputDocument.DocumentName,
                    .Tag = OutputDocument.DocumentID
                }

                'Do noveho dokumentu vlozim Ikonu ak sa jedna o otvoreny dokument
                If OutputDocument.DocumentType = "Opened" Then
                    ' The tab icon follows the output document's DocumentType.
                    newDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else 'Do noveho dokumentu vlozim Ikonu ak sa jedna o vytvoreny dokument
                    newDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                'Do noveho dokumentu vlozim zalozku
                newDocument.Content = myReview

                'Zobrazim novy dokument
                newDocument.Show(MyMain.myDockPanel)

                'Do noveho dokumentu vlozim Data
                myReview.ZobrazData(OutputDocument.DocumentID)

                'Dokument nastavim ako ActiveDocument
                newDocument.Focus()

                '------------Pridam registraciu udalosti------------
                'Po zatvoreni Review zavriem myContextualReviewTab
                AddHandler newDocument.Closing, AddressOf MyMain.RibbonCommand_Window_CloseContextual
                'Po zmene aktivneho okna zavriem myContextualReviewTab
                AddHandler newDocument.IsActiveDocumentChanged, AddressOf MyMain.RibbonCommand_Window_CloseContextual
                'Ak is Initialized Review tak skontrolujem ci nemusim zavriet myContextualReviewTab
                AddHandler newDocument.Initialized, AddressOf MyMain.RibbonCommand_Window_CloseContextual

                '------------Aktualizujem DOCUMENT LISTS a History------------
                MyMain.DocumentList.Reload()
                ' Both lists are refreshed after each new document, so the main window shows every
                ' result as soon as it is created.
                MyMain.ProcessesHistory.Reload()

            End If
        Next

        ' The cursor is restored only after the loop, including when no output was produced.
        Me.Cursor = Cursors.Arrow

        ' The dialog closes after a run only if the application-wide auto-close setting is on;
        ' otherwise it stays open for another run.
        If My.Application.FormAutoClose = True Then Me.Close()

    End Sub

    Private Sub myWin_Edit_Delete_ByValueFilter_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then Me.Close()
        ' F5 runs the same path as the run button, including all of its validation.
        If e.Key = Key.F5 Then Button1_Click(Nothing, Nothing)
    End Sub
End Class

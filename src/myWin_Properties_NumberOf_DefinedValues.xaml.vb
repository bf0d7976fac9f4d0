' Builds a table, for each selected time-series document, of how many of its values meet the
' chosen thresholds, and opens it as a new document. The two checkboxes switch their threshold
' textboxes on or off, and losing focus resets a non-numeric entry to 0. Button1_Click, also
' reached through F5, checks the inputs and counts the qualifying rows per series. It adds the
' result to My.Application.MyDocuments and ProcessingHistory, then shows it in a new docked pane
' of the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class myWin_Properties_NumberOf_DefinedValues

    ''' <summary>
    ''' Keeps the bottom textbox editable only while its checkbox is ticked; an unticked or
    ''' indeterminate state disables it.
    ''' </summary>
    Private Sub chb_Bottom_Click(sender As Object, e As RoutedEventArgs)
        If chb_Bottom.IsChecked = True Then
            txt_Bottom.IsEnabled = True
        Else
            txt_Bottom.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pairing as the bottom checkbox, applied to the top threshold textbox.
    ''' </summary>
    Private Sub chb_Top_Click(sender As Object, e As RoutedEventArgs)
        If chb_Top.IsChecked = True Then
            txt_Top.IsEnabled = True
        Else
            txt_Top.IsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' On leaving the textbox, a non-numeric entry is reported and replaced by 0, so a later read
    ''' by CDec in Button1_Click gets a number.
    ''' </summary>
    Private Sub txt_Top_LostFocus(sender As Object, e As RoutedEventArgs) Handles txt_Top.LostFocus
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
    ''' Closes the dialog without computing anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the count and publishes the result as a new "Created" document; nothing is added when
    ''' no selected series has a qualifying value.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Dim selDoc As MyDataClass.MyDocumentClass
        Dim DocumentsList As DataTable
        Dim ProcessingHistory As MyDataClass.MyProcessingClass
        Dim i, y, j As Integer
        ' At least one threshold must be active, otherwise every row would be skipped.
        If (chb_Top.IsChecked = False And chb_Bottom.IsChecked = False) Then
            MessageBox.Show("No threshold level has been defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        ' Both textboxes are checked even when their checkbox is off, because both are converted
        ' with CDec later. Edits made without leaving a textbox never reach LostFocus, so the
        ' check is repeated here.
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
        ' The wait cursor is set only after validation, so the early exits above never need to
        ' restore it.
        Me.Cursor = Cursors.Wait


        'Odvolanie sa na vsetky docko, ktore su oznacene ako selected
        Dim SelectedDocumentList As New List(Of Integer)
        ''Zistenie hlavneho okna pre zobrazenie dialogu
        Dim oMainWindow As MainWindow = System.Windows.Application.Current.MainWindow
        ' Document IDs are collected first, and each one is looked up again by ID in the loop
        ' below.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected = True Then
                SelectedDocumentList.Add(My.Application.MyDocuments(i).DocumentID)
            End If
        Next

        ' The result table has one text column for the source document name and one integer column
        ' for its count.
        DocumentsList = New DataTable
        DocumentsList = New DataTable("Series")
        Dim DLDocumentColumn As New DataColumn("Document")
        DLDocumentColumn.DataType = System.Type.GetType("System.String")
        DocumentsList.Columns.Add(DLDocumentColumn)
        Dim DLNumberOfDefinedValuesColumn As New DataColumn("Count")
        DLNumberOfDefinedValuesColumn.DataType = System.Type.GetType("System.Int32")
        DocumentsList.Columns.Add(DLNumberOfDefinedValuesColumn)
        Dim DLDocumentDescription As String = ""
        Dim DLDocumentSource As String = ""
        Dim SelDocIndex As Integer = -1


        For y = 0 To SelectedDocumentList.Count - 1
            'Ziskanie dokumentu ako objektu a jeho indexu
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentID = SelectedDocumentList(y) Then
                    selDoc = My.Application.MyDocuments(j)
                    SelDocIndex = j
                    Exit For
                End If
            Next
            If Not IsNothing(selDoc) Then
                ' Only series documents are counted; any other selected document is reported and
                ' logged, then skipped.
                If selDoc.IsSeries = True Then
                    'vytvorenie dlDocumentList
                    DLDocumentDescription = selDoc.DocumentName
                    DLDocumentSource = selDoc.DocumentSource
                    Dim TempNODV As Decimal = 0
                    Dim TopTR As Decimal = CDec(txt_Top.Text)
                    Dim BottomTR As Decimal = CDec(txt_Bottom.Text)
                    Dim chb_TopA As Boolean = CBool(chb_Top.IsChecked)
                    Dim chb_BottomA As Boolean = CBool(chb_Bottom.IsChecked)
                    Dim PocitadloNODV As Integer = 0
                    Dim hodnoty As Boolean = False
                    ' The value in column index 1 of each row is compared against the active
                    ' thresholds.
                    For i = 0 To selDoc.Document.Rows.Count - 1
                        TempNODV = selDoc.Document.Rows(i)(1)
                        hodnoty = False
                        ' A row counts if Top is active and value <= Top, or if Bottom is active
                        ' and value >= Bottom. With Top=10 and Bottom=2 both active, values 5, 15
                        ' and 1 all count, because each meets at least one test.
                        If chb_TopA = True Then

                            If TempNODV <= TopTR Then

                                hodnoty = True
                            End If
                        End If
                        If chb_BottomA = True Then

                            If TempNODV >= BottomTR Then

                                hodnoty = True
                            End If
                        End If
                        If hodnoty = True Then

                            PocitadloNODV = PocitadloNODV + 1
                        End If
                    Next
                    Dim DLNewRow As DataRow = DocumentsList.NewRow
                    DLNewRow(0) = selDoc.DocumentName
                    DLNewRow(1) = PocitadloNODV
                    ' A series with zero matching rows adds no row to the table; it is reported
                    ' and logged instead.
                    If PocitadloNODV > 0 Then DocumentsList.Rows.Add(DLNewRow)

                    If PocitadloNODV = 0 Then
                        MessageBox.Show("(Properties.NumberOf.DefinedValues) Selected document (" & selDoc.DocumentName & ") does not contain defined values.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        oMainWindow.Log_Reload("Error", "(Properties.NumberOf.DefinedValues) Selected document (" & selDoc.DocumentName & ") does not contain defined values.")
                    End If
                Else
                    MessageBox.Show("(Properties.NumberOf.DefinedValues) Selected document (" & selDoc.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    oMainWindow.Log_Reload("Error", "(Properties.NumberOf.DefinedValues) Selected document (" & selDoc.DocumentName & ") is not time series.")
                End If
            End If
        Next

        ' The shared document counter advances only when a result document is actually created,
        ' and the new ID is its incremented value.
        If DocumentsList.Rows.Count > 0 Then
            Dim AddedDocumentID As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            Dim DocumentName As String = ""
            ' With one selected document, the name is the text before the first "." of that
            ' document's name plus the new ID, so "Rain.csv" with ID 7 gives "Rain.7".
            ' DLDocumentDescription holds the name of the last series processed.
            If SelectedDocumentList.Count = 1 Then
                Dim NazovDoc() As String = DLDocumentDescription.Split(".")
                DocumentName = (NazovDoc(0)) & "." & AddedDocumentID.ToString
            ElseIf SelectedDocumentList.Count > 1 Then
                DocumentName = "NumberOf_DefinedValues." & AddedDocumentID.ToString
                DLDocumentSource = "From more files"
            End If
            'Pridanie Dokumentu do My.Application.MyDocuments
            'Pridanie Dokumentu medzi My.Appliaction.MyDocuments
            Dim NewMyDocuments As New MyDataClass.MyDocumentClass(AddedDocumentID, False, "Created", False, Nothing, DocumentName, DLDocumentSource, "Properties.NumberOf.DefinedValues", "", Date.Now, "", DLDocumentDescription, DocumentsList)
            ' The document is registered before the pane is built, because the pane and its
            ' content look it up through its DocumentID.
            My.Application.MyDocuments.Add(NewMyDocuments)
            ProcessingHistory = New MyDataClass.MyProcessingClass(AddedDocumentID, DLDocumentDescription, "Properties.NumberOf.DefinedValues", NewMyDocuments.DocumentName)
            My.Application.ProcessingHistory.Add(ProcessingHistory)

            oMainWindow.Log_Reload("OK", "Properties.NumberOf.DefinedValues")
            Dim NewWindowContent As New WindowContent
            NewWindowContent.Tag = NewMyDocuments.DocumentID
            Dim NewDocumentContent As New AvalonDock.DocumentContent
            NewDocumentContent.Title = NewMyDocuments.DocumentName
            NewDocumentContent.Tag = NewMyDocuments.DocumentID
            ' The pane icon is chosen from the new document's DocumentType.
            If NewMyDocuments.DocumentType = "Opened" Then
                NewDocumentContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
            Else
                NewDocumentContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            End If
            NewDocumentContent.Content = NewWindowContent
            NewDocumentContent.Show(oMainWindow.myDockPanel)
            ' The content is loaded with the new document ID after the pane has been shown in the
            ' main window's dock panel.
            NewWindowContent.ZobrazData(NewMyDocuments.DocumentID)
            NewDocumentContent.Focus()
            ' One main-window handler is attached to closing, active-document change and
            ' initialization of the pane.
            AddHandler NewDocumentContent.Closing, AddressOf oMainWindow.RibbonCommand_Window_CloseContextual
            AddHandler NewDocumentContent.IsActiveDocumentChanged, AddressOf oMainWindow.RibbonCommand_Window_CloseContextual
            AddHandler NewDocumentContent.Initialized, AddressOf oMainWindow.RibbonCommand_Window_CloseContextual
            'Reload History a DocumentList
            oMainWindow.DocumentList.Reload()
            oMainWindow.ProcessesHistory.Reload()
        End If
        Me.Cursor = Cursors.Arrow
        'pokial je checkbox AutoClose zaskrtnuty, tak sa form bude po vykonani prikazu automaticky zatvarat
        If My.Application.FormAutoClose = True Then
            Me.Close()
        End If
    End Sub

    Private Sub myWin_Properties_NumberOf_DefinedValues_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.Key
            'Zavrie sa okno, pokial sa stlaci Escape
            Case Key.Escape
                Me.Close()
            ' F5 runs the same action as Button1; null sender and event arguments are passed,
            ' which that handler never reads.
            Case Key.F5
                Button1_Click(Nothing, Nothing)
        End Select
    End Sub
End Class

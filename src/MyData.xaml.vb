' Shows the application's shared document collection (My.Application.MyDocuments) in the
' DocumentList ListView and lets the user filter, select, rename, comment on, set the series
' period of, and delete documents. Every edit finds its target in the shared collection by
' DocumentID and changes it there. It then rebinds DocumentList by clearing ItemsSource and
' setting it again, so the display shows the change. Each single-document command first checks
' that exactly one item is selected. Opening and editing are not done here: the request goes to
' the hosting MainWindow as a command string.
Imports Microsoft.Win32

Public Class MyData


    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Rebuilds the list from a fresh snapshot of MyDocuments, and clearing ItemsSource first drops
    ''' the current binding before the new one is attached. ToList copies the items into a new list,
    ''' so later adds or removes in MyDocuments are not shown until Reload runs again.
    ''' </summary>
    Public Sub Reload()
        DocumentList.ItemsSource = Nothing
        DocumentList.ItemsSource = My.Application.MyDocuments.ToList
    End Sub

    ''' <summary>
    ''' On first load the list shows a ToList snapshot, the same kind of source Reload uses.
    ''' </summary>
    Private Sub MyData_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        DocumentList.ItemsSource = My.Application.MyDocuments.ToList

    End Sub

    Private Sub btn_SelectAll_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        DocumentList.SelectAll()

    End Sub

    ''' <summary>
    ''' Toggles each item's selection through its generated ListViewItem container.
    ''' ContainerFromItem returns Nothing for an item that has no container, and such items are
    ''' skipped and keep their state.
    ''' </summary>
    Private Sub btn_InvertSelection_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        For Each o As Object In DocumentList.Items
            Dim i As ListViewItem = CType(DocumentList.ItemContainerGenerator.ContainerFromItem(o), ListViewItem)
            If Not IsNothing(i) Then
                If i.IsSelected Then
                    i.IsSelected = False
                Else
                    i.IsSelected = True
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Binds straight to the shared collection rather than a copy, which removes a series or
    ''' results filter.
    ''' </summary>
    Private Sub rbl_ShowAll_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        DocumentList.ItemsSource = My.Application.MyDocuments()

    End Sub

    ''' <summary>
    ''' Shows only time-series documents, recognised by a DocumentType that holds the
    ''' OpenDocument.png icon path. The result is a new collection, so later changes to MyDocuments
    ''' do not appear in this filtered view until another source is bound.
    ''' </summary>
    Private Sub rbl_SelectSeries_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim dokumenty As New System.Collections.ObjectModel.ObservableCollection(Of TS_Editor.MyDataClass.MyDocumentClass)

        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentType = "Pictures/MyData/OpenDocument.png" Then
                dokumenty.Add(My.Application.MyDocuments(i))
            End If
        Next

        DocumentList.ItemsSource = dokumenty
    End Sub

    ''' <summary>
    ''' This is the complement of the series filter: it keeps every document whose DocumentType has
    ''' any other value, so the two filters together list each document exactly once.
    ''' </summary>
    Private Sub rbl_SelectResults_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim dokumenty As New System.Collections.ObjectModel.ObservableCollection(Of TS_Editor.MyDataClass.MyDocumentClass)

        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentType <> "Pictures/MyData/OpenDocument.png" Then
                dokumenty.Add(My.Application.MyDocuments(i))
            End If
        Next

        DocumentList.ItemsSource = dokumenty
    End Sub

    ''' <summary>
    ''' Renames the single selected document. The two count checks together require exactly one
    ''' selection, and both failing cases show the same message.
    ''' </summary>
    Private Sub Context_ZmenMenoDocumentu()

        If DocumentList.SelectedItems.Count = 0 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        If DocumentList.SelectedItems.Count > 1 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' Only the DocumentID of the selected item is used, to find the same document in the
        ' shared collection.
        Dim selDoc As TS_Editor.MyDataClass.MyDocumentClass = DocumentList.SelectedItem

        Dim textNaDialog As String = InputBox("Type the name of new document.", "Document Name")

        ' Dots in the new name become underscores, so "sales.v2" is stored as "sales_v2". Only
        ' text longer than one character is applied; otherwise nothing changes.
        If Not IsNothing(textNaDialog) And textNaDialog.Length > 1 Then
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = selDoc.DocumentID Then
                    My.Application.MyDocuments(i).DocumentName = textNaDialog.Replace(".", "_")
                    ' Clearing and then re-setting ItemsSource regenerates the rows so the edited
                    ' name is displayed. After any edit the list is bound to the full collection,
                    ' which drops an active filter.
                    DocumentList.ItemsSource = Nothing
                    DocumentList.ItemsSource = My.Application.MyDocuments
                    ' Only the first document with a matching DocumentID is changed.
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Uses the same selection rule, lookup and rebind as the rename command, but stores the
    ''' entered text unchanged in Comment.
    ''' </summary>
    Private Sub Context_PridajComment()

        If DocumentList.SelectedItems.Count = 0 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        If DocumentList.SelectedItems.Count > 1 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        Dim selDoc As TS_Editor.MyDataClass.MyDocumentClass = DocumentList.SelectedItem

        Dim textNaDialog As String = InputBox("Type a new comment on this document.", "Document Comment")

        If Not IsNothing(textNaDialog) And textNaDialog.Length > 1 Then
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = selDoc.DocumentID Then
                    My.Application.MyDocuments(i).Comment = textNaDialog
                    DocumentList.ItemsSource = Nothing
                    DocumentList.ItemsSource = My.Application.MyDocuments
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets SeriesType of the single selected document to "Weekly". A document whose IsSeries is
    ''' False is refused with a message and left unchanged. The next three commands follow the same
    ''' steps with "Daily", "Hourly" and "Unknown".
    ''' </summary>
    Public Sub Context_ZmenNaTyzdenny()


        If DocumentList.SelectedItems.Count = 0 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        If DocumentList.SelectedItems.Count > 1 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        Dim selDoc As TS_Editor.MyDataClass.MyDocumentClass = DocumentList.SelectedItem
        If selDoc.IsSeries Then

            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = selDoc.DocumentID Then
                    My.Application.MyDocuments(i).SeriesType = "Weekly"
                    DocumentList.ItemsSource = Nothing
                    DocumentList.ItemsSource = My.Application.MyDocuments
                    Exit For
                End If
            Next

        Else
            MessageBox.Show("This document is not a time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If

    End Sub

    Public Sub Context_ZmenNaDenny()


        If DocumentList.SelectedItems.Count = 0 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        If DocumentList.SelectedItems.Count > 1 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        Dim selDoc As TS_Editor.MyDataClass.MyDocumentClass = DocumentList.SelectedItem
        If selDoc.IsSeries Then

            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = selDoc.DocumentID Then
                    My.Application.MyDocuments(i).SeriesType = "Daily"
                    DocumentList.ItemsSource = Nothing
                    DocumentList.ItemsSource = My.Application.MyDocuments
                    Exit For
                End If
            Next

        Else
            MessageBox.Show("This document is not a time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If

    End Sub

    Public Sub Context_ZmenNaHodinovy()

        If DocumentList.SelectedItems.Count = 0 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        If DocumentList.SelectedItems.Count > 1 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        Dim selDoc As TS_Editor.MyDataClass.MyDocumentClass = DocumentList.SelectedItem
        If selDoc.IsSeries Then

            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = selDoc.DocumentID Then
                    My.Application.MyDocuments(i).SeriesType = "Hourly"
                    DocumentList.ItemsSource = Nothing
                    DocumentList.ItemsSource = My.Application.MyDocuments
                    Exit For
                End If
            Next

        Else
            MessageBox.Show("This document is not a time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If

    End Sub

    Public Sub Context_ZmenNaNeznamy()
        If DocumentList.SelectedItems.Count = 0 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        If DocumentList.SelectedItems.Count > 1 Then
            MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        Dim selDoc As TS_Editor.MyDataClass.MyDocumentClass = DocumentList.SelectedItem
        If selDoc.IsSeries Then

            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).DocumentID = selDoc.DocumentID Then
                    My.Application.MyDocuments(i).SeriesType = "Unknown"
                    DocumentList.ItemsSource = Nothing
                    DocumentList.ItemsSource = My.Application.MyDocuments
                    Exit For
                End If
            Next

        Else
            MessageBox.Show("This document is not a time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Deletes all selected documents from the shared collection after a Yes/No confirmation. The
    ''' question is asked before the selection is checked, so with nothing selected the user
    ''' confirms first and then gets the error message.
    ''' </summary>
    Public Sub CloseDocumment()

        Dim mb As String = Messagebox.Show("Do you really want to delete selected documents?", "Close documents", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)

        If mb = MessageBoxResult.Yes Then

            If DocumentList.SelectedItems.Count > 0 Then
                ' The IDs are copied into an array first, so the removal loop does not read
                ' SelectedItems while the list it is bound to shrinks. The DocumentID access on
                ' SelectedItems(i) is late-bound and resolved at run time.
                Dim selectedDocuments(DocumentList.SelectedItems.Count - 1) As Integer

                For i As Integer = 0 To DocumentList.SelectedItems.Count - 1
                    selectedDocuments(i) = DocumentList.SelectedItems(i).DocumentID
                Next

                ' For each copied ID, the loop scans the shared collection and removes the first
                ' document with that ID. For example, with IDs 3 and 7 selected, the document with
                ' ID 3 is removed, then a new scan removes the one with ID 7.
                For i As Integer = 0 To selectedDocuments.Count - 1
                    For ii As Integer = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(ii).DocumentID = selectedDocuments(i) Then
                            My.Application.MyDocuments.RemoveAt(ii)
                            ' Exit For is needed because RemoveAt shifts later items down, while
                            ' the inner loop's upper bound was fixed when the loop started.
                            ' Continuing would index past the new end.
                            Exit For
                        End If
                    Next
                Next

                ' Rebinds to the full collection so the removed rows disappear, which also clears
                ' any filter.
                DocumentList.ItemsSource = Nothing
                DocumentList.ItemsSource = My.Application.MyDocuments
            Else
                Messagebox.Show("For this command you must select one or more documents.", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Enter opens the selected document through the main window. Delete runs the same
    ''' confirm-and-remove path as the CloseDocumment command.
    ''' </summary>
    Private Sub DocumentList_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles DocumentList.KeyDown
        If e.Key = Key.Enter Then
            ShowDocument()
        ElseIf e.Key = Key.Delete Then
            CloseDocumment()
        End If
    End Sub
    Private Sub DocumentList_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles DocumentList.MouseDoubleClick
        ShowDocument()
    End Sub

    ''' <summary>
    ''' Window.GetWindow on the parent finds the hosting window and converts it to MainWindow. The
    ''' "Documents.Show" command string is then handed to that window's RozdelovacFunkcii.
    ''' </summary>
    Private Sub ShowDocument()
        Dim Win As MainWindow = Window.GetWindow(Me.Parent)
        Win.RozdelovacFunkcii("Documents.Show")
    End Sub
    ''' <summary>
    ''' Follows the same route to the main window, with the "Documents.Edit" command string.
    ''' </summary>
    Private Sub EditDocument()
        Dim Win As MainWindow = Window.GetWindow(Me.Parent)
        Win.RozdelovacFunkcii("Documents.Edit")
    End Sub

End Class

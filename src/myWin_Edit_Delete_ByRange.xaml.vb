Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

''' <summary>
''' Deletes the rows of the first selected series whose date lies between From and To (both
''' included). The other rows go into a new document; the source document is not changed.
''' </summary>
Public Class myWin_Edit_Delete_ByRange
    ''' <summary>
    ''' The document is taken once at load time, so OK works on it even if the selection changes
    ''' later.
    ''' </summary>
    Private Doc As MyDataClass.MyDocumentClass

    Private Sub btn_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles btn_Cancel.Click
        Me.Close()
    End Sub

    Private Sub myWin_Edit_Delete_ByRange_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 runs OK with no sender or event data; the handler uses neither.
            btn_OK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The first selected document is taken even when it is not a series. That case is refused
        ' only when OK is pressed.
        Doc = My.Application.MyDocuments.FirstOrDefault(Function(d) d.IsSelected)
        If IsNothing(Doc) Then Exit Sub
        lbl_Document.Content = Doc.DocumentName
        ' The range starts as the first and last row dates. When the rows are in date order, this
        ' covers every row, so pressing OK at once creates nothing.
        If Doc.IsSeries And Doc.Document.Rows.Count > 0 Then
            dtp_Start.Value = Doc.Document.Rows(0)(0)
            dtp_End.Value = Doc.Document.Rows(Doc.Document.Rows.Count - 1)(0)
        End If
    End Sub

    Private Sub btn_OK_Click(sender As Object, e As RoutedEventArgs) Handles btn_OK.Click
        Const ProcessName As String = "Edit.Delete.ByTimeRange"
        Dim mainWin As MainWindow = Application.Current.MainWindow
        ' With no selected document at load time, OK does nothing and the window stays open.
        If IsNothing(Doc) Then Exit Sub
        If Doc.IsSeries = False Then
            MessageBox.Show("(" & ProcessName & ") Selected document (" & Doc.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            mainWin.Log_Reload("Error", "(" & ProcessName & ") Selected document (" & Doc.DocumentName & ") is not time series.")
            Exit Sub
        End If
        If Not dtp_Start.Value.HasValue Or Not dtp_End.Value.HasValue Then
            MessageBox.Show("Define the time range.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Me.Cursor = Cursors.Wait

        ' Clone copies the columns but no rows, so NewTable starts empty with the source's schema.
        Dim NewTable As DataTable = Doc.Document.Clone
        For Each Row As DataRow In Doc.Document.Rows
            ' Rows outside the range are kept, so both bounds fall on the deleted side. Example:
            ' rows for days 1 to 5 with a range of day 2 to day 3 keep days 1, 4 and 5.
            If Row(0) < dtp_Start.Value.Value Or Row(0) > dtp_End.Value.Value Then NewTable.ImportRow(Row)
        Next

        ' Nothing is created when the range holds every row.
        If NewTable.Rows.Count > 0 Then
            ' The counter is raised before the document is built, so the ID is not handed out
            ' again. The name is the source name up to its first dot plus the ID. Example: source
            ' "Flow.1" with the counter at 2 gives "Flow.3".
            Dim NewID As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = NewID
            Dim NewDocument As New MyDataClass.MyDocumentClass(NewID, False, "Created", True, Nothing, Doc.DocumentName.Split(".")(0) & "." & NewID, Doc.DocumentSource, ProcessName, "", DateTime.Now, "", Doc.DocumentName, NewTable)
            My.Application.MyDocuments.Add(NewDocument)
            ' The history entry records the source name, the step and the new name under the new
            ' ID.
            My.Application.ProcessingHistory.Add(New MyDataClass.MyProcessingClass(NewID, Doc.DocumentName, ProcessName, NewDocument.DocumentName))
            mainWin.Log_Reload("OK", ProcessName)

            Dim Content As New WindowContent
            ' The content and the tab both carry the new ID as their Tag. ZobrazData gets the same
            ' ID once the tab is in the dock panel.
            Content.Tag = NewID
            Dim Tab As New AvalonDock.DocumentContent
            Tab.Title = NewDocument.DocumentName
            Tab.Tag = NewID
            Tab.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            Tab.Content = Content
            Tab.Show(mainWin.myDockPanel)
            Content.ZobrazData(NewID)
            Tab.Focus()
            AddHandler Tab.Closing, Sub() mainWin.RibbonCommand_Window_CloseContextual()
            AddHandler Tab.IsActiveDocumentChanged, Sub() mainWin.RibbonCommand_Window_CloseContextual()
            AddHandler Tab.Initialized, Sub() mainWin.RibbonCommand_Window_CloseContextual()
            ' Both panels are reloaded so they show the document and history entries added above.
            mainWin.DocumentList.Reload()
            mainWin.ProcessesHistory.Reload()
        End If

        Me.Cursor = Cursors.Arrow
        ' With FormAutoClose off, the window stays open for another range, even when nothing was
        ' created.
        If My.Application.FormAutoClose = True Then Me.Close()
    End Sub

End Class

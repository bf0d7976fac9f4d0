' Deletes the rows that match a user-entered DataTable.Select expression from every selected
' time-series document, and writes the result to a new document rather than changing the source.
' Button2 (also F5) collects the selected documents, copies each series table and removes the
' matching rows. When rows remain, it registers the copy in the application's document list and
' processing history and opens it as a docked tab in the main window. Escape or Button1 closes the
' window.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class myWin_Edit_Delete_ByConditions

    ''' <summary>
    ''' Closes without processing, so no documents are touched.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' An empty expression is rejected before the wait cursor is set, so this exit needs no
        ' cursor reset.
        If String.IsNullOrEmpty(txt_Command.Text) Then
            MessageBox.Show("The command is not defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        ' Indices are gathered first, so the loop below only visits documents selected now, even
        ' though new documents are appended to the same list inside it.
        Dim tsList As New List(Of Integer)

        Dim mainWin As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected = True Then
                tsList.Add(i)
            End If
        Next

        For tsId As Integer = 0 To tsList.Count - 1

            Dim dt As New DataTable
            Dim document As MyDataClass.MyDocumentClass = My.Application.MyDocuments(tsList(tsId))

            Dim docName As String = ""
            Dim docSource As String = ""
            Dim rowHigh As Integer = -1

            ' This empty typed table is the fallback. If the document is missing, is not a series,
            ' or the expression fails, it keeps zero rows and the create step below is skipped.
            dt = New DataTable("Series")

            Dim myCol_Date As New DataColumn("Date")
            myCol_Date.DataType = System.Type.GetType("System.DateTime")
            dt.Columns.Add(myCol_Date)

            Dim myCol_Value As New DataColumn("Value")
            myCol_Value.DataType = System.Type.GetType("System.Decimal")
            dt.Columns.Add(myCol_Value)

            If Not IsNothing(document) Then
                If document.IsSeries = True Then
                    docName = document.DocumentName
                    docSource = document.DocumentSource

                    Try
                        Dim cmd As String = txt_Command.Text

                        ' A malformed condition throws here, before dt is filled, so nothing is saved.
                        Dim rows As DataRow() = document.Document.Select(cmd)

                        ' From here dt is a copy of the document's table, so the rows removed
                        ' below leave only the new document.
                        dt = document.Document.Copy()

                        For Each row In dt.Select(cmd)
                            dt.Rows.Remove(row)
                        Next

                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try
                Else
                    MessageBox.Show("(Edit.Delete.ByConditions) Selected document (" & document.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainWin.Log_Reload("Error", "(Edit.Delete.ByConditions) Selected document (" & document.DocumentName & ") is not time series.")
                End If
            End If

            ' Zero rows also results when every row matches the condition, so deleting everything
            ' creates no document at all.
            If dt.Rows.Count > 0 Then

                ' The shared counter advances once per created document. The name keeps the source
                ' name up to its first dot and appends the new ID, so source "Rain.3" with counter
                ' 7 gives ID 8 and name "Rain.8".
                Dim IDnumber As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim docName2 As String = ""
                Dim DocName_Array() As String = docName.Split(New [Char]() {"."c})
                docName2 = DocName_Array(0) & "." & IDnumber

                Dim doc As New MyDataClass.MyDocumentClass(IDnumber, False, "Created", True, Nothing, docName2, docSource, "Edit.Delete.ByConditions", "", DateTime.Now, "", docName, dt)

                My.Application.MyDocuments.Add(doc)

                Dim pHist As New MyDataClass.MyProcessingClass(IDnumber, docName, "Edit.Delete.ByConditions", doc.DocumentName)
                My.Application.ProcessingHistory.Add(pHist)
                mainWin.Log_Reload("OK", "Edit.Delete.ByConditions")

                Dim windControl As New WindowContent

                windControl.Tag = doc.DocumentID

                Dim docsContent As New AvalonDock.DocumentContent

                docsContent.Title = doc.DocumentName
                docsContent.Tag = doc.DocumentID

                If doc.DocumentType = "Opened" Then
                    docsContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png", UriKind.Absolute))
                Else
                    docsContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png", UriKind.Absolute))
                End If

                docsContent.Content = windControl

                ' Windows these be docked upon display
                docsContent.Show(mainWin.myDockPanel)

                ' Runs after the tab is shown in the dock panel. Both Tags carry the same ID,
                ' which ties the tab and its content to the document.
                windControl.ZobrazData(doc.DocumentID)

                docsContent.Focus()

                ' Closing, switching or initializing this tab all route to the same main-window
                ' handler.
                AddHandler docsContent.Closing, Sub() mainWin.RibbonCommand_Window_CloseContextual()
                AddHandler docsContent.IsActiveDocumentChanged, Sub() mainWin.RibbonCommand_Window_CloseContextual()

                AddHandler docsContent.Initialized, Sub() mainWin.RibbonCommand_Window_CloseContextual()

                ' Both lists are reloaded once per created document, inside the loop.
                mainWin.DocumentList.Reload()
                mainWin.ProcessesHistory.Reload()

            End If

        Next

        ' The window stays open for further runs unless the application's auto-close setting is
        ' on.
        If My.Application.FormAutoClose = True Then
            Me.Close()
        End If

        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub myWin_Edit_Delete_ByConditions_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown

        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 reruns the delete with the current expression; the handler never reads its
            ' arguments, so Nothing is accepted.
            Button2_Click(Nothing, Nothing)
        End If

    End Sub
End Class

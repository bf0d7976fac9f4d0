' For each document selected in the application's document list, runs the filter expression typed
' in txt_Command through DataTable.Select. The first two columns of the matching rows are copied
' into a new Date/Value table. Every non-empty result becomes a new document, with an ID taken
' from the shared counter, a processing history entry, a log line and its own docked tab. Selected
' documents that are not series are reported and produce nothing.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class myWin_Edit_Selection_ByConditions
    ''' <summary>
    ''' Closes the window without running anything.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' An empty expression is rejected before any document is touched.
        If String.IsNullOrEmpty(txt_Command.Text) Then
            MessageBox.Show("The command is not defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        Me.Cursor = Cursors.Wait
        Dim selectitem As New List(Of Integer)
        Dim mw As MainWindow = Application.Current.MainWindow
        ' Indices are gathered before processing because the second loop appends new documents to
        ' MyDocuments. Those appended items are never selected by this pass.
        For m = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(m).IsSelected Then
                selectitem.Add(m)
            End If
        Next
        For m = 0 To selectitem.Count - 1
            Dim MyDataTable As New DataTable()
            Dim MyDocument As MyDataClass.MyDocumentClass = My.Application.MyDocuments(selectitem(m))
            Dim CurrentValue As String = ""
            Dim TSDateConvert As String = ""
            Dim myIndex As Integer = -1
            ' The result schema is fixed to Date as DateTime and Value as Decimal. Source cells
            ' are copied by position, so the source's first two columns must convert to these
            ' types.
            MyDataTable = New DataTable("Series")
            Dim DateColumnDateTime As New DataColumn("Date")
            DateColumnDateTime.DataType = System.Type.GetType("System.DateTime")
            MyDataTable.Columns.Add(DateColumnDateTime)
            Dim ValueColumnDecimal As New DataColumn("Value")
            ValueColumnDecimal.DataType = System.Type.GetType("System.Decimal")
            MyDataTable.Columns.Add(ValueColumnDecimal)
            If Not IsNothing(MyDocument) Then
                If MyDocument.IsSeries Then
                    CurrentValue = MyDocument.DocumentName
                    TSDateConvert = MyDocument.DocumentSource

                    Try
                        Dim MyItemTable As DataTable = MyDocument.Document
                        Dim reg_cmd As String = txt_Command.Text
                        ' Select takes a DataTable filter expression such as "Value > 10". If the
                        ' expression is invalid, Select throws before any row is copied, so the
                        ' table stays empty and no document is created.
                        Dim MyRow As DataRow() = MyDocument.Document.Select(reg_cmd)
                        For i = 0 To MyRow.Count - 1
                            Dim MyNewRow As DataRow = MyDataTable.NewRow
                            MyNewRow.Item(0) = MyRow(i).Item(0)
                            MyNewRow.Item(1) = MyRow(i).Item(1)
                            MyDataTable.Rows.Add(MyNewRow)
                        Next
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    End Try

                Else
                    MessageBox.Show("(Edit.Select.ByConditions) Selected document (" & MyDocument.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mw.Log_Reload("Error", "(Edit.Select.ByConditions) Selected document (" & MyDocument.DocumentName & ") is not time series.")
                End If
            End If

            ' Documents with no matching rows, or that failed or were skipped, add nothing.
            If MyDataTable.Rows.Count > 0 Then
                ' The ID is the counter's next value, and the counter is advanced to match it.
                Dim DocID As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1

                Dim DocName As String = ""
                ' The name keeps only the part before the first dot. For example, "Prices.3" with
                ' the counter at 7 gives "Prices.8".
                Dim myStringSplit As String() = CurrentValue.Split(".")
                DocName = myStringSplit(0) & "." & DocID

                Dim newdocument As New MyDataClass.MyDocumentClass(DocID, False, "Created", True, Nothing, DocName, TSDateConvert, "Edit.Select.ByConditions", "", DateTime.Now, "", CurrentValue, MyDataTable)
                My.Application.MyDocuments.Add(newdocument)
                Dim newProcessing As New MyDataClass.MyProcessingClass(DocID, CurrentValue, "Edit.Select.ByConditions", newdocument.DocumentName)
                My.Application.ProcessingHistory.Add(newProcessing)
                mw.Log_Reload("OK", "Edit.Select.ByConditions")

                ' Both the content and the dock tab carry the document ID in Tag, which links the
                ' tab back to its document.
                Dim nWindowContent As New WindowContent With {.Tag = newdocument.DocumentID}
                Dim nDocumentContent As New AvalonDock.DocumentContent With {.Title = newdocument.DocumentName, .Tag = newdocument.DocumentID}
                If newdocument.DocumentType = "Opened" Then
                    nDocumentContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    nDocumentContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                nDocumentContent.Content = nWindowContent
                nDocumentContent.Show(mw.myDockPanel)
                nWindowContent.ZobrazData(newdocument.DocumentID)
                nDocumentContent.Focus()

                ' The same handler is attached to closing, activation change and initialization.
                AddHandler nDocumentContent.Closing, AddressOf mw.RibbonCommand_Window_CloseContextual
                AddHandler nDocumentContent.IsActiveDocumentChanged, AddressOf mw.RibbonCommand_Window_CloseContextual
                AddHandler nDocumentContent.Initialized, AddressOf mw.RibbonCommand_Window_CloseContextual

                ' Refreshes the document and history lists so they show the new entries.
                mw.DocumentList.Reload()
                mw.ProcessesHistory.Reload()

            End If

        Next

        Me.Cursor = Cursors.Arrow

        ' The window stays open unless the application's auto-close setting is on.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Escape closes the window. F5 runs the same action as Button2, passing Nothing for the sender
    ''' and arguments, which that handler does not read.
    ''' </summary>
    Private Sub myWin_Edit_Selection_ByConditions_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button2_Click(Nothing, Nothing)
        End If
    End Sub
End Class

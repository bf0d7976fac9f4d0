' Converts each selected weekly time series into a daily series by keeping every weekly row and
' inserting six daily rows after it when the next row is exactly seven days later. The inserted
' values follow the transformation chosen in the combo box: interpolation, empty, zero, repeated
' weekly value or a user-defined constant. Button1 checks the input, walks the application's
' shared document list, builds one new Date/Value table per selected document, and registers each
' non-empty result as a new document with a processing-history entry. It then opens that document
' in a docked tab and refreshes the main window's lists. The combo selection shows or hides the
' user-defined input, and Escape and F5 close the window or run the transform.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class myWin_Edit_Transform_Weekly_ToDaily
    ''' <summary>
    ''' Closes the window without creating anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Checks run in order: no type chosen, user-defined type with empty text, user-defined type
    ''' with non-numeric text. Each selected document is then handled on its own, so one unsuitable
    ''' document only shows a message and log entry, and the loop continues with the next.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click

        If cmb_ResultType.SelectedIndex < 0 Then
            MessageBox.Show("Select the transformation type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If cmb_ResultType.SelectedIndex = 4 And txt_UserDefined.Text = "" Then
            MessageBox.Show("Write the user defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If cmb_ResultType.SelectedIndex = 4 And Not IsNumeric(txt_UserDefined.Text) Then
            MessageBox.Show("Type the number as a user-defined value..", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait


        Dim selectedDocs As New List(Of Integer)
        ' Typed as the editor's main window so that its log, dock panel and list controls can be
        ' reached below.
        Dim mainWindow As TS_Editor.MainWindow = Application.Current.MainWindow

        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected Then
                selectedDocs.Add(i)
            End If
        Next

        For Cycle = 0 To selectedDocs.Count - 1

            ' A fresh table is built for every document; it only gets rows when the document
            ' passes the checks below.
            Dim dt As New DataTable
            Dim doc As MyDataClass.MyDocumentClass = My.Application.MyDocuments(selectedDocs(Cycle))

            Dim row As DataRow


            ' These stay empty when the document is rejected, and then no result document is
            ' created.
            Dim ResultNAme As String = ""
            Dim ResultSource As String = ""
            Dim TransformType As Integer = -1

            dt = New DataTable("Series")
            Dim Col1 As DataColumn = New DataColumn("Date")
            Col1.DataType = Type.GetType("System.DateTime")
            dt.Columns.Add(Col1)

            Dim Col2 As DataColumn = New DataColumn("Value")
            Col2.DataType = Type.GetType("System.Decimal")
            dt.Columns.Add(Col2)

            If Not IsNothing(doc) Then
                If doc.IsSeries = True Then
                    ' Weekly series are recognised by their series-type icon path.
                    If doc.SeriesType = "Pictures/MyData/Weekly.png" Then
                        ResultNAme = doc.DocumentName
                        ResultSource = doc.DocumentSource

                        ' Each original row is copied before its gap is filled, so the output
                        ' keeps the input's date order.
                        For g = 0 To doc.Document.Rows.Count - 1
                            row = dt.NewRow()
                            row(0) = doc.Document.Rows(g).Item(0)
                            row(1) = doc.Document.Rows(g).Item(1)
                            dt.Rows.Add(row)

                            ' The last row has no successor, so nothing is inserted after it.
                            If Not g = doc.Document.Rows.Count - 1 Then
                                Dim d1 As Date = doc.Document.Rows(g).Item(0)
                                Dim d2 As Date = doc.Document.Rows(g + 1).Item(0)
                                Dim diff As TimeSpan = d2 - d1
                                ' Only gaps of exactly seven days are filled; a 14-day gap or a
                                ' time-of-day difference leaves the copied rows with no daily rows
                                ' between them.
                                If diff.TotalDays = 7 Then
                                    ' Days 1 to 6 are the dates strictly between the two weekly
                                    ' observations.
                                    For Dny = 1 To 6

                                        ' The index must match the order of the combo box items;
                                        ' the index checks in the validation, the selection
                                        ' handler and the LostFocus handler rely on the same
                                        ' order.
                                        Select Case cmb_ResultType.SelectedIndex
                                            Case = 0 '"Interpolation"
                                                Dim rowAdd As DataRow = dt.NewRow()
                                                rowAdd(0) = d1.AddDays(Dny)
                                                ' The row is added before its value is set; rowAdd
                                                ' still refers to the same row, so the value
                                                ' assigned below ends up in the table.
                                                dt.Rows.Add(rowAdd)
                                                Dim linear_Kx As Decimal
                                                Dim linear_Q As Decimal
                                                Dim linear_X1 As Decimal
                                                Dim linear_X2 As Decimal
                                                Dim linear_Y1 As Decimal
                                                Dim linear_Y2 As Decimal
                                                linear_Kx = 0
                                                linear_Q = 7
                                                linear_X1 = Dny
                                                linear_Y1 = doc.Document.Rows(g).Item(1)
                                                linear_Y2 = doc.Document.Rows(g + 1).Item(1)
                                                ' With Kx = 0 and Q = 7 this is Y1 + Dny * (Y2 - Y1)
                                                ' / 7. For example, Y1 = 10, Y2 = 24, Dny = 3 gives
                                                ' 10 + (72 - 30) / 7 = 16. The result is stored in
                                                ' linear_X2.
                                                linear_X2 = linear_Y1 + (((linear_X1 - linear_Kx) * linear_Y2) - ((linear_X1 - linear_Kx) * linear_Y1)) / (linear_Q - linear_Kx)
                                                rowAdd(1) = linear_X2

                                                Exit Select
                                            Case = 1 '"Empty rows"
                                                Dim rowAdd As DataRow = dt.NewRow()
                                                rowAdd(0) = d1.AddDays(Dny)
                                                ' The Value column is left unset, so these rows hold
                                                ' no value.
                                                dt.Rows.Add(rowAdd)
                                                Exit Select
                                            Case = 2 '"Zero values"
                                                Dim rowAdd As DataRow = dt.NewRow()
                                                rowAdd(0) = d1.AddDays(Dny)
                                                rowAdd(1) = 0
                                                dt.Rows.Add(rowAdd)
                                                Exit Select
                                            Case = 3 '"Weekly values"
                                                Dim rowAdd As DataRow = dt.NewRow()
                                                rowAdd(0) = d1.AddDays(Dny)
                                                ' Repeats the value from the start of the week,
                                                ' giving a step-shaped daily series.
                                                rowAdd(1) = doc.Document.Rows(g).Item(1)
                                                dt.Rows.Add(rowAdd)
                                                Exit Select
                                            Case = 4 '"User-defined value"
                                                Dim rowAdd As DataRow = dt.NewRow()
                                                rowAdd(0) = d1.AddDays(Dny)
                                                ' The text has already been checked with IsNumeric
                                                ' before the loop.
                                                rowAdd(1) = CDec(txt_UserDefined.Text)
                                                dt.Rows.Add(rowAdd)
                                                Exit Select
                                        End Select
                                    Next
                                End If
                            End If
                        Next
                    Else
                        ' The document is a series but not a weekly one; dt keeps no rows, so no
                        ' result is created for it.
                        MessageBox.Show("(Edit.Transform.Weekly.ToDaily) Selected document (" & doc.DocumentName & ") is not weekly type of time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        mainWindow.Log_Reload("Error", "(Edit.Transform.Weekly.ToDaily) Selected document (" & doc.DocumentName & ") is not weekly type of time series.")
                    End If
                Else
                    MessageBox.Show("(Edit.Transform.Weekly.ToDaily) Selected document (" & doc.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mainWindow.Log_Reload("Error", "(Edit.Transform.Weekly.ToDaily) Selected document (" & doc.DocumentName & ") is not time series.")
                End If
            End If

            ' True only for a weekly series with at least one row.
            If dt.Rows.Count > 0 Then

                'Create document
                Dim DocID As Integer = My.Application.PocitadloDocumentov + 1
                ' The shared counter is increased so that the next created document gets a
                ' different ID.
                My.Application.PocitadloDocumentov += 1
                Dim DocNam = ""
                ' The new name is the text before the first dot plus the new ID. For example,
                ' "Sales.3" with ID 8 becomes "Sales.8". A name without a dot stays whole before
                ' ".8" is appended.
                Dim DocNam_S() As String = ResultNAme.Split(".")
                DocNam = DocNam_S(0) & "." & DocID

                ' The source document's name and source are passed on, and dt becomes the new
                ' document's data.
                Dim DocClass As MyDataClass.MyDocumentClass = New MyDataClass.MyDocumentClass(DocID, False, "Created", True, "Daily", DocNam, ResultSource, "Edit.Transform.Weekly.ToDaily", "", Date.Now, "", ResultNAme, dt)
                My.Application.MyDocuments.Add(DocClass)
                ' Records which document the new ID was derived from, under this transform's name.
                Dim NewHist As MyDataClass.MyProcessingClass = New MyDataClass.MyProcessingClass(DocID, ResultNAme, "Edit.Transform.Weekly.ToDaily", DocClass.DocumentName)
                My.Application.ProcessingHistory.Add(NewHist)
                mainWindow.Log_Reload("OK", "Edit.Transform.Weekly.ToDaily")


                'Display data in the window 
                Dim winContent As New WindowContent
                ' The document ID in the Tag ties the window content and its tab to the document.
                winContent.Tag = DocClass.DocumentID

                Dim DocContent As New AvalonDock.DocumentContent
                DocContent.Title = DocClass.DocumentName
                DocContent.Tag = DocClass.DocumentID
                ' The document was created above as "Created", so the created-document icon is
                ' used here.
                If DocClass.DocumentType = "Opened" Then
                    DocContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    DocContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                DocContent.Content = winContent
                DocContent.Show(mainWindow.myDockPanel)
                winContent.ZobrazData(DocClass.DocumentID)
                DocContent.Focus()
                ' The same main-window handler is attached to closing, activation change and
                ' initialization of the tab.
                AddHandler DocContent.Closing, AddressOf mainWindow.RibbonCommand_Window_CloseContextual
                AddHandler DocContent.IsActiveDocumentChanged, AddressOf mainWindow.RibbonCommand_Window_CloseContextual
                AddHandler DocContent.Initialized, AddressOf mainWindow.RibbonCommand_Window_CloseContextual

                ' The lists are refreshed so they show the new document and its history entry.
                mainWindow.DocumentList.Reload()
                mainWindow.ProcessesHistory.Reload()

            End If

        Next
        Me.Cursor = Cursors.Arrow
        ' The window stays open for another run unless the application's auto-close setting is on.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If
    End Sub

    Private Sub cmb_ResultType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_ResultType.SelectionChanged
        ' Index 4 is the user-defined option; the input panel is only visible for it.
        If cmb_ResultType.SelectedIndex = 4 Then
            stk_userDefined.Visibility = Windows.Visibility.Visible
        Else
            stk_userDefined.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub myWin_Edit_Transform_Weekly_ToDaily_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' F5 runs the same transform as Button1; the handler does not use its arguments, so
            ' Nothing is passed.
            Button1_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Hidden at start because no transformation type is selected yet.
        stk_userDefined.Visibility = Windows.Visibility.Collapsed
    End Sub

    Private Sub txt_UserDefined_LostFocus(sender As Object, e As RoutedEventArgs) Handles txt_UserDefined.LostFocus
        ' Invalid text is replaced with 0, so a later Button1 click passes the numeric check and
        ' uses zero as the constant.
        If cmb_ResultType.SelectedIndex = 4 And Not IsNumeric(txt_UserDefined.Text) Then
            MessageBox.Show("Type the number as user-defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_UserDefined.Text = 0
            Exit Sub
        End If
    End Sub
End Class

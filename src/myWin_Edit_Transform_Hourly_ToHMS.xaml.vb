' A WPF dialog that takes each selected hourly time series, shifts every timestamp by a
' minutes-and-seconds offset chosen in two combo boxes, and fills each gap between shifted
' timestamps with synthetic rows spaced by a user step. The minutes and seconds text boxes feed
' RecalculateSpan, which writes the step as a TimeSpan into lbl_ResultTimeSpan. Button1_Click
' reads the step back by parsing that label's text. The value given to each synthetic row depends
' on the result type combo. Each non-empty result becomes a new document that is registered in the
' application's document list and processing history, then opened as a docked tab.
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32

Class myWin_Edit_Transform_Hourly_ToHMS


    ''' <summary>
    ''' Closes the dialog without creating any document.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Close()
    End Sub


    ''' <summary>
    ''' Both the GotFocus and GotKeyboardFocus handlers select the whole text, so typing replaces
    ''' the old number instead of appending to it.
    ''' </summary>
    Private Sub txt_Span_M_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_M.GotFocus
        If txt_Span_M.IsFocused Then
            txt_Span_M.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_M_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_M.GotKeyboardFocus
        If txt_Span_M.IsFocused Then
            txt_Span_M.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Every key release recomputes the step label, so it always matches the boxes.
    ''' </summary>
    Private Sub txt_Span_M_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_M.KeyUp
        RecalculateSpan()
    End Sub
    ''' <summary>
    ''' One wheel notch gives a Delta of 120, so the value changes by one per notch. For example, 5
    ''' plus one notch up gives 6, while 1 plus two notches down gives -1, which is not above zero
    ''' and so becomes 0.
    ''' </summary>
    Private Sub txt_Span_M_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        If CInt(txt_Span_M.Text) + e.Delta / 120 > 0 Then
            txt_Span_M.Text = CInt(txt_Span_M.Text) + e.Delta / 120
        Else
            txt_Span_M.Text = 0
        End If
        RecalculateSpan()
    End Sub


    Private Sub txt_Span_S_GotFocus(sender As Object, e As RoutedEventArgs) Handles txt_Span_S.GotFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_S_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub
    Private Sub txt_Span_S_KeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_S.KeyUp
        RecalculateSpan()
    End Sub
    ''' <summary>
    ''' PreviewKeyUp fires before KeyUp, so an allowed key recalculates the span here and again in
    ''' txt_Span_S_KeyUp.
    ''' </summary>
    Private Sub txt_Span_S_PreviewKeyUp(sender As Object, e As KeyEventArgs) Handles txt_Span_S.PreviewKeyUp
        ' Any key other than a digit or an editing or navigation key undoes the last edit in the
        ' seconds box.
        If (e.Key >= Key.D0 And e.Key <= Key.D9) Or (e.Key >= Key.NumPad0 And e.Key <= Key.NumPad9) Or e.Key = Key.Back Or e.Key = Key.Delete Or e.Key = Key.Tab Or e.Key = Key.Home Or e.Key = Key.End Or e.Key = Key.Left Or e.Key = Key.Right Or e.Key = Key.Up Or e.Key = Key.Down Then
            RecalculateSpan()
        Else
            txt_Span_S.Undo()
        End If
    End Sub
    Private Sub txt_Span_S_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        If CInt(txt_Span_S.Text) + e.Delta / 120 > 0 Then
            txt_Span_S.Text = CInt(txt_Span_S.Text) + e.Delta / 120
        Else
            txt_Span_S.Text = 0
        End If
        RecalculateSpan()
    End Sub

    ''' <summary>
    ''' A box holding non-numeric text is reported and reset to 0 before the TimeSpan is built. CInt
    ''' rounds fractional input, so "1.5" becomes 2. The TimeSpan constructor normalises overflow:
    ''' 90 minutes and 75 seconds become 01:31:15. Values too large for CInt or TimeSpan end in the
    ''' Catch block, and the label keeps its previous content.
    ''' </summary>
    Sub RecalculateSpan()

        If Not IsNumeric(txt_Span_S.Text) Then
            MessageBox.Show("Error in seconds text box.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Span_S.Text = 0
        End If
        If Not IsNumeric(txt_Span_M.Text) Then
            MessageBox.Show("Error in minutes text box.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_Span_M.Text = 0
        End If

        Try
            Dim myTimeSpan As New TimeSpan(0, 0, CInt(txt_Span_M.Text), CInt(txt_Span_S.Text))

            lbl_ResultTimeSpan.Content = myTimeSpan
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    Private Sub cmb_ResultType_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_ResultType.SelectionChanged
        ' The box is collapsed first, so any selection other than index 3 hides it.
        txt_UserDefined.Visibility = Windows.Visibility.Collapsed
        If cmb_ResultType.SelectedIndex = 3 Then
            txt_UserDefined.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Validation runs in order: result type, user value, a present step, then a positive step. Any
    ''' failure stops the click before the cursor changes or any document is touched.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click

        If cmb_ResultType.SelectedIndex < 0 Then
            MessageBox.Show("Select the transformation type.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        ' The user value is checked only when User defined is selected.
        If cmb_ResultType.SelectedIndex = 3 And (txt_UserDefined.Text = "" Or Not IsNumeric(txt_UserDefined.Text)) Then
            MessageBox.Show("Write the user defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If IsNothing(lbl_ResultTimeSpan.Content) Then
            MessageBox.Show("Define time step for new time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' If parsing fails, myNewDateStep stays zero and the check below rejects it. A negative
        ' step, possible because IsNumeric accepts "-5", is rejected the same way. So is
        ' "00:00:00" when both boxes are 0.
        Dim myNewDateStep As TimeSpan : TimeSpan.TryParse(lbl_ResultTimeSpan.Content.ToString, myNewDateStep)

        If myNewDateStep.TotalSeconds <= 0 Then
            MessageBox.Show("Define time step for new time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If


        Me.Cursor = Windows.Input.Cursors.Wait

        Dim myWindowMain As MainWindow = Application.Current.MainWindow

        Dim myListOfIDs As New List(Of Integer)

        ' Indices are collected before any work is done, so documents appended to MyDocuments
        ' during the loop are never processed.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected Then
                myListOfIDs.Add(i)
            End If
        Next


        For i = 0 To myListOfIDs.Count - 1

            Dim myOriginal_DataTable As New DataTable
            Dim myOriginal_Document As MyDataClass.MyDocumentClass
            myOriginal_Document = My.Application.MyDocuments(myListOfIDs(i))

            Dim OriginalDocName As String = ""
            Dim OriginalDocSource As String = ""


            Dim timeHMS_interval_Days As Integer = -1

            ' Each selected document gets a fresh table with a DateTime Date column and a Decimal
            ' Value column.
            myOriginal_DataTable = New DataTable("Series")
            Dim column1 As New DataColumn("Date")
            column1.DataType = Type.GetType("System.DateTime")
            myOriginal_DataTable.Columns.Add(column1)
            Dim column2 As New DataColumn("Value")
            column2.DataType = Type.GetType("System.Decimal")
            myOriginal_DataTable.Columns.Add(column2)


            If Not IsNothing(myOriginal_Document) Then

                If myOriginal_Document.IsSeries Then

                    ' Only documents whose SeriesType equals the hourly icon path are transformed.
                    ' Any other document is reported and logged, its table stays empty, and no new
                    ' document is created for it.
                    If myOriginal_Document.SeriesType = "Pictures/MyData/Hourly.png" Then

                        OriginalDocName = myOriginal_Document.DocumentName
                        OriginalDocSource = myOriginal_Document.DocumentSource

                        ' The combo SelectedIndex is used directly as the count of minutes and
                        ' seconds. For example, minute index 30 and second index 15 shift every
                        ' timestamp by 00:30:15.
                        Dim myMinutes As New TimeSpan
                        myMinutes = myMinutes.FromMinutes(CDbl(cmb_Minute.SelectedIndex.ToString))

                        Dim mySeconds As New TimeSpan
                        mySeconds = mySeconds.FromSeconds(CDbl(cmb_Second.SelectedIndex.ToString))

                        Dim mySpan As New TimeSpan
                        mySpan += myMinutes
                        mySpan += mySeconds

                        ' Each original row is copied with its shifted date and an unchanged
                        ' value; column 0 is read as the date and column 1 as the value.
                        For myElementOriginal As Integer = 0 To myOriginal_Document.Document.Rows.Count - 1
                            Dim newRow = myOriginal_DataTable.NewRow()

                            Dim myOriginal_ActualDateTime As Date
                            Dim myOriginal_NextDateTime As Date

                            myOriginal_ActualDateTime = CDate(myOriginal_Document.Document.Rows(myElementOriginal).Item(0))
                            myOriginal_ActualDateTime += mySpan

                            newRow.Item(0) = myOriginal_ActualDateTime
                            newRow.Item(1) = myOriginal_Document.Document.Rows(myElementOriginal).Item(1)

                            myOriginal_DataTable.Rows.Add(newRow)

                            ' The last row has no successor, so nothing is inserted after it.
                            If myElementOriginal < myOriginal_Document.Document.Rows.Count - 1 Then

                                myOriginal_NextDateTime = CDate(myOriginal_Document.Document.Rows(myElementOriginal + 1).Item(0))
                                myOriginal_NextDateTime += mySpan

                                ' Both neighbours are shifted by the same span, so each gap keeps
                                ' its original length. For example, 10:00 and 11:00 shifted by
                                ' 00:30:15 with a 00:20:00 step produce rows at 10:50:15 and
                                ' 11:10:15. The loop stops at 11:30:15 because that time is not
                                ' strictly earlier than the next timestamp.
                                Dim mySynteticDateTime As Date = myOriginal_ActualDateTime + myNewDateStep

                                Do While mySynteticDateTime < myOriginal_NextDateTime

                                    Dim newSynthetic_row = myOriginal_DataTable.NewRow()
                                    newSynthetic_row.Item(0) = mySynteticDateTime


                                    Select Case cmb_ResultType.SelectedIndex

                                        Case 0 'Linear interpolation

                                            Dim myLinear_newY1 As Decimal = 0
                                            Dim myLinear_roz As TimeSpan = myOriginal_NextDateTime - myOriginal_ActualDateTime
                                            Dim myLinear_roz2 As TimeSpan = mySynteticDateTime - myOriginal_ActualDateTime
                                            Dim myLinear_X1 As Decimal = myOriginal_Document.Document.Rows(myElementOriginal).Item(1)
                                            Dim myLinear_Y1 As Decimal = myOriginal_Document.Document.Rows(myElementOriginal + 1).Item(1)

                                            ' The value is X1 + t*(Y1 - X1)/T, where t is the
                                            ' seconds since the current row and T is the seconds
                                            ' in the gap. For example, going from 10 to 40 over
                                            ' 3600 s gives 20 at t = 1200. T is positive here,
                                            ' because the loop only runs when the next timestamp
                                            ' lies more than one positive step past the current
                                            ' one.
                                            myLinear_newY1 = myLinear_X1 + ((((myLinear_roz2.TotalSeconds - 0) * myLinear_Y1) - ((myLinear_roz2.TotalSeconds - 0) * myLinear_X1)) / (myLinear_roz.TotalSeconds - 0))

                                            newSynthetic_row.Item(1) = myLinear_newY1

                                        Case 1 'Logarithmic interpolation

                                        Case 2 'Just zero

                                            newSynthetic_row.Item(1) = 0

                                        Case 3 'User defined

                                            ' The user text was checked as numeric in the click
                                            ' validation and is converted into the Decimal column
                                            ' when stored.
                                            newSynthetic_row.Item(1) = txt_UserDefined.Text

                                        Case 4 'Next step value copied

                                            ' This copies the value of the earlier row, so every
                                            ' synthetic row in a gap repeats the value that
                                            ' precedes it.
                                            newSynthetic_row.Item(1) = myOriginal_Document.Document.Rows(myElementOriginal).Item(1)


                                    End Select

                                    ' The row already holds its timestamp, so the date can advance
                                    ' before the row is added.
                                    mySynteticDateTime += myNewDateStep
                                    myOriginal_DataTable.Rows.Add(newSynthetic_row)

                                Loop

                            End If

                        Next


                    Else

                        MessageBox.Show("(Edit.Transform.Hourly.ToHMS) Selected document (" & myOriginal_Document.DocumentName & ") is not HMS type of time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                        myWindowMain.Log_Reload("Error", "(Edit.Transform.Hourly.ToHMS) Selected document (" & myOriginal_Document.DocumentName & ") is not HMS type of time series.")

                    End If


                Else

                    MessageBox.Show("(Edit.Transform.Hourly.ToHMS) Selected document (" & myOriginal_Document.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myWindowMain.Log_Reload("Error", "(Edit.Transform.Hourly.ToHMS) Selected document (" & myOriginal_Document.DocumentName & ") is not time series.")

                End If
            End If



            ' Documents that were skipped or had no rows produce nothing.
            If myOriginal_DataTable.Rows.Count > 0 Then

                '-------------------------------------------------------------------------------------------------------------
                'Vytvorenie noveho datasetu

                Dim myNewDat_ID As Integer
                ' The new ID is the counter plus one, and the counter is then incremented, so the
                ' ID matches the stored counter.
                myNewDat_ID = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1

                Dim myNewDat_Type As String = "Created"
                Dim myNewDat_Source As String = OriginalDocSource
                Dim myNewDat_Date As Date = Date.Now
                Dim myNewDat_Name As String = OriginalDocName
                Dim myNewDat_Array As DataTable = myOriginal_DataTable
                Dim myNewDat_IsSeries As String = "Hourly"
                Dim myNewDat_Info As String = ""
                Dim myNewDat_DocNamePom() As String
                Dim myNewDat_DocName As String = ""
                ' Only the text before the first dot is kept. For example, "rain.hourly" with ID 7
                ' becomes "rain.7", while a name without a dot is kept whole.
                myNewDat_DocNamePom = myNewDat_Name.Split(".")
                myNewDat_DocName = myNewDat_DocNamePom(0) & "." & myNewDat_ID


                Dim myNewDoc As New MyDataClass.MyDocumentClass(myNewDat_ID, False, myNewDat_Type, True, myNewDat_IsSeries, myNewDat_DocName, myNewDat_Source, "Edit.Transform.Hourly.ToHMS", "", myNewDat_Date, myNewDat_Info, myNewDat_Name, myNewDat_Array)

                My.Application.MyDocuments.Add(myNewDoc)


                '-------------------------------------------------------------------------------------------------------------
                'History

                Dim myNewHistory As New MyDataClass.MyProcessingClass(myNewDat_ID, myNewDat_Name, "Edit.Transform.Hourly.ToHMS", myNewDoc.DocumentName)
                ' The history entry links the new ID, the source document name, the operation and
                ' the new document name.
                My.Application.ProcessingHistory.Add(myNewHistory)

                myWindowMain.Log_Reload("OK", "Edit.Transform.Hourly.ToHMS")


                '-------------------------------------------------------------------------------------------------------------
                'Vykreslenie noveho datasetu

                Dim m As New WindowContent
                ' The content and the dock tab both carry the document ID in Tag.
                m.Tag = myNewDoc.DocumentID

                Dim doc As New AvalonDock.DocumentContent()
                doc.Title = myNewDoc.DocumentName
                doc.Tag = myNewDoc.DocumentID
                ' The tab icon is chosen by document type.
                If myNewDoc.DocumentType = "Opened" Then
                    doc.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    doc.Icon = New Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If
                doc.Content = m

                ' The tab is shown in the main dock panel before its content loads the data for
                ' the new ID.
                doc.Show(myWindowMain.myDockPanel)

                m.ZobrazData(myNewDoc.DocumentID)
                doc.Focus()

                ' Closing, activation changes and initialization of the tab all go to the main
                ' window's contextual ribbon handler.
                AddHandler doc.Closing, AddressOf myWindowMain.RibbonCommand_Window_CloseContextual
                AddHandler doc.IsActiveDocumentChanged, AddressOf myWindowMain.RibbonCommand_Window_CloseContextual
                AddHandler doc.Initialized, AddressOf myWindowMain.RibbonCommand_Window_CloseContextual


                'Reload items in controls
                myWindowMain.DocumentList.Reload()
                ' Both lists are reloaded so they show the new document and its history entry.
                myWindowMain.ProcessesHistory.Reload()

            End If


        Next


        ' The arrow cursor is restored only after every selected document has been handled.
        Me.Cursor = Windows.Input.Cursors.Arrow


        ' The dialog closes itself only when the application's FormAutoClose setting is on.
        If My.Application.FormAutoClose Then
            Close()
        End If

    End Sub

    Private Sub txt_UserDefined_LostFocus(sender As Object, e As RoutedEventArgs) Handles txt_UserDefined.LostFocus
        ' A non-numeric user value is reported and replaced with 0 when the box loses focus.
        If Not IsNumeric(txt_UserDefined.Text) Then
            MessageBox.Show("Write the user defined value.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            txt_UserDefined.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' Esc closes the dialog. F5 runs the same path as Button1, passing Nothing for sender and
    ''' arguments because that handler does not read them.
    ''' </summary>
    Private Sub myWin_Edit_Transform_Hourly_ToHMS_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If


    End Sub
End Class

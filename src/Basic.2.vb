' Module procedures behind the menu and ribbon commands, all working on the document list,
' processing history and document counter kept in My.Application. Data_Open reads tab-separated
' date and value text files into two-column tables, guesses each series' step from its dates, and
' registers each file as a new document with a matching processing record. myDocuments_Edit opens
' documents in grid tabs bound to their tables, and the two Properties functions summarise
' selected series into a new derived document whose ID they return. Many other commands only
' forward to RibbonCommand_ or Context_ methods on MainWindow, and most of them write an outcome
' through its Log_Reload.
Imports System.IO

Imports Microsoft.Win32
Imports System.Data

Imports System.Windows
Imports System.Windows.Input

Imports System.Windows.Media
Imports System.Windows.Controls


Partial Module Basic


    '********************** DAT menu ***************************************
    ' Open file
    Public Function Data_Open() As List(Of Integer)
        ' The wait cursor is set here. It is put back at the success return below, or at the end
        ' of the function when the dialog is cancelled or an exception is caught.
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Cursor = Cursors.Wait

        Try
            Dim dialog As New OpenFileDialog
            dialog.Filter = ""
            dialog.DefaultExt = ".txt"
            dialog.Filter = "Text documents (.txt)|*.txt"
            ' Each selected file becomes its own document, and its new ID is collected in the
            ' returned list.
            dialog.Multiselect = True    'Multiple files selection

            ' A cancelled dialog skips this block, so the function returns Nothing. An exception
            ' in any file also ends the loop and returns Nothing, even when earlier files were
            ' already registered.
            If dialog.ShowDialog Then
                ' Create the list with documents indexes
                Dim myOpenedDocuments As New List(Of Integer)

                'Read all selected files
                For Index As Integer = 0 To dialog.FileNames.Count - 1
                    Dim fileName As String = dialog.FileNames(Index).ToString

                    'Reading file (with tab delimiter)
                    Dim tbl As New DataTable
                    ' Rows are filled by column index, and later code reads Rows(x)(0) as the
                    ' date, so Date must stay the first column and Value the second.
                    tbl = New DataTable("Series")
                    Dim NewColumn As New DataColumn("Date")
                    NewColumn.DataType = Type.GetType("System.DateTime")
                    tbl.Columns.Add(NewColumn)
                    NewColumn = New DataColumn("Value")
                    NewColumn.DataType = Type.GetType("System.Decimal")
                    tbl.Columns.Add(NewColumn)

                    Using reader As New StreamReader(fileName)
                    ' Read consumes one character and ReadLine consumes the rest of the first
                    ' line, so parsing starts at the second line of the file.
                    reader.Read()
                    reader.ReadLine()    ' Read table header: Time series data  / separate with tab 
                    While reader.EndOfStream = False
                        Dim row As String = reader.ReadLine()
                        If Not String.IsNullOrEmpty(row) Then
                            ' Column 0 must hold the date and column 1 the value. Any further
                            ' tab-separated fields are ignored.
                            Dim parts As String() = row.Split(ControlChars.Tab)

                            'Vytvorim novy R
                            Dim date_temp As Date
                            ' Dates are parsed with the current culture. A line whose first field
                            ' does not parse is dropped completely.
                            Dim date_ok As Boolean = Date.TryParse(parts(0), date_temp)
                            Dim value_temp As Decimal
                            ' When the value is missing or does not parse, value_temp stays 0 and
                            ' the row is still kept. For example, "2020-01-05<tab>abc" is stored
                            ' with value 0.
                            If parts.Length > 1 Then Decimal.TryParse(parts(1), value_temp)

                            If date_ok Then
                                Dim NewRow As DataRow = tbl.NewRow
                                NewRow(0) = date_temp
                                NewRow(1) = value_temp
                                tbl.Rows.Add(NewRow)
                            End If
                        End If
                    End While
                    reader.Dispose()
                    reader.Close()
                    End Using

                    ' The step check below reads rows 0 to 11, so it needs at least 12 rows. A
                    ' file with 15 or fewer parsed rows is rejected and is not registered.
                    If tbl.Rows.Count > 15 Then
                        Dim nazov_doc As String = Path.GetFileNameWithoutExtension(fileName)
                        Dim typ_kd As String = "Unknown"
                        Dim krok As TimeSpan = Nothing

                        ' Subtracting two dates gives the first gap, which becomes the reference
                        ' step.
                        krok = CType(tbl.Rows(1)(0) - tbl.Rows(0)(0), TimeSpan)
                        Dim Flag As Boolean = False
                        ' Gaps between rows 1 and 11 are compared with the reference step, and one
                        ' mismatch leaves the type "Unknown". For example, daily dates with one
                        ' missing day among the first twelve rows give a two-day gap, which sets
                        ' Flag.
                        For x As Integer = 1 To 10
                            If Not krok = CType(tbl.Rows(x + 1)(0) - tbl.Rows(x)(0), TimeSpan) Then
                                Flag = True
                                Exit For
                            End If
                        Next
                        If Not Flag Then
                            ' Days is the whole-day part of the step. A step of 1 day 6 hours has
                            ' Days 1 and gives "Daily". A step of 15 minutes has Days 0 and gives
                            ' "Hourly", and so does a zero or negative step. A 30-day step stays
                            ' "Unknown".
                            If (krok.Days = 1) Then 'Denny
                                typ_kd = "Daily"
                            ElseIf krok.Days = 7 Then    'Tyzdenny
                                typ_kd = "Weekly"
                            ElseIf krok.Days < 1 Then      'Hodinovy
                                typ_kd = "Hourly"
                            End If
                        End If

                        ' The new ID is the counter plus one, and the counter is raised only after
                        ' the document is added. The document, its processing record and the
                        ' returned list all use this same ID.
                        Dim docCount As Integer = My.Application.PocitadloDocumentov + 1
                        'Add document into list
                        Dim myDoc = New MyDataClass.MyDocumentClass(docCount, False, "Opened", True, typ_kd, nazov_doc, fileName, "Data.Open", "", DateTime.Now, "", "", tbl)
                        My.Application.MyDocuments.Add(myDoc)
                        'Add process into list
                        My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                        ' The processing record ties the new ID to the full path of the source
                        ' file.
                        Dim myRfromFile As New MyDataClass.MyProcessingClass(docCount, "File Source (" & fileName & ")", "Data.Open", myDoc.DocumentName)
                        My.Application.ProcessingHistory.Add(myRfromFile)
                        'List of opened documents in this function
                        myOpenedDocuments.Add(docCount)
                    Else
                        ' A rejected file is reported and logged, and the loop moves on to the
                        ' next selected file.
                        MessageBox.Show("This data file don't contain more than 15 rows.", "Erorr", MessageBoxButton.OK, MessageBoxImage.Error)
                        myMainWindow.Log_Reload("Error", "(DataOpen) This data file don't contain more than 15 rows.")
                    End If
                Next

                ' "OK" is logged once after the loop, even when some files were rejected.
                myMainWindow.Log_Reload("OK", "Data.Open")
                myMainWindow.Cursor = Cursors.Arrow

                ' The returned list can be empty when every selected file was rejected.
                Return myOpenedDocuments

            End If

        Catch ex As Exception
            ' Error in code
            myMainWindow.Log_Reload("Error", ex.Message)
            ' Any exception, including one from reading a file, is logged and shown, and the wait
            ' cursor is reset below.
            MessageBox.Show(ex.Message, "Erorr", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        myMainWindow.Cursor = Cursors.Arrow
    End Function

    ' Create file
    Public Sub Data_Create()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        ' "OK" is logged after the ribbon command returns, whatever that command did.
        myMainWindow.RibbonCommand_Data_Create()
        myMainWindow.Log_Reload("OK", "Data.Create")
    End Sub

    ' Save data to file
    Public Sub Data_Save()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        ' Saving is delegated to the main window, and nothing is logged here.
        myMainWindow.RibbonCommand_Data_Save()

    End Sub

    '********************** APPLICATION menu ***************************************
    ' Help
    Public Sub myApplication_Help()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        ' The manual is looked up as a PDF next to the application executable.
        Dim PathManual As String = My.Application.Info.DirectoryPath & "\TS Editor 3.0.pdf"
        If File.Exists(PathManual) Then
            myMainWindow.Cursor = Cursors.Wait
            ' The wait cursor covers only the call that starts the viewer, not the time the manual
            ' stays open.
            Process.Start(PathManual)
            myMainWindow.Log_Reload("OK", "Application.Help")
            myMainWindow.Cursor = Cursors.Arrow
        Else
            MessageBox.Show("User manual is not available. User manual is available on page http://downloads.example in section Download - User Manuals.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            myMainWindow.Log_Reload("Error", "Application.Help (User manual is not available. User manual is available on page http://downloads.example in section Download - User Manuals.)")
        End If

    End Sub

    ' Minimize of Application
    Public Sub myApplication_Minimize()
        ' The window state changes first, and then the action is logged. The Maximize and Restore
        ' procedures below follow the same pattern.
        Application.Current.MainWindow.WindowState = WindowState.Minimized
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Log_Reload("OK", "Application.Minimize")
    End Sub

    ' Maximize of Application
    Public Sub myApplication_Maximize()
        Application.Current.MainWindow.WindowState = WindowState.Maximized
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Log_Reload("OK", "Application.Maximize")
    End Sub

    ' Return to normal state
    Public Sub myApplication_Restore()
        Application.Current.MainWindow.WindowState = WindowState.Normal
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Log_Reload("OK", "Application.Restore")
    End Sub

    ' Show about
    Public Sub myApplication_About()
        Dim OknoInfo As New About
        ' ShowDialog blocks, so the log entry is written only after the About window is closed.
        OknoInfo.ShowDialog()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Log_Reload("OK", "Application.About")
    End Sub

    ' Close the application
    Public Sub myApplication_End()
        ' The application shuts down only when the user answers Yes. Any other answer leaves
        ' everything as it is.
        Dim Odpoved As String = MessageBox.Show("Can you really close TS Editor application?", "Control Question", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If Odpoved = MessageBoxResult.Yes Then
            My.Application.Shutdown()
        End If
    End Sub

    ' Show Functions Tree
    Public Sub myApplication_Functions()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        ' This shows a dock window that belongs to the main window rather than creating a new one.
        ' The Processes and Log procedures below do the same.
        myMainWindow.wndFunctionsTree.Show()
        myMainWindow.Log_Reload("OK", "Application.Functions")
    End Sub

    ' Show Processes
    Public Sub myApplication_Processes()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.wndDock_Process.Show()
        myMainWindow.Log_Reload("OK", "Application.Processes")
    End Sub

    ' Show Log
    Public Sub myApplication_Log()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.wndDock_Log.Show()
        myMainWindow.Log_Reload("OK", "Application.Log")
    End Sub

    '********************** DOCUMENT ***************************************
    ' Edit selected document/s
    Public Sub myDocuments_Edit(ByVal DocList As List(Of Integer))
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Cursor = Cursors.Wait

        ' Each requested ID is found by a linear search of the document list. An ID with no
        ' matching document is reported, and the loop continues with the next one.
        For i As Integer = 0 To DocList.Count - 1
            Dim myDoc As MyDataClass.MyDocumentClass = Nothing
            For d As Integer = 0 To My.Application.MyDocuments.Count - 1
                ' IDs are compared through their string forms.
                If DocList(i).ToString = My.Application.MyDocuments(d).DocumentID.ToString Then
                    myDoc = My.Application.MyDocuments(d)
                    Exit For
                End If
            Next

            If Not IsNothing(myDoc) Then
                'Create window/tab a row
                Dim myDocumenContent As New AvalonDock.DocumentContent
                myDocumenContent.Title = ("Edit - " & myDoc.DocumentName)
                ' The tab keeps the document ID in Tag and shows the document name in its title.
                myDocumenContent.Tag = myDoc.DocumentID()
                ' Documents of type "Opened" get the open-file icon, and all other types get the
                ' created-document icon.
                If myDoc.DocumentType = "Opened" Then
                    myDocumenContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    myDocumenContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If

                'Create Data Grid content of tab
                Dim myTable As New DataGrid
                ' Users cannot add rows or reorder or sort columns in the grid, but they can
                ' delete rows.
                myTable.CanUserAddRows = False
                myTable.CanUserDeleteRows = True
                myTable.CanUserReorderColumns = False
                myTable.CanUserSortColumns = False
                myTable.Background = Brushes.Gray
                myTable.AlternatingRowBackground = Brushes.WhiteSmoke
                myTable.HorizontalGridLinesBrush = Nothing
                myTable.HeadersVisibility = DataGridHeadersVisibility.Column
                myTable.BorderBrush = Nothing
                myTable.GridLinesVisibility = DataGridGridLinesVisibility.None
                myTable.SelectionUnit = DataGridSelectionUnit.FullRow
                myTable.SelectionMode = DataGridSelectionMode.Extended
                ' The grid is bound to the table's DefaultView, so cell edits and row deletions
                ' change the document's DataTable directly.
                myTable.ItemsSource = myDoc.Document.DefaultView
                'Add Data Grid Panel into tab
                myDocumenContent.Content = myTable

                'Add the content into DockPanel
                myDocumenContent.Show(myMainWindow.myDockPanel)
                ' The new tab takes focus, so the most recently opened document ends up active.
                myDocumenContent.Focus()

                'Log write
                myMainWindow.Log_Reload("OK", "Documents.Edit")
            Else
                MessageBox.Show("Undefined document for editing.", "Error", MessageBoxButton.YesNo, MessageBoxImage.Error)
                myMainWindow.Log_Reload("Error", "(Documents.Edit) Undefined document for editing.")
            End If
        Next
        myMainWindow.Cursor = Cursors.Arrow
    End Sub

    ' Delete selected document/s
    Public Sub myDocuments_Delete()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.RibbonCommand_Data_Close()
    End Sub

    ' Delete all documents
    Public Sub myDocuments_DeleteAll()
        Dim Odpoved As String = MessageBox.Show("Can you really close all documents from memory?", "Close All Documents", MessageBoxButton.YesNo, MessageBoxImage.Question)
        If Odpoved = MessageBoxResult.Yes Then
            Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            myMainWindow.Cursor = Cursors.Wait
            ' Only the document list is cleared here. Open edit tabs and the processing history
            ' are left as they are, and the documents panel is refreshed to match.
            My.Application.MyDocuments.Clear()

            ' The content of wndDocuments is expected to be a MyData control, and Reload redraws
            ' it from the cleared list.
            Dim myMyDataWindow As MyData = CType(myMainWindow.wndDocuments.Content, MyData)
            myMyDataWindow.Reload()

            myMainWindow.Log_Reload("Ok", "Documents.CloseAll")
            myMainWindow.Cursor = Cursors.Arrow
        End If
    End Sub

    ' Rename document
    Public Sub myDocuments_Rename()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.RibbonCommand_Data_Rename()
    End Sub

    ' Comment
    Public Sub myDocuments_Comment()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.RibbonCommand_Data_Comment()
    End Sub

    ' Select all
    Public Sub myDocuments_SelectAll()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.RibbonCommand_Data_SelectAll()
    End Sub

    ' Invert selection
    Public Sub myDocuments_InvertSelection()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.RibbonCommand_Data_InvertSelection()
    End Sub

    ' Show All documents
    Public Function Documents_ShowAll() As List(Of Integer)
        ' The IDs are returned in document-list order. Nothing is displayed here, so the caller
        ' decides what to do with them.
        Dim myList As New List(Of Integer)
        For x As Integer = 0 To (My.Application.MyDocuments.Count - 1)
            myList.Add(My.Application.MyDocuments(x).DocumentID)
        Next
        Return myList
    End Function

    ' Close selected document/s
    Public Sub myDocuments_Close()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        ' Only the first active document found is closed and logged.
        For i As Integer = 0 To myMainWindow.myDockPanel.Documents.Count - 1
            If myMainWindow.myDockPanel.Documents(i).IsActiveDocument Then
                myMainWindow.myDockPanel.Documents(i).Close()
                myMainWindow.Log_Reload("OK", "Documents.Close")
                Exit For
            End If
        Next
    End Sub

    ' Close all documents
    Public Sub myDocuments_CloseAll()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Cursor = Cursors.Wait

        ' Index 0 is closed each time, so the loop ends only when every Close removes that
        ' document from the collection.
        While myMainWindow.myDockPanel.Documents.Count <> 0
            myMainWindow.myDockPanel.Documents(0).Close()
        End While
        myMainWindow.Log_Reload("OK", "Documents.CloseAll")
        myMainWindow.Cursor = Cursors.Arrow
    End Sub


    ' Document Series Type - Weekly
    Public Sub Documents_SeriesType_Weekly()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        ' These four procedures pass the series-type change for the selected document to the main
        ' window's context commands.
        myMainWindow.Context_ZmenNaTyzdenny()
    End Sub


    ' Document Series Type - Daily
    Public Sub Documents_SeriesType_Daily()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Context_ZmenNaDenny()
    End Sub

    ' Document Series Type - Hourly
    Public Sub Documents_SeriesType_Hourly()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Context_ZmenNaHodinovy()
    End Sub


    ' Document Series Type - Unknown
    Public Sub Documents_SeriesType_Unknown()
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Context_ZmenNaNeznamy()
    End Sub


    ' Selectet documents - Records
    Function Properties_NumberOfRecords(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Cursor = Cursors.Wait

        'Create new R
        Dim myNewTable As New DataTable
        ' The result table has one row per selected series, holding its name and its row count.
        myNewTable = New DataTable("Series")
        Dim NewColumn As New DataColumn("Document")
        NewColumn.DataType = Type.GetType("System.String")
        myNewTable.Columns.Add(NewColumn)
        Dim NewColumn2 As New DataColumn("RecordsCount")
        NewColumn2.DataType = Type.GetType("System.Int32")
        myNewTable.Columns.Add(NewColumn2)

        'Find document in ListMyDocuments
        Dim Name As String = ""
        Dim Source As String = ""
        Dim Index As Integer = -1
        Dim mydoc As MyDataClass.MyDocumentClass
        For i = 0 To SelectedDocuments.Count - 1
            mydoc = Nothing
            For x = 0 To My.Application.MyDocuments.Count - 1
                ' IDs are compared as integers here.
                If My.Application.MyDocuments(x).DocumentID = SelectedDocuments(i) Then
                    mydoc = My.Application.MyDocuments(x)
                    Index = x
                    Exit For
                End If
            Next

            ' A selected ID with no matching document is skipped silently. A document that is not
            ' a series is reported and skipped.
            If Not IsNothing(mydoc) Then
                If mydoc.IsSeries Then
                    Dim NewRow As DataRow = myNewTable.NewRow
                    ' Name and Source are overwritten for each match, so after the loop they
                    ' describe the last series added.
                    Name = mydoc.DocumentName
                    Source = mydoc.DocumentSource
                    NewRow(0) = mydoc.DocumentName
                    NewRow(1) = mydoc.Document.Rows.Count
                    myNewTable.Rows.Add(NewRow)
                Else
                    MessageBox.Show("(Properties.NumberOfRecords) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myMainWindow.Log_Reload("Error", "(Properties.NumberOfRecords) Selected document is not time series.")
                End If
            End If
        Next

        ' A new document is registered only if at least one series was counted. Otherwise nothing
        ' is added and 0 is returned.
        If myNewTable.Rows.Count > 0 Then
            ' The ID comes from the shared counter in the same way as in Data_Open.
            Dim docCount As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

            'Add document into list
            Dim myDocName As String = ""
            ' Several rows give a generic name such as "NumberOfRecords.12". A single row keeps
            ' the text before the first dot of the source name, so "sales.3" with new ID 12
            ' becomes "sales.12".
            If myNewTable.Rows.Count > 1 Then
                myDocName = "NumberOfRecords." & docCount
                Source = "From more files"
            Else
                Dim myNameParts As String() = Name.Split(".")
                myDocName = myNameParts(0) & "." & docCount
            End If

            ' The result is stored as a "Created" document that carries the name of the last
            ' source series.
            myDoc = New MyDataClass.MyDocumentClass(docCount, False, "Created", False, Nothing, myDocName, Source, "Properties.NumberOfRecords", "", DateTime.Now, "", Name, myNewTable)
            My.Application.MyDocuments.Add(myDoc)
            'Add process into list
            If myNewTable.Rows.Count > 1 Then
                ' The history entry names the source as "From more files" when several series were
                ' counted, and otherwise gives the single source name.
                Dim myR As New MyDataClass.MyProcessingClass(docCount, "From more files", "Properties.NumberOfRecords", myDoc.DocumentName)
                My.Application.ProcessingHistory.Add(myR)
            Else
                Dim myR As New MyDataClass.MyProcessingClass(docCount, Name, "Properties.NumberOfRecords", myDoc.DocumentName)
                My.Application.ProcessingHistory.Add(myR)
            End If
            myMainWindow.Log_Reload("OK", "Properties.NumberOfRecords")
            myMainWindow.Cursor = Cursors.Arrow

            ' The caller receives the new document's ID, which it can pass on, for example to
            ' myDocuments_Edit.
            Return docCount

        End If
        myMainWindow.Cursor = Cursors.Arrow
        ' 0 signals that no result document was created.
        Return 0
    End Function


    ' Selectet documents - Time Ranges
    Function Properties_TimeRanges(ByVal SelectedDocuments As List(Of Integer)) As Integer
        Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        myMainWindow.Cursor = Cursors.Wait

        'Create new R
        Dim myNewTable As New DataTable
        ' The result table has one row per selected series, holding its name and its first and
        ' last dates.
        myNewTable = New DataTable("Series")
        Dim NewColumn As New DataColumn("Document")
        NewColumn.DataType = Type.GetType("System.String")
        myNewTable.Columns.Add(NewColumn)
        Dim NewColumn2 As New DataColumn("Start")
        NewColumn2.DataType = Type.GetType("System.DateTime")
        myNewTable.Columns.Add(NewColumn2)
        Dim NewColumn3 As New DataColumn("End")
        NewColumn3.DataType = Type.GetType("System.DateTime")
        myNewTable.Columns.Add(NewColumn3)

        'Find document in ListMyDocuments
        Dim Name As String = ""
        Dim Source As String = ""
        Dim Index As Integer = -1
        Dim mydoc As MyDataClass.MyDocumentClass
        For i = 0 To SelectedDocuments.Count - 1
            mydoc = Nothing
            For x = 0 To My.Application.MyDocuments.Count - 1
                ' The same ID lookup as in Properties_NumberOfRecords, with the same handling of
                ' missing and non-series documents.
                If My.Application.MyDocuments(x).DocumentID = SelectedDocuments(i) Then
                    mydoc = My.Application.MyDocuments(x)
                    Index = x
                    Exit For
                End If
            Next
            If Not IsNothing(mydoc) Then
                If mydoc.IsSeries Then
                    Dim NewRow As DataRow = myNewTable.NewRow
                    Name = mydoc.DocumentName
                    Source = mydoc.DocumentSource
                    NewRow(0) = mydoc.DocumentName
                    ' Start and End come from the first and last stored rows, not from a min or
                    ' max search, so they give the true span only while the rows are in date
                    ' order. An empty series gets no Start and End.
                    If mydoc.Document.Rows.Count > 0 Then
                        NewRow(1) = mydoc.Document.Rows(0)(0)
                        NewRow(2) = mydoc.Document.Rows(mydoc.Document.Rows.Count - 1)(0)
                    End If
                    myNewTable.Rows.Add(NewRow)
                Else
                    MessageBox.Show("(Properties.TimeRanges) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    myMainWindow.Log_Reload("Error", "(Properties.TimeRanges) Selected document is not time series.")
                End If
            End If
        Next

        ' As in Properties_NumberOfRecords, an empty result registers nothing and returns 0.
        If myNewTable.Rows.Count > 0 Then
            Dim docCount As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1

            'Add document into list
            Dim myDocName As String = ""
            If myNewTable.Rows.Count > 1 Then
                ' The name and history rules match Properties_NumberOfRecords. Only the prefix and
                ' the function tag differ.
                myDocName = "Properties_TimeRanges." & docCount
                Source = "From more files"
            Else
                Dim myNameParts As String() = Name.Split(".")
                myDocName = myNameParts(0) & "." & docCount
            End If

            ' The result is stored as a "Created" document, like the record-count result.
            myDoc = New MyDataClass.MyDocumentClass(docCount, False, "Created", False, Nothing, myDocName, Source, "Properties.TimeRanges", "", DateTime.Now, "", Name, myNewTable)
            My.Application.MyDocuments.Add(myDoc)
            'Add process into list
            If myNewTable.Rows.Count > 1 Then
                Dim myR As New MyDataClass.MyProcessingClass(docCount, "From more files", "Properties.TimeRanges", myDoc.DocumentName)
                My.Application.ProcessingHistory.Add(myR)
            Else
                Dim myR As New MyDataClass.MyProcessingClass(docCount, Name, "Properties.TimeRanges", myDoc.DocumentName)
                My.Application.ProcessingHistory.Add(myR)
            End If
            myMainWindow.Log_Reload("OK", "Properties.TimeRanges")
            myMainWindow.Cursor = Cursors.Arrow

            ' The new document's ID is returned, and 0 below means nothing was created.
            Return docCount
        End If
        myMainWindow.Cursor = Cursors.Arrow
        Return 0
    End Function

End Module

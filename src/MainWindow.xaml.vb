' Hosts the main ribbon window of a time-series editor: it sets up the docked panes, loads
' tab-separated date/value files into documents, and runs the ribbon and context commands that
' select, retype or close those documents. Opened documents live in the shared
' My.Application.MyDocuments collection. Each opened file takes its ID from the counter
' My.Application.PocitadloDocumentov and is also recorded in My.Application.ProcessingHistory. The
' DocumentList and ProcessesHistory panes are reloaded after changes so they reflect that shared
' state. Nearly every command ends by calling Log_Reload, which appends a timestamped line to the
' log pane and trims it, and most commands catch their own exceptions, show them in a message box
' and log them.
Imports System.Windows.Markup
Imports System.IO

Imports System.Windows.Media.Animation
Imports System.ComponentModel


Imports Microsoft.Win32

Imports System.Data

Imports System.Security.Cryptography

Imports System.Data.OleDb

Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Controls.Primitives
Imports System.Windows.Documents


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs once the window loads: sets the title and pane icons, starts the process-history pane
    ''' auto-hidden, wires pane activation to the context handlers and hides the graph context tab.
    ''' Any failure is shown and logged rather than stopping the window.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            Me.Title = "TS Editor 3.0"

            '--- Nastavenie ikon okien

            wndDock_Process.Icon = New BitmapImage(New Uri("pack://application:,,,/" & "Images\History_16.png"))
            ' ToggleAutoHide flips the current state, so from a docked start the history pane ends
            ' up collapsed to the window edge.
            wndDock_Process.ToggleAutoHide()
            wndDock_Log.Icon = New BitmapImage(New Uri("pack://application:,,,/" & "Images\Log_16.png"))
            wndDocuments.Icon = New BitmapImage(New Uri("pack://application:,,,/" & "Images\Documents_16.png"))
            wndFunctionsTree.Icon = New BitmapImage(New Uri("pack://application:,,,/" & "Images\Functions_16.png"))

            '--- Pridanie event handlerov pre menenie kontextoveho menu ---
            AddHandler wndDocuments.IsActiveContentChanged, AddressOf Documents_Change
            AddHandler wndFunctionsTree.IsActiveContentChanged, AddressOf FunctionsTree_Change
            AddHandler wndDock_Process.IsActiveContentChanged, AddressOf History_Change
            AddHandler wndDock_Log.IsActiveContentChanged, AddressOf Log_Change


            ' Collapsed takes the graph context tab out of the layout entirely, unlike Hidden,
            ' which would keep its space.
            Me.r_Graph_Context.Visibility = Windows.Visibility.Collapsed


            Log_Reload("OK", "Application Successfully Loaded")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Detaches the license only after the user confirms. LicenseActivation is shown modally, and
    ''' run.isRegistered is read again afterwards, so the process ends only if that dialog actually
    ''' cleared the registration.
    ''' </summary>
    Private Sub ObmeVikOnline_Click_1(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim mrDetach As MessageBoxResult = Nothing

        If run.isRegistered = True Then
            mrDetach = MessageBox.Show("Can you really detach your license from this computer? This process automatically terminates application and you can lose all your unsaved work.", "Detach License", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
            If mrDetach = MessageBoxResult.Yes Then
                Dim zakazatpouzitie As New LicenseActivation()
                zakazatpouzitie.ShowDialog()

                ' End stops the process at once without closing windows or running further
                ' handlers, which is why the prompt warns about unsaved work.
                If run.isRegistered = False Then
                    End
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens every dropped file in turn. Each open reports its own errors, so one bad file does not
    ''' stop the rest. The success line is logged after the loop whatever the individual results
    ''' were, and any other exception is ignored.
    ''' </summary>
    Private Sub MainWindow_Drop(sender As System.Object, e As System.Windows.DragEventArgs) Handles Me.Drop
        Try

            Dim fileNames As String()
            If e.Data.GetDataPresent(DataFormats.FileDrop) Then
                ' FileDrop data is an array of full paths; the True argument allows conversion
                ' from compatible formats.
                fileNames = CType(e.Data.GetData(DataFormats.FileDrop, True), String())
                For Each FileList As String In fileNames
                    Data_OpenDroppedFile(FileList)
                Next
            End If

            'Aktualizuje log
            Log_Reload("OK", "Selected document was dropped into the application.")
        Catch ex As Exception

        End Try
    End Sub

    'Open Script window
    Public Sub ShowScriptWindow()
        ' ShowDialog blocks this window until the script window is closed.
        Dim oScriptWindow As New ScriptWindow
        oScriptWindow.ShowDialog()
    End Sub


    ''' <summary>
    ''' Reads a tab-separated file of date and value columns into a DataTable, guesses its interval,
    ''' registers it as a new document with a history step, and opens it in a new docked tab. Files
    ''' with 15 or fewer valid rows are rejected with a message.
    ''' </summary>
    Public Sub Data_OpenDroppedFile(File As String)
        Try
            Dim FileName As String = File

            ' A missing path takes the else branch, which shows a message and writes a log entry
            ' instead of raising an exception.
            If System.IO.File.Exists(FileName) Then
                Me.Cursor = Cursors.Wait

                Dim MyDataTable As New DataTable

                'Pripraví TAblE pre vkladanie riadkov (vytvorenie stĺpcov)
                MyDataTable = New DataTable("Series")
                ' Typed columns make the stored cells DateTime and Decimal, which the interval
                ' subtraction below relies on.
                Dim DateColumn As New DataColumn("Date")
                DateColumn.DataType = Type.GetType("System.DateTime")
                MyDataTable.Columns.Add(DateColumn)

                Dim ValueColumn As New DataColumn("Value")
                ValueColumn.DataType = Type.GetType("System.Decimal")
                MyDataTable.Columns.Add(ValueColumn)

                ' Read takes one character and ReadLine takes the rest of that line, so a
                ' non-empty header line is consumed before the loop starts.
                Using streamReader As New StreamReader(FileName)

                'Prvý riadok
                streamReader.Read()
                'Druhý riadok
                streamReader.ReadLine()

                'Vkladanie prvkov do Datatable
                While streamReader.EndOfStream = False
                    ' Blank lines are passed over. A tab splits every other line into a date field
                    ' and a value field, and any further fields are ignored.
                    Dim LineText As String = streamReader.ReadLine()
                    If String.IsNullOrEmpty(LineText) = False Then
                        Dim VstupnyString = LineText
                        ' A non-empty line without a tab has no second field, so its value stays 0.
                        Dim VystupnyString = VstupnyString.Split(Chr(9))

                        Dim DateValue As Date
                        Dim RealValue As Decimal

                        ' Both parses use the current culture. A value that fails to parse leaves
                        ' 0 and the row is still added, but a row whose date fails to parse is skipped.
                        Dim DateParsed As Boolean = Date.TryParse(VystupnyString(0), DateValue)
                        If VystupnyString.Length > 1 Then Decimal.TryParse(VystupnyString(1), RealValue)

                        If DateParsed Then
                            Dim NewTableRow = MyDataTable.NewRow()
                            NewTableRow(0) = DateValue
                            NewTableRow(1) = RealValue

                            MyDataTable.Rows.Add(NewTableRow)
                        End If

                    End If

                End While

                'Zatvorenie streamReader-a
                streamReader.Dispose()
                streamReader.Close()
                End Using

                ' At least 16 rows are required. The interval check below reads rows 0 through 11,
                ' so this also keeps those indexes in range.
                If MyDataTable.Rows.Count > 15 Then

                    'Pridanie Meno súboru do zoznamu dokumentov
                    Dim DocumentName = System.IO.Path.GetFileNameWithoutExtension(FileName)

                    Dim DocumentSeries As String = "Unknown"
                    Dim DeltaTime As TimeSpan = Nothing
                    ' Rows hold DateTime values, so the difference of the first two dates is a
                    ' TimeSpan that serves as the expected step.
                    DeltaTime = MyDataTable.Rows(1).Item(0) - MyDataTable.Rows(0).Item(0)
                    Dim Vypocet As TimeSpan

                    Dim Pomocna As Integer
                    Dim Kontrola As Boolean = False
                    ' Compares each gap from row 1 up to row 11 with the first gap. Any mismatch
                    ' sets Kontrola and leaves the series Unknown; for example, dates exactly one
                    ' day apart through row 11 keep Kontrola False.
                    For Pomocna = 1 To 10
                        Vypocet = MyDataTable.Rows(Pomocna + 1).Item(0) - MyDataTable.Rows(Pomocna).Item(0)
                        If DeltaTime <> Vypocet Then
                            Kontrola = True
                            Exit For
                        End If
                    Next

                    If Kontrola = False Then
                        ' Only the whole-day part of the gap is tested. A gap of 1 day, or 1 day 6
                        ' hours, gives Daily, and 7 days gives Weekly. A 15-minute gap has Days 0
                        ' and gives Hourly, while a 3-day gap stays Unknown.
                        If DeltaTime.Days = 1 Then
                            DocumentSeries = "Daily"
                        ElseIf DeltaTime.Days = 7 Then
                            DocumentSeries = "Weekly"
                        ElseIf DeltaTime.Days < 1 Then
                            DocumentSeries = "Hourly"
                        End If
                    End If

                    'Vloženie do MyDocumentu
                    Dim NewDocumentID As Integer = My.Application.PocitadloDocumentov + 1
                    ' The new ID is one past the shared counter, and the counter is then advanced
                    ' so the next open gets the following number; with the counter at 0, this file
                    ' gets ID 1 and the counter becomes 1.
                    My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                    ' The filled table is passed to the document together with the file path, the
                    ' detected series type and the current time.
                    Dim NewDocument As New MyDataClass.MyDocumentClass(NewDocumentID, False, "Opened", True, DocumentSeries,
                                                 DocumentName, FileName, _
                                                 "Data.Open", "", Date.Now, "", "", MyDataTable)
                    My.Application.MyDocuments.Add(NewDocument)

                    'Vloženie do History
                    Dim NewProcessingStep As New MyDataClass.MyProcessingClass(NewDocumentID, _
                                                                    "File Source (" & FileName & ")", "Data.Open", NewDocument.DocumentName)
                    ' The history step is linked to the document through the same ID.
                    My.Application.ProcessingHistory.Add(NewProcessingStep)

                    'MainWindow vloženie na Dock_Panel informácie o dátach
                    Dim MyContentDocument As New WindowContent()
                    ' Both the content control and its docked tab carry the document ID in Tag,
                    ' which links the UI back to the MyDocuments entry.
                    MyContentDocument.Tag = NewDocumentID

                    Dim MyWindow_DocumentContent As New AvalonDock.DocumentContent
                    MyWindow_DocumentContent.Title = DocumentName
                    MyWindow_DocumentContent.Tag = NewDocumentID
                    MyWindow_DocumentContent.Icon = New BitmapImage(New Uri("pack://application:,,,/" & "UserControls\Pictures\MyData\OpenDocument.png"))
                    MyWindow_DocumentContent.Content = MyContentDocument
                    MyWindow_DocumentContent.Show(myDockPanel)
                    ' ZobrazData is called after Show, once the tab is attached to myDockPanel.
                    MyContentDocument.ZobrazData(NewDocumentID)
                    MyWindow_DocumentContent.Focus()

                    'Aktualizuje zoznamy
                    DocumentList.Reload()
                    ProcessesHistory.Reload()
                    Log_Reload("OK", "(Data.Open) File loaded (" & FileName & ").")

                Else
                    Log_Reload("Error", "(Data.Open) (" & FileName & ") This data file does not contain more than 15 rows.")
                    MessageBox.Show("This data file don't contain more than 15 rows.", "Erorr", MessageBoxButton.OK, MessageBoxImage.Error)
                End If

                ' The cursor is reset here on both branches and again after the Try, so an
                ' exception also restores the normal arrow.
                Me.Cursor = Cursors.Arrow

            Else
                MessageBox.Show("Cannot open file:" & vbNewLine & FileName & vbNewLine & "An error has occurred.", "Erorr", MessageBoxButton.OK, MessageBoxImage.Error)
                Log_Reload("Error", "(Data.Open) (" & FileName & ") An error has occurred. Cannot open file.")
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try

        Me.Cursor = Cursors.Arrow
    End Sub


    'Ctrl+F Script window
    Private Sub MainWindow_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' Modifiers must equal Control exactly, so Ctrl+Shift+F or Ctrl+Alt+F do not open the
        ' script window.
        If e.Key = Key.F And Keyboard.Modifiers = ModifierKeys.Control Then
            ShowScriptWindow()
        End If

    End Sub

    ''' <summary>
    ''' The ribbon handlers below either show a docked pane, forward a named command to
    ''' RozdelovacFunkcii, or call the matching Data_ method directly.
    ''' </summary>
    Public Sub RibbonCommand_Window_Functions()

        'Shown
        wndFunctionsTree.Show()

    End Sub

    Public Sub RibbonCommand_Window_History()
        wndDock_Process.Show()
    End Sub

    Public Sub RibbonCommand_Window_Log()
        wndDock_Log.Show()
    End Sub

    Public Sub RibbonCommand_Data_Open()
        RozdelovacFunkcii("Data.Open")
    End Sub

    Public Sub RibbonCommand_Data_Create()
        ' The new editing grid has no document ID in Tag and is not added to MyDocuments here.
        Dim MyCustomUserControl As New EditGrid()
        MyCustomUserControl.Tag = Nothing

        Dim MyWindow_DocumentContent As New AvalonDock.DocumentContent
        MyWindow_DocumentContent.Title = "New Document"
        MyWindow_DocumentContent.Tag = Nothing
        MyWindow_DocumentContent.Icon = New BitmapImage(New Uri("pack://application:,,,/" & "UserControls\Pictures\MyData\CreatedDocument.png"))
        MyWindow_DocumentContent.Content = MyCustomUserControl
        MyWindow_DocumentContent.Show(myDockPanel)
        MyWindow_DocumentContent.Focus()

    End Sub

    Public Sub RibbonCommand_Data_Save()
        Data_Save()
    End Sub

    Public Sub RibbonCommand_Data_Show()
        RozdelovacFunkcii("Documents.Show")
    End Sub

    Public Sub RibbonCommand_Data_SelectAll()
        Data_SelectAll()
    End Sub

    Public Sub RibbonCommand_Data_InvertSelection()
        Data_InvertSelection()
    End Sub

    Public Sub RibbonCommand_Data_Close()
        ' Closing documents is handled by Data_Delete, which asks for confirmation first.
        Data_Delete()
    End Sub


    Public Sub RibbonCommand_Data_Rename()
        Data_Rename()
    End Sub

    Public Sub RibbonCommand_Data_Comment()
        Data_Comment()
    End Sub

    ''' <summary>
    ''' Marks the selected document as Weekly. The list's SelectedItems count decides whether the
    ''' command runs, but the change is applied to every document whose IsSelected flag is set, and
    ''' the list is then reloaded to show it.
    ''' </summary>
    Public Sub Context_ZmenNaTyzdenny()
        Try

            If My.Application.MyDocuments.Count > 0 Then
                If Me.DocumentList.DocumentList.SelectedItems.Count = 1 Then
                    For i = 0 To My.Application.MyDocuments.Count - 1 Step 1
                        If My.Application.MyDocuments.Item(i).IsSelected = True Then
                            My.Application.MyDocuments.Item(i).SeriesType = "Weekly"
                        End If
                    Next
                    Me.DocumentList.Reload()

                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Documents.SeriesType.Weekly) For this command select only one document.")
                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count = 0 Then
                    MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Documents.SeriesType.Weekly) For this command select one document.")
                End If
            Else
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Documents.SeriesType.Weekly) No documents are currently open in the program.")
            End If
            ' This success line is written after every branch that does not throw, including the
            ' warning branches.
            Log_Reload("OK", "Documents.SeriesType.Weekly")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as Context_ZmenNaTyzdenny but sets the series type to Daily.
    ''' </summary>
    Public Sub Context_ZmenNaDenny()
        Try
            If My.Application.MyDocuments.Count > 0 Then
                If Me.DocumentList.DocumentList.SelectedItems.Count = 1 Then
                    For i = 0 To My.Application.MyDocuments.Count - 1 Step 1
                        If My.Application.MyDocuments.Item(i).IsSelected = True Then
                            My.Application.MyDocuments.Item(i).SeriesType = "Daily"
                        End If
                    Next
                    Me.DocumentList.Reload()
                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one ocument.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Documents.SeriesType.Daily) For this command select only one document.")
                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count = 0 Then
                    MessageBox.Show("For this command select one ocument.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Documents.SeriesType.Daily) For this command select one document.")
                End If
            Else
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Documents.SeriesType.Daily) No documents are currently open in the program.")
            End If
            Log_Reload("OK", "Documents.SeriesType.Daily")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow as Context_ZmenNaTyzdenny but sets the series type to Hourly.
    ''' </summary>
    Public Sub Context_ZmenNaHodinovy()
        Try
            If My.Application.MyDocuments.Count > 0 Then
                If Me.DocumentList.DocumentList.SelectedItems.Count = 1 Then

                    For i = 0 To My.Application.MyDocuments.Count - 1 Step 1
                        If My.Application.MyDocuments.Item(i).IsSelected = True Then
                            My.Application.MyDocuments.Item(i).SeriesType = "Hourly"
                        End If
                    Next
                    Me.DocumentList.Reload()

                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Documents.SeriesType.Hourly) For this command select only one document.")
                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count = 0 Then
                    MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Documents.SeriesType.Hourly) For this command select one document.")
                End If
            Else
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Documents.SeriesType.Hourly) No documents are currently open in the program.")
            End If

            Log_Reload("OK", "Documents.SeriesType.Hourly")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow but resets the series type to Unknown; here the warning branches log
    ''' with the OK result.
    ''' </summary>
    Public Sub Context_ZmenNaNeznamy()
        Try
            If My.Application.MyDocuments.Count > 0 Then
                If Me.DocumentList.DocumentList.SelectedItems.Count = 1 Then

                    For i = 0 To My.Application.MyDocuments.Count - 1 Step 1
                        If My.Application.MyDocuments.Item(i).IsSelected = True Then
                            My.Application.MyDocuments.Item(i).SeriesType = "Unknown"
                        End If
                    Next
                    Me.DocumentList.Reload()

                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("OK", "(Documents.SeriesType.Unknown) For this command select only one document.")
                ElseIf Me.DocumentList.DocumentList.SelectedItems.Count = 0 Then
                    MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("OK", "(Documents.SeriesType.Unknown) For this command select one document.")
                End If
            Else
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("OK", "(Documents.SeriesType.Unknown) No documents are currently open in the program.")
            End If
            Log_Reload("OK", "Documents.SeriesType.Unknown")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a timestamped, tab-separated entry to the log text box and keeps it bounded. Entries
    ''' end with CR LF, so splitting on CR gives one piece per entry plus a trailing piece. Any
    ''' exception is swallowed so that logging never disrupts the caller.
    ''' </summary>
    Public Sub Log_Reload(Result As String, LogMessage As String)
        Try
            If IsNothing(Me.txt_Log.Text) = False Then
                Dim myLogStringArray() As String = Me.txt_Log.Text.Split(Chr(13))


                'max 50 riadkov
                If myLogStringArray.Length < 50 Then
                    Me.txt_Log.Text = Me.txt_Log.Text & System.DateTime.Now.ToLongTimeString & vbTab & vbTab & Result & vbTab & vbTab & LogMessage & vbNewLine
                Else
                    Dim ReloadString As String = ""

                    Dim array() As String = Me.txt_Log.Text.Split(Chr(13))
                    ' Pieces 0 to 10 are dropped and the rest are rejoined with CR. With 50
                    ' pieces, pieces 11 to 49 remain: 38 entries plus the trailing LF. The new
                    ' entry is added after them, leaving 39 entries.
                    For i = 11 To Me.txt_Log.Text.Split(Chr(13)).Length - 1 Step 1
                        ReloadString = ReloadString & array(i) & If(i < array.Length - 1, vbCr, "")
                    Next
                    ReloadString = ReloadString & System.DateTime.Now.ToLongTimeString & vbTab & vbTab & Result & vbTab & vbTab & LogMessage & vbNewLine
                    ' Each kept piece starts with the LF left over from the split, so the first
                    ' character is removed to avoid a leading blank line.
                    Me.txt_Log.Text = ReloadString.Substring(1, ReloadString.Length - 1)
                End If

                ' Moving the caret to the end and scrolling keeps the newest entry visible.
                Me.txt_Log.CaretIndex = Me.txt_Log.Text.Length
                Me.txt_Log.ScrollToEnd()
            End If
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' Sets IsSelected on every open document and reloads the list; with no documents open it warns
    ''' instead. The OK line is logged in both cases.
    ''' </summary>
    Public Sub Data_SelectAll()
        Try
            If My.Application.MyDocuments.Count > 0 Then
                For i = 0 To My.Application.MyDocuments.Count - 1 Step 1
                    My.Application.MyDocuments.Item(i).IsSelected = True
                Next
                DocumentList.Reload()
            Else
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "No documents are currently open in the program.")
            End If

            Log_Reload("OK", "(Document.SelectAll).")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Flips IsSelected on each open document, so the selected ones become unselected and the rest
    ''' become selected.
    ''' </summary>
    Public Sub Data_InvertSelection()
        Try
            If My.Application.MyDocuments.Count > 0 Then
                For i = 0 To My.Application.MyDocuments.Count - 1 Step 1
                    If My.Application.MyDocuments.Item(i).IsSelected = True Then
                        My.Application.MyDocuments.Item(i).IsSelected = False
                    Else
                        My.Application.MyDocuments.Item(i).IsSelected = True
                    End If
                Next
                DocumentList.Reload()
            Else
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.InvertSelection) No documents are currently open in the program.")
            End If

            Log_Reload("OK", "(Document.InvertSelection).")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then removes the documents picked in the list from MyDocuments by ID
    ''' and rebinds the list.
    ''' </summary>
    Public Sub Data_Delete()
        Try
            Dim OpenDocument As String = MessageBox.Show("Do you really want to close selected documents?", "Close documents", MessageBoxButton.YesNo, MessageBoxImage.Warning)

            ' The dialog result is stored as text and converted back to a number to compare with
            ' Yes. Answering No skips straight to the OK log line.
            If CDbl(OpenDocument) = MessageBoxResult.Yes Then
                If DocumentList.DocumentList.SelectedItems.Count > 0 Then
                    ' IDs are copied out before any removal, so the removal loop does not read the
                    ' selection while the bound collection changes.
                    Dim IDList(DocumentList.DocumentList.SelectedItems.Count - 1) As Integer

                    For i = 0 To DocumentList.DocumentList.SelectedItems.Count - 1 Step 1
                        IDList(i) = DocumentList.DocumentList.SelectedItems(i).DocumentID
                    Next

                    For i = 0 To IDList.Count - 1 Step 1
                        ' The For bound is fixed when the loop starts, so once RemoveAt shifts the
                        ' items the loop must exit at once; it also stops after the first match
                        ' for each ID.
                        For j = 0 To My.Application.MyDocuments.Count - 1 Step 1
                            If My.Application.MyDocuments.Item(j).DocumentID = IDList(i) Then
                                My.Application.MyDocuments.RemoveAt(j)
                                Exit For
                            End If
                        Next
                    Next
                    ' Clearing ItemsSource and setting it again forces the list to rebuild from
                    ' MyDocuments.
                    Me.DocumentList.DocumentList.ItemsSource = Nothing
                    Me.DocumentList.DocumentList.ItemsSource = My.Application.MyDocuments
                Else
                    MessageBox.Show("For this command you must select one or more documents.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                    Log_Reload("Error", "(Document.Delete) For this command you must select one or more documents.")
                End If
            End If

            Log_Reload("OK", "(Document.Delete).")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

End Class

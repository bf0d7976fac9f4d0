' A window that imports time series from a Feflow *.pow text file. In the file, each series starts
' with a line beginning "#" and ends with a line reading "end". The open button scans the file for
' these headers and fills a checklist with the series names. The import button rescans the file
' once for each checked name, turns its data lines into a Date/Value DataTable, and registers each
' table as a new application document with its own docked window. The File field links the two
' steps, so a file must be opened before importing.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

Public Class myWin_Cooperation_Software_Feflow_ReadFeflowTimeSeries
    ''' <summary>
    ''' Path of the chosen *.pow file, set by the open button and read again by the import button.
    ''' Before any file is chosen it is Nothing, which VB treats as equal to "" in the import
    ''' button's check.
    ''' </summary>
    Private File As String

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Me.Cursor = Input.Cursors.Wait

        Dim FileDialog As New Forms.OpenFileDialog
        FileDialog.Filter = ""
        FileDialog.DefaultExt = ".pow"
        FileDialog.Filter = "Feflow Time-series Files (*.pow)|*.pow|Other documents (*.*)|*.*"
        FileDialog.CheckFileExists = True
        FileDialog.CheckPathExists = True
        FileDialog.Multiselect = False
        Dim FileDialogResult As Boolean
        ' The result is True only when the user confirmed the dialog with OK; cancelling leaves
        ' File and the checklist unchanged.
        FileDialogResult = FileDialog.ShowDialog = Forms.DialogResult.OK
        If FileDialogResult = True And Not IsNothing((FileDialog.FileName)) Then
            File = FileDialog.FileName
            If File = "" Then
                Me.Cursor = Input.Cursors.Arrow
                Exit Sub
            End If
            If Not (IO.File.Exists(File)) Then
                Me.Cursor = Input.Cursors.Arrow
                Exit Sub
            End If

            Dim TimeSerieName, Line_Temp As String
            Dim List As List(Of String)

            Dim Subor As New IO.StreamReader(File)
            List = New List(Of String)

            While Subor.EndOfStream = False
                Line_Temp = Subor.ReadLine
                If Not String.IsNullOrEmpty(Line_Temp) Then
                    ' Each header line "#Name" gives the series name without its leading "#";
                    ' lines that do not start with "#" are ignored here.
                    If Line_Temp.Substring(0, 1) = "#" Then
                        TimeSerieName = Line_Temp.Substring(1, Line_Temp.Length - 1)
                        ' The line after a header is always read and consumed here. If it starts
                        ' with "!", its text is joined to the name with a tab, for example
                        ' "#Well1" then "!Head" gives "Well1<TAB>Head", which is the text shown in
                        ' the checklist.
                        Line_Temp = Subor.ReadLine
                        If Not String.IsNullOrEmpty(Line_Temp) Then
                            If Line_Temp.Substring(0, 1) = "!" Then
                                TimeSerieName = TimeSerieName & Chr(9) & Line_Temp.Substring(1, Line_Temp.Length - 1)
                            End If
                        End If
                        List.Add(TimeSerieName)
                    End If
                End If
            End While
            Subor.Close()

            ' Replaces any previous list, so opening another file discards earlier checks.
            chck_Items.ItemsSource = List
        End If
        Me.Cursor = Input.Cursors.Arrow
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        If File = "" Then
            MessageBox.Show("Open any *.pow document.", "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
            Exit Sub
        End If
        If chck_Items.CheckedItems.Count = 0 Then
            MessageBox.Show("Select the time series from Feflow *.pow file.", "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
            Exit Sub
        End If
        If IsNothing(dtp_ZeroDate.Value) Then
            MessageBox.Show("Define the start date parameter.", "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
            Exit Sub
        End If


        Me.Cursor = Input.Cursors.Wait

        Dim P As Integer
        Dim Subor As IO.StreamReader
        Dim Zlozka As String()
        Dim Riadok_Temp As String
        Dim Line_Temp As String
        Dim DataTable As DataTable
        Dim ColumnC0 As DataColumn
        Dim ColumnC1 As DataColumn

        Dim Date_Temp As Date
        Date_Temp = dtp_ZeroDate.Value


        For num_Of_Folder = 0 To chck_Items.CheckedItems.Count - 1
            ' The file is reopened for every checked item, so each series is found by scanning
            ' from the first line.
            Subor = New IO.StreamReader(File)
            ' Only the part before the tab, the bare header name, is compared with the "#" lines
            ' below.
            Zlozka = chck_Items.CheckedItems(num_Of_Folder).ToString.Split(Chr(9))

            While Subor.EndOfStream = False
                Riadok_Temp = Subor.ReadLine
                If Not String.IsNullOrEmpty(Riadok_Temp) Then
                    If Riadok_Temp.Substring(0, 1) = "#" Then
                        Line_Temp = Riadok_Temp.Substring(1, Riadok_Temp.Length - 1)

                        If Line_Temp = Zlozka(0) Then
                            DataTable = New DataTable("Series")
                            ColumnC0 = New DataColumn("Date")
                            ColumnC0.DataType = Type.GetType("System.DateTime")
                            DataTable.Columns.Add(ColumnC0)

                            ColumnC1 = New DataColumn("Value")
                            ColumnC1.DataType = Type.GetType("System.Decimal")
                            DataTable.Columns.Add(ColumnC1)

                            ' Reads the matched series block until the "end" line. "Exit While"
                            ' leaves only this inner loop, so scanning continues and a later
                            ' header with the same name would produce another document.
                            While Subor.EndOfStream = False
                                Line_Temp = Subor.ReadLine
                                ' Blank lines and "!" description lines inside the block are
                                ' skipped.
                                If Line_Temp <> "" AndAlso Not Line_Temp.Substring(0, 1) = "!" Then
                                    ' Three-character lines are handled separately: "end" in any
                                    ' letter case closes the block, and any other three-character
                                    ' line is skipped without being parsed as data.
                                    If Line_Temp.Length = 3 Then
                                        If Line_Temp.Substring(0, 3).ToLower = "end" Then
                                            'Pridanie udajov 
                                            Dim MainWindow = CType(Application.Current.MainWindow, MainWindow)
                                            ' P is the next document number; the shared counter is
                                            ' advanced so the next import gets a different ID.
                                            P = My.Application.PocitadloDocumentov + 1
                                            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
                                            Dim NazovDatovehoBloku As String = ""
                                            ' Tabs become "_" and spaces are removed before the ID
                                            ' is appended, for example "Well 1<TAB>Head" with P =
                                            ' 7 gives "Well1_Head.7".
                                            NazovDatovehoBloku = chck_Items.CheckedItems(num_Of_Folder).ToString.Replace(Chr(09), "_").Replace(" ", "") & "." & P
                                            ' The filled DataTable becomes the document's data,
                                            ' and the document is recorded with type "Opened" and
                                            ' the file path as its source.
                                            Dim Document As New MyDataClass.MyDocumentClass(P, False, "Opened", True, Nothing, NazovDatovehoBloku, File, "Cooperation.Software.Feflow.ReadFeflowTimeSeries", "", Date.Now, "", Nothing, DataTable)
                                            My.Application.MyDocuments.Add(Document)
                                            Dim ProcessHistory As New MyDataClass.MyProcessingClass(P, File, "Cooperation.Software.Feflow.ReadFeflowTimeSeries", Document.DocumentName)
                                            My.Application.ProcessingHistory.Add(ProcessHistory)

                                            MainWindow.Log_Reload("OK", "Cooperation.Software.Feflow.ReadFeflowTimeSeries")

                                            Dim DocumentWindow As New WindowContent
                                            DocumentWindow.Tag = Document.DocumentID

                                            Dim NewDocumentWindow As New AvalonDock.DocumentContent
                                            NewDocumentWindow.Title = Document.DocumentName
                                            NewDocumentWindow.Tag = Document.DocumentID
                                            ' The icon follows the document type, so documents
                                            ' from this window get the opened-document icon.
                                            If Document.DocumentType = "Opened" Then
                                                NewDocumentWindow.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                                            Else
                                                NewDocumentWindow.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                                            End If
                                            NewDocumentWindow.Content = DocumentWindow
                                            NewDocumentWindow.Show(MainWindow.myDockPanel)
                                            DocumentWindow.ZobrazData(Document.DocumentID)
                                            NewDocumentWindow.Focus()

                                            ' The same ribbon handler runs when the tab closes,
                                            ' when its active state changes and when it
                                            ' initializes.
                                            AddHandler NewDocumentWindow.Closing, New EventHandler(Of CancelEventArgs)(AddressOf MainWindow.RibbonCommand_Window_CloseContextual)
                                            AddHandler NewDocumentWindow.IsActiveDocumentChanged, New EventHandler(AddressOf MainWindow.RibbonCommand_Window_CloseContextual)
                                            AddHandler NewDocumentWindow.Initialized, New EventHandler(AddressOf MainWindow.RibbonCommand_Window_CloseContextual)

                                            MainWindow.DocumentList.Reload()
                                            MainWindow.ProcessesHistory.Reload()

                                            Exit While
                                        Else
                                            Continue While
                                        End If
                                    End If

                                    ' Fields are split on single spaces only. Runs of spaces give
                                    ' empty tokens, which the loop skips, so the first and second
                                    ' non-empty tokens are the time and the value.
                                    Dim Line() = Line_Temp.Split(Chr(32))
                                    Dim Is_Date_0 As Boolean = False
                                    Dim Is_Value As Decimal
                                    Dim Riadok As DataRow = DataTable.NewRow()
                                    For I = 0 To Line.Length - 1
                                        If Not Line(I) = "" Then
                                            If Is_Date_0 = False Then
                                                ' The first token is a time offset in days from the
                                                ' start date. If it does not parse, TryParse leaves
                                                ' 0 and the row gets the start date itself. For
                                                ' example, "1.5 12.3" with a start date at midnight
                                                ' gives the start date plus 1 day 12 hours and the
                                                ' value 12.3.
                                                Decimal.TryParse(Line(I), NumberStyles.Any, CultureInfo.InvariantCulture, Is_Value)
                                                Riadok(0) = Date_Temp + TimeSpan.FromDays(Is_Value)
                                                Is_Date_0 = True
                                            Else
                                                ' The value defaults to 0 and stays 0 if the second
                                                ' token does not parse. Any tokens after the second
                                                ' are ignored.
                                                Riadok(1) = 0D
                                                Decimal.TryParse(Line(I), NumberStyles.Any, CultureInfo.InvariantCulture, Riadok(1))
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    ' A line with only one token still adds a row, with the value
                                    ' left empty.
                                    DataTable.Rows.Add(Riadok)
                                End If
                            End While
                        End If
                    End If
                End If
            End While
            Subor.Close()
            Subor.Dispose()
        Next

        ' When the application-wide auto-close setting is on, the window closes after every
        ' selected series has been processed.
        If My.Application.FormAutoClose = True Then
            Me.Close()
        End If

        Me.Cursor = Input.Cursors.Arrow

    End Sub

    Private Sub myWin_Cooperation_Software_Feflow_ReadFeflowTimeSeries_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window and F5 runs the same import as the import button, including all
        ' its input checks.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            Button2_Click(Nothing, Nothing)
        End If
    End Sub


End Class

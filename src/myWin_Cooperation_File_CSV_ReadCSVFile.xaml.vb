' A window that loads a delimited text file, lets the user choose which parsed columns hold dates
' (optionally plus time) and values, and turns that choice into a new Date/Value document opened
' in the main window's dock panel. The "select file" button only records the path and shows the
' raw text. The "parse" button reads that path with TextFieldParser into an all-string table
' stored in the Tabulka field and fills the column pickers. The OK button needs that table: it
' builds the export table, registers the document and its processing record in application-wide
' lists, and refreshes the main window. The steps must run in that order, because each button
' checks the state left by the one before it.
Imports System.IO
Imports System.Data
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media.Imaging

''' <summary>
''' Interaction logic for myWin_Cooperation_File_CSV_ReadCSVFile.xaml
''' </summary>
Partial Public Class myWin_Cooperation_File_CSV_ReadCSVFile
    Inherits System.Windows.Window
#Region "Global variables"
    ''' <summary>
    ''' Path chosen in the open dialog; the parse and OK steps both read it, and it also forms the
    ''' document title.
    ''' </summary>
    Private File As String
    ''' <summary>
    ''' Last parsed table, with every column typed String; it stays Nothing until a parse has run,
    ''' and the OK handler refuses to run until then.
    ''' </summary>
    Private Tabulka As DataTable
#End Region
#Region "Button3 - Vyber TXT"
    ''' <summary>
    ''' Shows the file's text in txt_File only as a preview; parsing later reads the file again from
    ''' the stored path, so edits in the text box have no effect on the result.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Dim MyProgres As Integer
        Me.Cursor = Cursors.Wait
        Dim openFileDialog1 = New Forms.OpenFileDialog()
        openFileDialog1.Filter = ""
        openFileDialog1.DefaultExt = ".txt"
        openFileDialog1.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
        openFileDialog1.Multiselect = False
        Dim result = openFileDialog1.ShowDialog()
        Dim Success As Boolean = result = Forms.DialogResult.OK
        Try
            'Pokial existuje subor vyberie sa -> Parsovanie
            If Success = True Then
                ' The path is stored before the existence check, so a path chosen here is kept
                ' even when the preview cannot be read.
                File = openFileDialog1.FileName
                If System.IO.File.Exists(openFileDialog1.FileName) Then
                    Dim MyStream As StreamReader = New StreamReader(openFileDialog1.FileName)
                    txt_File.Text = MyStream.ReadToEnd
                    MyStream.Close()
                    MyStream.Dispose()
                End If
            End If
        Catch ex As Exception
            Forms.MessageBox.Show(ex.Message, "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region
#Region "Button4 - Parsovat"
    ''' <summary>
    ''' Parses the chosen file with the chosen delimiter into a fresh string table, then offers its
    ''' column names to the four column pickers.
    ''' </summary>
    Private Sub Button4_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button4.Click
        'Overenie zadaného hľadania
        If cb_Delimiter.SelectedIndex < 0 Then Forms.MessageBox.Show("Define column delimiter.", "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error) : Exit Sub
        If String.IsNullOrEmpty(File) Then Forms.MessageBox.Show("Select a file.", "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error) : Exit Sub
        ' Index 4 is the user-defined delimiter entry, the same index that shows the text box in
        ' cb_Delimiter_SelectionChanged.
        If cb_Delimiter.SelectedIndex = 4 AndAlso String.IsNullOrEmpty(txt_UserDefined.Text) Then Forms.MessageBox.Show("Define column delimiter.", "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error) : Exit Sub
        Dim MyProgres As Integer
        Me.Cursor = Cursors.Wait

        'Načítanie dát
        Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(File)
        parser.TextFieldType = FileIO.FieldType.Delimited
        Select Case cb_Delimiter.SelectedIndex
            Case 0 : parser.Delimiters = New String() {","}        'Delimiter
            Case 1 : parser.Delimiters = New String() {";"}        'Delimiter
            Case 2 : parser.Delimiters = New String() {vbTab}      'Delimiter
            Case 3 : parser.Delimiters = New String() {" "}        'Delimiter
            Case 4 : parser.Delimiters = New String() {txt_UserDefined.Text}        'Delimiter
        End Select
        ' With quotes enabled, the line a;"b;c";d gives three fields (a, b;c, d); without them it
        ' gives four, and the quote marks stay in the text.
        If chb_Enlosed.IsChecked = True Then parser.HasFieldsEnclosedInQuotes = True Else parser.HasFieldsEnclosedInQuotes = False
        '--------------------------------------------------------------
        Dim pole() As String
        ' This local table hides the Tabulka field until it is copied across at the end, so a
        ' failed parse still replaces the previous table.
        Dim Tabulka As New DataTable
        Tabulka = New DataTable("Series")
        Dim myCounter As Integer = 0
        Try
            ' The first record decides the columns: it becomes the header names, or generic names
            ' "Column 1", "Column 2"… that it then fills as the first data row. Later records are
            ' only added as rows.
            While Not parser.EndOfData
                'Natiahnutie celého riadku
                pole = parser.ReadFields()

                'Naplnenie názvov stĺpcov a dátami
                If myCounter = 0 Then
                    'Názvy stĺpcov
                    If chb_Header.IsChecked = True Then
                        For i As Integer = 0 To pole.Length - 1
                            ' Adding a second column with the same header name throws a
                            ' DuplicateNameException; the catch below then stops parsing and keeps
                            ' only what was built so far.
                            Dim MyColumn As New DataColumn(pole(i).ToString)
                            MyColumn.DataType = System.Type.GetType("System.String")
                            Tabulka.Columns.Add(MyColumn)
                        Next
                        myCounter += 1
                    Else
                        For i As Integer = 0 To pole.Length - 1
                            Dim MyColumn As New DataColumn("Column " & i + 1)
                            MyColumn.DataType = System.Type.GetType("System.String")
                            Tabulka.Columns.Add(MyColumn)
                        Next

                        'Dáta riadku
                        Dim dr As DataRow = Tabulka.NewRow
                        ' A record with more fields than the table has columns makes the ItemArray
                        ' assignment throw; parsing stops at that record, and rows read earlier
                        ' are still shown.
                        dr.ItemArray = pole
                        Tabulka.Rows.Add(dr)
                    End If
                    myCounter += 1
                Else
                    Dim dr As DataRow = Tabulka.NewRow
                    dr.ItemArray = pole
                    Tabulka.Rows.Add(dr)
                    myCounter += 1
                End If
            End While
        Catch ex As Exception
            ' An error ends the read loop but not the method, so the partly filled table is still
            ' shown and offered to the pickers.
            Forms.MessageBox.Show(ex.Message, "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error)
        End Try
        parser.Close()
        'Zobrazenie
        If Not IsNothing(Tabulka) Then
            Me.Tabulka = Tabulka
            CSVgrid.DataContext = Tabulka

            '---Date Column--------------------------------------------------------
            'Výber dátového zdroja z dátovej tabuľky
            Dim SourceDataCollection As New List(Of String)
            ' Names are listed in column order, so a picker's selected name leads back to the same
            ' column in the OK handler.
            For i As Integer = 0 To Tabulka.Columns.Count - 1
                SourceDataCollection.Add(Tabulka.Columns(i).ColumnName)
            Next
            cb_DateColumn.ItemsSource = Nothing
            cb_DateColumn1.ItemsSource = Nothing
            cb_TimeColumn1.ItemsSource = Nothing
            cb_ValueColumn.ItemsSource = Nothing

            ' All four pickers share one list instance with the same names.
            cb_DateColumn.ItemsSource = SourceDataCollection
            cb_DateColumn1.ItemsSource = SourceDataCollection
            cb_TimeColumn1.ItemsSource = SourceDataCollection
            cb_ValueColumn.ItemsSource = SourceDataCollection
        End If
        Me.Cursor = Cursors.Arrow
    End Sub
#End Region
#Region "Button1 - Zrusit"
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
#End Region
#Region "Button2 - OK"
    ''' <summary>
    ''' Turns the parsed string table into a two-column Date/Value table, registers it as a new
    ''' document, and opens it in the dock panel.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        If IsNothing(Tabulka) Then System.Windows.Forms.MessageBox.Show("Read and parse any CSS file.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error) : Exit Sub

        'Overenie zadaných údajov

        If rb_OnlyDate.IsChecked = True Then
            If cb_DateColumn.SelectedIndex < 0 Then System.Windows.Forms.MessageBox.Show("Select Date column.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error) : Exit Sub
        Else
            If cb_DateColumn1.SelectedIndex < 0 Then System.Windows.Forms.MessageBox.Show("Select Date column.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error) : Exit Sub
            If cb_TimeColumn1.SelectedIndex < 0 Then System.Windows.Forms.MessageBox.Show("Select Time column.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error) : Exit Sub
        End If
        If cb_ValueColumn.SelectedIndex < 0 Then System.Windows.Forms.MessageBox.Show("Select Value column.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error) : Exit Sub

        ' This check compares the date picker of the selected mode with the value picker.
        If (rb_OnlyDate.IsChecked = True AndAlso cb_DateColumn.SelectedItem = cb_ValueColumn.SelectedItem) OrElse (rb_OnlyDate.IsChecked <> True AndAlso cb_DateColumn1.SelectedItem = cb_ValueColumn.SelectedItem) Then System.Windows.Forms.MessageBox.Show("Selected Date and Value column cannot be the same.", "Error", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error) : Exit Sub

        '   Spracovanie CSV súboru
        Me.Cursor = Cursors.Wait

        'Načítanie vzoru datatable
        Dim Export As New DataTable
        Export = New DataTable("Series")

        Dim Column As DataColumn
        Column = New DataColumn("Date")
        Column.DataType = System.Type.GetType("System.DateTime")
        Export.Columns.Add(Column)

        Column = New DataColumn("Value")
        Column.DataType = System.Type.GetType("System.Decimal")
        Export.Columns.Add(Column)

        ' Each index stays -1 unless a column name matches the selected item; since the pickers
        ' are filled from these same names, the first matching column is used.
        Dim DateColumn_Index As Integer = -1
        Dim DateColumn_Date_Index As Integer = -1
        Dim DateColumn_Time_Index As Integer = -1
        Dim ValueColumn_Index As Integer = -1

        If rb_OnlyDate.IsChecked = True Then
            'Overenie, ktorý stĺpec je vybratý pre dátumy V CSV súbore
            For i As Integer = 0 To Tabulka.Columns.Count - 1
                If Tabulka.Columns(i).ColumnName = cb_DateColumn.SelectedItem Then DateColumn_Index = i : Exit For
            Next
        Else
            'Overenie, ktorý stĺpec je vybratý pre dátumy a časy V CSV súbore
            For i As Integer = 0 To Tabulka.Columns.Count - 1
                If Tabulka.Columns(i).ColumnName = cb_DateColumn1.SelectedItem Then DateColumn_Date_Index = i : Exit For
            Next
            For i As Integer = 0 To Tabulka.Columns.Count - 1
                If Tabulka.Columns(i).ColumnName = cb_TimeColumn1.SelectedItem Then DateColumn_Time_Index = i : Exit For
            Next
        End If
        'Overenie, ktorý stĺpec je vybratý pre hodnoty V CSV súbore
        For i As Integer = 0 To Tabulka.Columns.Count - 1
            If Tabulka.Columns(i).ColumnName = cb_ValueColumn.SelectedItem Then ValueColumn_Index = i : Exit For
        Next


        'Vytvorenie export datatable
        For i As Integer = 0 To Tabulka.Rows.Count - 1

            ' Nothing here gives DateTime.MinValue and 0D; these defaults are never stored,
            ' because the OK flags below guard every write.
            Dim MyDateTime As Date = Nothing
            Dim MyVal As Decimal = Nothing
            Dim DateOK As Boolean = False
            Dim ValOK As Boolean = False


            If rb_OnlyDate.IsChecked = True Then
                DateOK = Date.TryParse(Tabulka.Rows(i)(DateColumn_Index).ToString, MyDateTime)
            Else
                ' If neither mode button is checked, DateOK stays False and the loop adds no rows.
                If rb_DateTime.IsChecked = True Then
                    ' Date and time text are joined with a space before parsing, so "<date>" and
                    ' "<time>" cells are read as "<date> <time>"; both parses use the current
                    ' culture's formats.
                    DateOK = Date.TryParse(Tabulka.Rows(i)(DateColumn_Date_Index).ToString & " " & Tabulka.Rows(i)(DateColumn_Time_Index).ToString, MyDateTime)
                End If
            End If
            ValOK = Decimal.TryParse(Tabulka.Rows(i)(ValueColumn_Index).ToString, MyVal)

            'Vloženie udajov do dátovej tabuľky
            Dim dr As DataRow = Export.NewRow()

            ' A value that fails to parse leaves its cell empty, and a row whose date fails to
            ' parse, such as a header line, is left out.
            If DateOK Then dr(0) = MyDateTime
            If ValOK Then dr(1) = MyVal

            If DateOK Then Export.Rows.Add(dr)
        Next

        'Vytovrenie záznamu o dokumente ---------------------------------------------------------------------
        Dim MyWindow As MainWindow = Application.Current.MainWindow
        ' The application-wide counter is read and then increased, so each document gets the next
        ' number; with a counter of 3 and file data.csv, the ID is 4 and the title "data.4".
        Dim MyDocument_ID As Integer = My.Application.PocitadloDocumentov + 1 'Poradové číslo dokumentu
        My.Application.PocitadloDocumentov += 1
#Region "Názov dokumentu"
        Dim DocumentTitle As String = ""
        DocumentTitle = Path.GetFileNameWithoutExtension(File) & "." & MyDocument_ID
#End Region
        ' Type "Opened" is what later picks the OpenDocument icon; the parsed Export table goes
        ' into the document as its data.
        Dim MyDocument As New MyDataClass.MyDocumentClass(MyDocument_ID, False, "Opened", True, Nothing, DocumentTitle, File, "Cooperation.File.CSV.ReadCSVFile", "", Date.Now, "", Nothing, Export)
        My.Application.MyDocuments.Add(MyDocument)

        'Záznam o vašej operácii
        Dim MyProcessing As New MyDataClass.MyProcessingClass(MyDocument_ID, File, "Cooperation.File.CSV.ReadCSVFile", MyDocument.DocumentName)
        My.Application.ProcessingHistory.Add(MyProcessing)

        'Reload log
        MyWindow.Log_Reload("OK", "Cooperation.File.CSV.ReadCSVFile")

        'Zobrazenie výsledkov v docpanely**************************************-
        'WindowContent
        Dim MyContent As New WindowContent
        ' The content and its dock pane are tagged with the document ID; ZobrazData receives that
        ' same ID after the pane is shown.
        MyContent.Tag = MyDocument.DocumentID

        'DocumentContent
        Dim MyDocumentContent As New AvalonDock.DocumentContent
        MyDocumentContent.Title = MyDocument.DocumentName
        MyDocumentContent.Tag = MyDocument.DocumentID
        'Set icon
        If MyDocument.DocumentType = "Opened" Then
            MyDocumentContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
        Else
            MyDocumentContent.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
        End If
        MyDocumentContent.Content = MyContent

        'Show in the docpanel
        MyDocumentContent.Show(MyWindow.myDockPanel)

        'Zobrazenie dát
        MyContent.ZobrazData(MyDocument.DocumentID) 'Zobrazenie údajových zdrojov

        'Focus to Document
        MyDocumentContent.Focus()

        'Eventy dokumentov ------------------------------------------------------
        AddHandler MyDocumentContent.Closing, AddressOf MyWindow.RibbonCommand_Window_CloseContextual
        ' All three pane events go to the same main-window handler as Closing.
        AddHandler MyDocumentContent.IsActiveDocumentChanged, AddressOf MyWindow.RibbonCommand_Window_CloseContextual
        AddHandler MyDocumentContent.Initialized, AddressOf MyWindow.RibbonCommand_Window_CloseContextual
        'Obnovenie zoznamov --------------------------------------------------------------
        MyWindow.DocumentList.Reload()
        MyWindow.ProcessesHistory.Reload()
        Me.Cursor = Cursors.Arrow
        ' Unless the application setting says to close, the window stays open, so further files
        ' can be imported.
        If My.Application.FormAutoClose Then Me.Close()
    End Sub
#End Region
#Region "CB_Delimiter Selection Changed"
    ''' <summary>
    ''' Shows the free-text delimiter box only while the user-defined entry (index 4) is selected;
    ''' Hidden keeps its layout space reserved.
    ''' </summary>
    Private Sub cb_Delimiter_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cb_Delimiter.SelectionChanged
        If cb_Delimiter.SelectedIndex = 4 Then
            txt_UserDefined.Visibility = Windows.Visibility.Visible
        Else
            txt_UserDefined.Visibility = Windows.Visibility.Hidden
        End If
    End Sub
#End Region
#Region "Klavesove skratky"
    Private Sub myWin_Cooperation_File_CSV_ReadCSVFile_KeyDown(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the window; F5 runs the OK handler directly, which is safe because that
        ' handler ignores its arguments.
        If e.Key = Key.Escape Then Me.Close() Else If e.Key = Key.F5 Then Button2_Click(Nothing, Nothing)
    End Sub
#End Region

    Private Sub rb_OnlyDate_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs)

    End Sub

    Private Sub rb_DateTime_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs)

    End Sub

    ''' <summary>
    ''' Enables only the picker panel of the mode in use; both radio handlers read rb_OnlyDate, so
    ''' the panels follow whichever button ends up checked.
    ''' </summary>
    Private Sub rb_OnlyDate_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles rb_OnlyDate.Click
        If rb_OnlyDate.IsChecked = True Then
            pnl_OnlyDate.IsEnabled = True
            pnl_DateAndTime.IsEnabled = False
        Else
            pnl_OnlyDate.IsEnabled = False
            pnl_DateAndTime.IsEnabled = True
        End If
    End Sub

    ''' <summary>
    ''' Same logic as the date-only handler, so clicking either button leaves the panels in the same
    ''' state for the same selection.
    ''' </summary>
    Private Sub rb_DateTime_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles rb_DateTime.Click
        If rb_OnlyDate.IsChecked = True Then
            pnl_OnlyDate.IsEnabled = True
            pnl_DateAndTime.IsEnabled = False
        Else
            pnl_OnlyDate.IsEnabled = False
            pnl_DateAndTime.IsEnabled = True
        End If
    End Sub
End Class

' Exports one of the application's in-memory tables to a delimited text file. On load, the
' document combo is filled with the names from My.Application.MyDocuments. Button2, or F5, checks
' that a document and a delimiter are selected, finds the table by its name and asks for a target
' path. It then writes an optional header line and one line per row, passing each cell through
' CsvField. After writing, it updates the application's document counter, logs to the main window
' and may close itself.
Imports System.Windows.Forms

Partial Public Class myWin_Cooperation_File_CSV_CreateCSVFile
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Sub New()

        ' Toto volanie je potrebné pre dizajnér.
        InitializeComponent()

        ' Prípadné ďalšie inicializácie umiestnite za volanie InitializeComponent.

    End Sub

    ''' <summary>
    ''' Escape closes the window. F5 runs the same export as Button2, passing Nothing because
    ''' Button2_Click never reads its arguments.
    ''' </summary>
    Private Sub myWin_Cooperation_File_CSV_CreateCSVFile_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        End If
        If e.Key = Input.Key.F5 Then
            Call Button2_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Names are listed in MyDocuments order. The export finds a table by comparing names, so if
    ''' two documents share a name, the first one is used.
    ''' </summary>
    Private Sub myWin_Cooperation_File_CSV_CreateCSVFile_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim _List As New List(Of String)

        For _cnt As Integer = 0 To My.Application.MyDocuments.Count - 1
            _List.Add(My.Application.MyDocuments(_cnt).DocumentName)
        Next
        Me.cb_Documents.ItemsSource = _List
    End Sub

    Private Sub cb_Delimiter_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cb_Delimiter.SelectionChanged
        ' Index 4 is the user-defined entry, matching Case 4 in the export. Hidden keeps the
        ' textbox's layout space when it is not shown.
        If cb_Delimiter.SelectedIndex = 4 Then
            txt_UserDefined.Visibility = Visibility.Visible
        Else
            txt_UserDefined.Visibility = Visibility.Hidden
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        If cb_Documents.SelectedIndex < 0 Then
            System.Windows.MessageBox.Show("Select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If


        If cb_Delimiter.SelectedIndex < 0 Then
            System.Windows.MessageBox.Show("Select column delimiter for resulting CSV file.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        Me.Cursor = System.Windows.Input.Cursors.Wait

        Dim _tbl As DataTable

        ' If no name matches, _tbl stays Nothing, nothing is written, and the cursor is restored
        ' at the end of the method.
        For _cnt As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(_cnt).DocumentName = cb_Documents.SelectedItem Then
                _tbl = My.Application.MyDocuments(_cnt).Document
                Exit For
            End If
        Next

        If IsNothing(_tbl) = False Then
            Dim _dlg As New Forms.SaveFileDialog
            _dlg.Filter = ""
            _dlg.DefaultExt = ".txt"
            _dlg.Filter = "Text documents (*.txt)|*.txt|CSV documents (*.csv)|*.csv|Other documents (*.*)|*.*"
            _dlg.CheckFileExists = False
            _dlg.CheckPathExists = True
            Dim _result As Boolean = _dlg.ShowDialog()
            If _result = True And (_dlg.FileName <> "") Then
                Dim _file As New IO.StreamWriter(_dlg.FileName)
                Dim _colCnt As Integer = 0
                Dim _delimiter As String
                ' These indexes must follow the order of the items in cb_Delimiter, since only the
                ' position is checked.
                Select Case cb_Delimiter.SelectedIndex
                    Case 0 ' Comma
                        _delimiter = ","
                    Case 1 ' Semicolon
                        _delimiter = ";"
                    Case 2 ' Tab
                        _delimiter = ControlChars.Tab
                    Case 3 ' Space
                        _delimiter = " "
                    Case 4 ' User defined
                        _delimiter = txt_UserDefined.Text
                End Select

                ' A blank user-defined box falls back to a semicolon. For example, index 4 with an
                ' empty textbox writes fields separated by ";".
                If _delimiter = "" Then
                    _delimiter = ";"
                End If

                Dim _line As String = ""

                ' Header names are joined with the delimiter and are quoted only when the enclose
                ' option is checked. They are not passed through CsvField.
                If chb_Header.IsChecked Then
                    Do While _colCnt < _tbl.Columns.Count
                        If _colCnt <> 0 Then
                            _line = _line.ToString & _delimiter.ToString
                        End If

                        If chb_Enlosed.IsChecked Then
                            _line = _line.ToString & Chr(34) & _tbl.Columns(_colCnt).ColumnName.ToString & Chr(34)
                        Else
                            _line = _line.ToString & _tbl.Columns(_colCnt).ColumnName.ToString
                        End If


                        _colCnt += 1
                    Loop
                    _file.WriteLine(_line)
                    _line = ""
                End If


                ' The header loop leaves _colCnt at the column count, so it must be reset before
                ' the first data row, or that row would be written empty.
                _colCnt = 0


                ' Every cell is converted with ToString and joined with the delimiter, and _line
                ' and _colCnt are cleared after each row. For example, with ";" a cell a;b is
                ' written as "a;b", and 5"x becomes "5""x".
                For _rowCnt As Integer = 0 To _tbl.Rows.Count - 1
                    Do While _colCnt < _tbl.Columns.Count
                        If _colCnt <> 0 Then
                            _line &= _delimiter
                        End If

                        If chb_Enlosed.IsChecked Then
                            _line = _line.ToString & CsvField(_tbl.Rows(_rowCnt)(_colCnt).ToString, _delimiter, True)
                        Else
                            _line = _line.ToString & CsvField(_tbl.Rows(_rowCnt)(_colCnt).ToString, _delimiter, False)
                        End If


                        _colCnt += 1
                    Loop
                    _file.WriteLine(_line)
                    _line = ""
                    _colCnt = 0
                Next

                _file.Close()
                _file.Dispose()

                ' These steps run only after the file has been closed, so the counter and the log
                ' entry reflect a completed write.
                Dim _mwin As MainWindow = Application.Current.MainWindow
                My.Application.PocitadloDocumentov += 1
                _mwin.Log_Reload("OK", "Cooperation.File.CSV.CreateCSVFile")

                Me.Cursor = System.Windows.Input.Cursors.Arrow

                If My.Application.FormAutoClose = True Then
                    Me.Close()
                End If

            End If
        End If


        Me.Cursor = System.Windows.Input.Cursors.Arrow
    End Sub

    ''' <summary>
    ''' A value is quoted when enclosing is forced, or when it contains the delimiter, a double
    ''' quote, CR or LF, and its inner quotes are doubled. Otherwise it is returned unchanged, so a
    ''' value such as abc stays abc.
    ''' </summary>
    Private Function CsvField(_value As String, _delimiter As String, _enclose As Boolean) As String
        If _enclose OrElse _value.Contains(_delimiter) OrElse _value.Contains("""") OrElse _value.Contains(vbCr) OrElse _value.Contains(vbLf) Then
            Return """" & _value.Replace("""", """""") & """"
        End If
        Return _value
    End Function


End Class

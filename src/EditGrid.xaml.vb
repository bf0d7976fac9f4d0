' Builds a two-column time series table (Date, Value) in a grid. The table is filled either from
' pasted clipboard text or from a generated run of evenly spaced dates, and is then turned into a
' new document. The table lives in the NovyDocument field: initialization and generation replace
' it, pasting appends to it, and document creation reads it. Creation adds the document and a
' matching processing entry to application-wide lists and reloads the main window's views. The
' four step boxes feed the generator and can be changed with the mouse wheel.
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Public Class EditGrid

    ''' <summary>
    ''' Current working document; after each replacement the grid is bound to its table's
    ''' DefaultView, so cell edits land in that table.
    ''' </summary>
    Dim NovyDocument As MyDataClass.MyDocumentClass

    ''' <summary>
    ''' Checking the toggle shows the generator settings; unchecking it (below) collapses them so
    ''' they take no layout space.
    ''' </summary>
    Private Sub btn_GenerateSeries_Checked(sender As Object, e As RoutedEventArgs) Handles btn_GenerateSeries.Checked
        grdSettings.Visibility = System.Windows.Visibility.Visible
    End Sub

    Private Sub btn_GenerateSeries_Unchecked(sender As Object, e As RoutedEventArgs) Handles btn_GenerateSeries.Unchecked
        grdSettings.Visibility = System.Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' Runs Aktivuj when the control initializes, so the grid has a bound one-row table before it
    ''' is first shown.
    ''' </summary>
    Private Sub EditGrid_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        Aktivuj()
    End Sub

    ''' <summary>
    ''' Replaces the working document with a fresh table holding one sample row (current time,
    ''' 12.3).
    ''' </summary>
    Public Sub Aktivuj()

        Dim EmptyTable = New System.Data.DataTable

        EmptyTable = New Data.DataTable("Series")

        Dim _dtc_Date As New System.Data.DataColumn("Date")
        ' Typed columns make the DataTable convert assigned values or throw: Date holds DateTime
        ' and Value holds Decimal, which the paste and generate code rely on.
        _dtc_Date.DataType = System.Type.GetType("System.DateTime")
        EmptyTable.Columns.Add(_dtc_Date)

        Dim _dtc_Value As New System.Data.DataColumn("Value")
        _dtc_Value.DataType = System.Type.GetType("System.Decimal")
        EmptyTable.Columns.Add(_dtc_Value)

        Dim _dtrow = EmptyTable.NewRow
        _dtrow.Item(0) = DateTime.Now
        _dtrow.Item(1) = 12.3
        EmptyTable.Rows.Add(_dtrow)

        NovyDocument = New MyDataClass.MyDocumentClass(-999, False, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing, DateTime.Now, Nothing, Nothing, EmptyTable)

        ' Binding the DefaultView lets the DataGrid add, edit and delete rows directly in the
        ' table.
        dtGrid.ItemsSource = NovyDocument.Document.DefaultView

    End Sub

    Private Sub KeyPaste(sender As Object, e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Windows.Forms.Keys.A And 118 Or 119 Then
            Paste()
        End If
    End Sub

    Sub Paste()
        PasteData(dtGrid)
    End Sub

    ''' <summary>
    ''' Prevzatie dat a vytvorenie novej diskrétnej časovej rady
    ''' </summary>
    ''' <param name="dgv">Odovzdanie DataGrid kontrolu</param>
    Sub PasteData(ByRef dgv As DataGrid)

        ' The wait cursor is reset after the Try block, which also runs after an error because the
        ' Catch only reports it.
        Cursor = Cursors.Wait

        Try

            Dim riadky As String() ' Pole riadkov dát v schránke

            riadky = Clipboard.GetText.Split(Environment.NewLine)
            Dim NovaZostava As String() ' Pole dát v texte s oddeľovačom
            Dim row As DataRow


            ' Clipboard text of 10 lines or fewer is ignored without any message.
            If riadky.Length > 10 Then

                For i As Integer = 0 To riadky.Length - 1
                    If riadky(i).Trim <> "" Then
                        ' Fields are tab-separated, as in text copied from a spreadsheet; the
                        ' first is the date, the second the value, and any later fields are
                        ' ignored.
                        NovaZostava = riadky(i).Split(vbTab)

                        ' New rows are appended after the rows already in the table, including the
                        ' sample row from Aktivuj.
                        row = NovyDocument.Document.NewRow

                        Dim _cas As DateTime
                        Dim _hod As Decimal

                        ' A nonblank line without a tab has no second field, so reading it throws;
                        ' the Catch shows the message and rows added before that line remain.
                        If Not IsNothing(NovaZostava(0).TrimStart) And Not IsNothing(NovaZostava(1).TrimStart) Then
                            ' A line whose date does not parse, such as a header, is left out. A
                            ' value that does not parse leaves the cell empty.
                            Dim _casParsed As Boolean = Date.TryParse(NovaZostava(0).TrimStart, _cas)
                            Dim _hodParsed As Boolean = Decimal.TryParse(NovaZostava(1).TrimStart, _hod)

                            If _casParsed Then
                                row(0) = _cas
                                If _hodParsed Then
                                    row(1) = _hod
                                Else
                                    row(1) = DBNull.Value
                                End If
                                NovyDocument.Document.Rows.Add(row)
                            End If
                        End If
                    End If
                Next

                ' Rebinding refreshes the grid with the appended rows.
                dtGrid.ItemsSource = NovyDocument.Document.DefaultView
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

        Cursor = Cursors.Arrow
    End Sub

    Private Sub dtGrid_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles dtGrid.KeyDown

        ' Only the left Ctrl key is tested, so right Ctrl+V does not paste here; focus returns to
        ' the grid afterwards.
        If Keyboard.IsKeyDown(Key.V) And Keyboard.IsKeyDown(Key.LeftCtrl) Then
            Paste()
            dtGrid.Focus()
        End If

    End Sub

    Private Sub btn_GenerateRun_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        Cursor = Cursors.Wait

        ' If either date picker is empty, nothing happens and no message appears.
        If Not IsNothing(Date_Start.Value) And Not IsNothing(Date_End.Value) Then

            Dim _startDate As DateTime = Date_Start.Value
            Dim _endDate As DateTime = Date_End.Value

            ' Each box must hold a whole number. Other text, or an empty box, is reported here,
            ' before any of the checks below.
            Dim _span As TimeSpan
            Try
                _span = New TimeSpan(txt_Span_D.Text, txt_Span_H.Text, txt_Span_M.Text, txt_Span_S.Text)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Cursor = Cursors.Arrow
                Exit Sub
            End Try

            'Overenie či začína časová rada skôr ako končí
            If _startDate >= _endDate Then
                MessageBox.Show("The start date must be earlier than the end date.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Cursor = Cursors.Arrow
                Exit Sub
            End If

            'Overenie či je medzi začiatočným dátumom a konečným dátumom definovaný časový krok
            If _endDate - _startDate <= _span Then
                ' Requiring the range to exceed one step gives at least two rows, e.g. start
                ' 00:00, end 00:30 with a 15-minute step yields 00:00 and 00:15.
                MessageBox.Show("The difference between start date and end date must be greater than defined time step.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Cursor = Cursors.Arrow
                Exit Sub
            End If

            'Overenie či je definovaný časový krok
            If _span.TotalSeconds <= 0 Then
                ' A zero or negative step passes the range check above, since any positive range
                ' exceeds it, and is stopped only here.
                MessageBox.Show("The time step in new series is not defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Cursor = Cursors.Arrow
                Exit Sub
            End If

            Dim _row As System.Data.DataRow

            Dim _tabletemp = New System.Data.DataTable

            _tabletemp = New Data.DataTable("Series")

            Dim _dtc_Date As New System.Data.DataColumn("Date")
            _dtc_Date.DataType = System.Type.GetType("System.DateTime")
            _tabletemp.Columns.Add(_dtc_Date)

            Dim _dtc_Value As New System.Data.DataColumn("Value")
            _dtc_Value.DataType = System.Type.GetType("System.Decimal")
            _tabletemp.Columns.Add(_dtc_Value)

            ' Dates start at the start date and advance by one step while strictly before the end
            ' date, so the end is never a row; e.g. 00:00 to 01:00 every 15 minutes gives 00:00,
            ' 00:15, 00:30 and 00:45. Value cells stay empty for the user to fill.
            Dim i As Date = _startDate
            Do While i < _endDate
                _row = _tabletemp.NewRow
                _row.Item(0) = i
                _tabletemp.Rows.Add(_row)
                i = i.AddSeconds(_span.TotalSeconds)
            Loop

            ' The generated table replaces the working document, so earlier pasted or edited rows
            ' are dropped.
            NovyDocument = New MyDataClass.MyDocumentClass(-999, False, Nothing, True, Nothing, Nothing, Nothing, Nothing, Nothing, DateTime.Now, Nothing, Nothing, _tabletemp)

            dtGrid.ItemsSource = NovyDocument.Document.DefaultView

        End If

        Cursor = Cursors.Arrow

    End Sub

    Private Sub btn_CreateDocument_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Cursor = Cursors.Wait

        ' More than 15 rows are required; this also ensures that rows 0 to 11, read by the step
        ' check below, exist.
        If NovyDocument.Document.Rows.Count > 15 Then

            Dim _nazov As String

            ' The counter is raised before the name prompt, so cancelling still uses up a number;
            ' the default name and the document number share it.
            Dim PocDoc As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1

            _nazov = InputBox("Define the name of the document.", "New Document", "Document_" & PocDoc)

            ' Cancelling the prompt or clearing the name gives an empty string and adds nothing.
            If Not String.IsNullOrEmpty(_nazov) Then

                'Determine time interval
                Dim _tabCas As System.Data.DataTable
                _tabCas = NovyDocument.Document

                Dim _interval As String
                _interval = "Unknown"

                Dim _span As New TimeSpan
                ' Step between the first two dates; both Date cells must hold dates for the
                ' subtraction to work.
                _span = _tabCas.Rows(1).Item(0) - _tabCas.Rows(0).Item(0)

                Dim TimeStepChanged As Boolean = False

                ' Compares each gap from rows 1-2 through 10-11 with the first; any difference
                ' leaves the interval Unknown, and rows after index 11 are not checked.
                For i As Integer = 1 To 10
                    If _span <> (_tabCas.Rows(i + 1).Item(0) - _tabCas.Rows(i).Item(0)) Then
                        TimeStepChanged = True
                        Exit For
                    End If
                Next

                If TimeStepChanged = False Then
                    ' Only whole days count: a 1-day-6-hour step has Days 1 and is Daily, a
                    ' 15-minute step has Days 0 and is Hourly, and steps of 2 to 6 or over 7 days
                    ' stay Unknown.
                    If _span.Days = 1 Then
                        _interval = "Daily"
                    ElseIf _span.Days = 7 Then
                        _interval = "Weekly"
                    ElseIf _span.Days < 1 Then
                        _interval = "Hourly"
                    End If
                End If

                ' The document and the processing entry below get the same number PocDoc.
                Dim TmpDoc As New MyDataClass.MyDocumentClass(PocDoc, False, "Created", True, _interval, _nazov, Nothing, "Data.Create", Nothing, DateTime.Now, "", "", NovyDocument.Document)
                My.Application.MyDocuments.Add(TmpDoc)

                Dim TmpProc As New MyDataClass.MyProcessingClass(PocDoc, "NoSource", "Data.Create", _nazov)
                My.Application.ProcessingHistory.Add(TmpProc)

                ' The main window is taken as a MainWindow; its two lists are reloaded to show the
                ' new entries.
                Dim MainTmp As MainWindow = Application.Current.MainWindow
                MainTmp.DocumentList.Reload()
                MainTmp.ProcessesHistory.Reload()

            End If

        Else
            MessageBox.Show("The newly created document must have more rows.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
        End If

        Cursor = Cursors.Arrow
    End Sub

#Region "MouseWheel for DateNumericUpDown TextBox"
    ''' <summary>
    ''' Selecting all text on focus lets a typed number replace the old one; both focus events are
    ''' handled so mouse and keyboard focus behave alike.
    ''' </summary>
    Private Sub txt_Span_D_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_D.GotFocus
        If txt_Span_D.IsFocused Then
            txt_Span_D.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_D_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_D.GotKeyboardFocus
        If txt_Span_D.IsFocused Then
            txt_Span_D.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' One wheel notch reports a Delta of 120, so each notch changes the value by 1, and the value
    ''' never drops below 0. An empty box or text that is not a number counts as 0.
    ''' </summary>
    Private Sub txt_Span_D_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_D.MouseWheel
        If CInt(Val(txt_Span_D.Text)) + (e.Delta / 120) > 0 Then
            txt_Span_D.Text = CInt(Val(txt_Span_D.Text)) + (e.Delta / 120)
        Else
            txt_Span_D.Text = 0
        End If
    End Sub

    Private Sub txt_Span_H_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_H.GotFocus
        If txt_Span_H.IsFocused Then
            txt_Span_H.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_H_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_H.GotKeyboardFocus
        If txt_Span_H.IsFocused Then
            txt_Span_H.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Same wheel rule as the day box: each notch adds or removes 1, floored at 0.
    ''' </summary>
    Private Sub txt_Span_H_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_H.MouseWheel
        If CInt(Val(txt_Span_H.Text)) + (e.Delta / 120) > 0 Then
            txt_Span_H.Text = CInt(Val(txt_Span_H.Text)) + (e.Delta / 120)
        Else
            txt_Span_H.Text = 0
        End If
    End Sub

    Private Sub txt_Span_M_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_M.GotFocus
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
    ''' Same wheel rule as the day box.
    ''' </summary>
    Private Sub txt_Span_M_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_M.MouseWheel
        If CInt(Val(txt_Span_M.Text)) + (e.Delta / 120) > 0 Then
            txt_Span_M.Text = CInt(Val(txt_Span_M.Text)) + (e.Delta / 120)
        Else
            txt_Span_M.Text = 0
        End If
    End Sub

    Private Sub txt_Span_S_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txt_Span_S.GotFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub

    Private Sub txt_Span_S_GotKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txt_Span_S.GotKeyboardFocus
        If txt_Span_S.IsFocused Then
            txt_Span_S.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Same wheel rule as the day box.
    ''' </summary>
    Private Sub txt_Span_S_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs) Handles txt_Span_S.MouseWheel
        If CInt(Val(txt_Span_S.Text)) + (e.Delta / 120) > 0 Then
            txt_Span_S.Text = CInt(Val(txt_Span_S.Text)) + (e.Delta / 120)
        Else
            txt_Span_S.Text = 0
        End If
    End Sub
#End Region

End Class

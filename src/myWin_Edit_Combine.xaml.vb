' A dialog that combines two time-series documents, A and B, into a new series document. When the
' window loads, the A list is filled; choosing A fills the B list with the other series. Button2,
' or F5, checks the choices and stacks both series into one table where each row is tagged "A" or
' "B". That table is sorted by date, and each row is compared with its neighbours to find dates
' present in both series; the selected mode then builds the result. A non-empty result is
' registered as a new document with a history entry, opened in the main window's dock panel, and
' the main window's lists are refreshed.
Imports System.Windows.Media
Imports system.Windows.Media.Imaging
Imports System.Windows.Ink
Imports System.IO.Path
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports WPFToolkit
Imports System.Data
Imports System.Data.OleDb
Imports System.Math

Public Class myWin_Edit_Combine

    ''' <summary>
    ''' Closes the dialog without building anything.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Escape closes the dialog; F5 runs the same combine routine as Button2. Passing Nothing for
    ''' both arguments is harmless because Button2_Click never reads sender or e.
    ''' </summary>
    Private Sub myWin_Edit_Combine_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            Button2_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Only documents flagged IsSeries are offered as A, listed in the order they appear in
    ''' MyDocuments.
    ''' </summary>
    Private Sub myWin_Edit_Combine_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        Dim strArr As New List(Of String)

        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries Then
                strArr.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next

        Me.cb_A.ItemsSource = strArr

    End Sub

    ''' <summary>
    ''' Rebuilds the B list each time A changes, with the same IsSeries filter but without any
    ''' document whose name equals the selected A, so a name cannot be paired with itself.
    ''' </summary>
    Private Sub cb_A_SelectionChanged(sender As Object, e As SelectionChangedEventArgs)

        Dim strArr As New List(Of String)

        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries And Not My.Application.MyDocuments(i).DocumentName = cb_A.SelectedItem.ToString Then
                strArr.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next

        Me.cb_B.ItemsSource = strArr

    End Sub

    ''' <summary>
    ''' Validates the choices, merges A and B by date according to the selected mode, and turns a
    ''' non-empty result into a new opened document.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' Checks run in a fixed order (A, B, mode, function), and the first missing choice stops
        ' the routine with its own message.
        If cb_A.SelectedIndex < 0 Then
            MessageBox.Show("Select A document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        If cb_B.SelectedIndex < 0 Then
            MessageBox.Show("Select B document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Dim of_A, of_B As MyDataClass.MyDocumentClass
        Dim existModificationMethod As Boolean = False

        ' At least one of the four mode radio buttons must be checked; the flag only records
        ' whether any of them is.
        If rb_AandB.IsChecked = True Then existModificationMethod = True
        If rb_AnotB.IsChecked = True Then existModificationMethod = True
        If rb_AorB.IsChecked = True Then existModificationMethod = True
        If rb_AxorB.IsChecked = True Then existModificationMethod = True
        If existModificationMethod = False Then
            MessageBox.Show("Select any combination method.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        ' A combination function is required only for the A-and-B and A-or-B modes, the same two
        ' modes whose handlers below show the function panel.
        If rb_AandB.IsChecked = True Then
            If cb_ConbinationFunction.SelectedIndex < 0 Then
                MessageBox.Show("Select combination function for identical records.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Exit Sub
            End If
        Else
            If rb_AorB.IsChecked = True Then
                If cb_ConbinationFunction.SelectedIndex < 0 Then
                    MessageBox.Show("Select combination function for identical records.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
            End If
        End If

        Cursor = Input.Cursors.Wait

        Dim TSedit As MainWindow = CType(Application.Current.MainWindow, MainWindow)
        Dim noveData As New DataTable
        ' Documents are matched by name and the first match wins, so with duplicate names the
        ' earliest one in MyDocuments is used.
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentName = cb_A.SelectedItem Then
                of_A = My.Application.MyDocuments(i)
                Exit For
            End If
        Next
        For i = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).DocumentName = cb_B.SelectedItem Then
                of_B = My.Application.MyDocuments(i)
                Exit For
            End If
        Next
        Dim DocName As String = ""
        Dim DocSource As String = ""
        Dim methodIndex As Integer = -1

        ' The result table holds only Date and Value; the series tag is needed only while the two
        ' sources are being merged.
        noveData = New DataTable("Series")
        Dim dcDa = New DataColumn("Date")
        dcDa.DataType = System.Type.GetType("System.DateTime")
        noveData.Columns.Add(dcDa)
        Dim dcVal = New DataColumn("Value")
        dcVal.DataType = System.Type.GetType("System.Decimal")
        noveData.Columns.Add(dcVal)

        If Not IsNothing(of_A) Then
            If of_A.IsSeries Then

                DocName = of_A.DocumentName
                DocSource = of_A.DocumentSource

                ' Every A row is stacked ahead of every B row, tagged in a Series column. Each
                ' source row's first column is taken as the date and its second as the value.
                Dim combineData As New DataTable
                combineData = New DataTable("SeriesCombine")
                Dim dcDate As DataColumn = New DataColumn("Date")
                dcDate.DataType = System.Type.GetType("System.DateTime")
                combineData.Columns.Add(dcDate)
                Dim dcSer As DataColumn = New DataColumn("Series")
                dcSer.DataType = System.Type.GetType("System.String")
                combineData.Columns.Add(dcSer)
                Dim dcValue2 As DataColumn = New DataColumn("Value")
                dcValue2.DataType = System.Type.GetType("System.Decimal")
                combineData.Columns.Add(dcValue2)
                For idoc1 As Integer = 0 To of_A.Document.Rows.Count - 1
                    Dim dr1 As DataRow = combineData.NewRow()
                    dr1(0) = of_A.Document.Rows(idoc1)(0)
                    dr1(1) = "A"
                    dr1(2) = of_A.Document.Rows(idoc1)(1)
                    combineData.Rows.Add(dr1)
                Next
                For idoc2 As Integer = 0 To of_B.Document.Rows.Count - 1
                    Dim dr2 As DataRow = combineData.NewRow()
                    dr2(0) = of_B.Document.Rows(idoc2)(0)
                    dr2(1) = "B"
                    dr2(2) = of_B.Document.Rows(idoc2)(1)
                    combineData.Rows.Add(dr2)
                Next
                ' Sorting by date puts rows that share a date next to each other, which the
                ' neighbour comparisons below rely on. Within a tie the A row may come before or
                ' after the B row, which is why each pairing branch checks the tag.
                combineData.DefaultView.Sort = "Date"
                Dim sortData As New DataTable
                sortData = combineData.DefaultView.ToTable()

                ' A-and-B writes a row only for dates found in both series, with the value
                ' computed by the chosen function from the two values.
                If rb_AandB.IsChecked = True Then
                    'rucny pocet ked sa data dublujú
                    For i2 As Integer = 0 To sortData.Rows.Count - 1
                        Dim type As String = Nothing
                        Dim Datum As DateTime = Nothing
                        Dim DatumNext As DateTime = Nothing
                        Dim DatumPast As DateTime = Nothing
                        Dim Adata As Decimal = Nothing
                        Dim BData As Decimal = Nothing
                        ' A row becomes "Pred" when the previous row has the same date and "Po"
                        ' when the next one does. The "Po" test runs last, so it wins if both
                        ' hold.
                        Datum = sortData.Rows(i2)(0)
                        If i2 > 0 Then DatumPast = sortData.Rows(i2 - 1)(0)
                        If i2 < sortData.Rows.Count - 1 Then DatumNext = sortData.Rows(i2 + 1)(0)
                        If Not IsNothing(DatumPast) Then
                            If Datum = DatumPast Then
                                type = "Pred"
                            End If
                        End If
                        If Not IsNothing(DatumNext) Then
                            If Datum = DatumNext Then
                                type = "Po"
                            End If
                        End If
                        ' A shared date is written at its first row ("Po"), so its second row is skipped.
                        If type = "Pred" Then Continue For
                        ' An unpaired row leaves Adata and BData at zero, so the nonzero guard
                        ' below drops it. For example, A has (day 1, 5) and B has (day 1, 3) and
                        ' (day 2, 4): the rows sort as day1, day1, day2, get the types Po, Pred
                        ' and none, and only day 1 is written; with the sum function its value is
                        ' 8.
                        If type = Nothing Then
                        ElseIf type = "Pred" Then
                            If sortData.Rows(i2)(1) = "A" Then
                                Adata = sortData.Rows(i2)(2)
                                BData = sortData.Rows(i2 - 1)(2)
                            Else
                                BData = sortData.Rows(i2)(2)
                                Adata = sortData.Rows(i2 - 1)(2)
                            End If
                        ElseIf type = "Po" Then
                            ' The current row's tag decides which side it fills; the partner value
                            ' is taken from the next row.
                            If sortData.Rows(i2)(1) = "A" Then
                                Adata = sortData.Rows(i2)(2)
                                BData = sortData.Rows(i2 + 1)(2)
                            Else
                                BData = sortData.Rows(i2)(2)
                                Adata = sortData.Rows(i2 + 1)(2)
                            End If
                        End If
                        ' Both values must be nonzero, so a shared date where either value is
                        ' exactly 0 is dropped. It also means the divisions, the Mod and the
                        ' 1/BData below never divide by zero.
                        If Not Adata = 0 And Not BData = 0 Then
                            Dim drnd As DataRow = noveData.NewRow()
                            drnd(0) = Datum
                            ' The function list's selected index chooses the operation: 0 keeps A,
                            ' 1 keeps B, 2 takes the minimum, 3 the maximum, 4 the mean, 5 to 8
                            ' add, subtract, multiply and divide, 9 is the power, 10 the root, 11
                            ' the remainder and 12 the logarithm of A to base B.
                            Select Case cb_ConbinationFunction.SelectedIndex
                                Case 0
                                    drnd(1) = Adata
                                Case 1
                                    drnd(1) = BData
                                Case 2
                                    If Adata < BData Then
                                        drnd(1) = Adata
                                    Else
                                        drnd(1) = BData
                                    End If
                                Case 3
                                    If Adata > BData Then
                                        drnd(1) = Adata
                                    Else
                                        drnd(1) = BData
                                    End If
                                Case 4
                                    ' Mean of the pair; A = 10 and B = 20 gives 15.
                                    drnd(1) = ((Adata + BData) / 2)
                                Case 5
                                    drnd(1) = Adata + BData
                                Case 6
                                    drnd(1) = Adata - BData
                                Case 7
                                    drnd(1) = Adata * BData
                                Case 8
                                    drnd(1) = Adata / BData
                                Case 9
                                    ' The ^ operator works in Double, so the result can be NaN or
                                    ' infinite; for example, A = -8 and B = 0.5 gives NaN.
                                    ' FiniteOrNull turns such results into DBNull.
                                    drnd(1) = FiniteOrNull(Adata ^ BData)
                                Case 10
                                    ' B-th root of A; A = 27 and B = 3 gives about 3.
                                    drnd(1) = FiniteOrNull(Adata ^ (1 / BData))
                                Case 11
                                    drnd(1) = Adata Mod BData
                                Case 12
                                    ' Logarithm of A to base B; A = 8 and B = 2 gives 3, while a
                                    ' negative A gives NaN and the row is dropped.
                                    drnd(1) = FiniteOrNull(Math.Log(Adata, BData))
                            End Select
                            ' Rows whose value came back as DBNull are discarded, so non-finite
                            ' results never reach the new document.
                            If Not IsDBNull(drnd(1)) Then noveData.Rows.Add(drnd)
                        End If
                    Next
                ElseIf rb_AnotB.IsChecked = True Then
                    'rucny pocet A a B
                    For i3 As Integer = 0 To sortData.Rows.Count - 1
                        Dim type As String = Nothing
                        Dim Datum As DateTime = Nothing
                        Dim DatumNext As DateTime = Nothing
                        Dim DatumPast As DateTime = Nothing
                        Dim Adata As Decimal = Nothing
                        Datum = sortData.Rows(i3)(0)
                        If i3 > 0 Then DatumPast = sortData.Rows(i3 - 1)(0)
                        If i3 < sortData.Rows.Count - 1 Then DatumNext = sortData.Rows(i3 + 1)(0)
                        If Not IsNothing(DatumPast) Then
                            If Datum = DatumPast Then
                                type = "Pred"
                            End If
                        End If
                        If Not IsNothing(DatumNext) Then
                            If Datum = DatumNext Then
                                type = "Po"
                            End If
                        End If
                        ' Only unpaired rows tagged "A" set Adata. B rows and every row of a
                        ' shared date keep zero and are not written, so the result holds the A
                        ' dates that are missing from B.
                        If type = Nothing Then
                            If sortData.Rows(i3)(1) = "A" Then
                                Adata = sortData.Rows(i3)(2)
                            End If
                        End If
                        ' A values of exactly 0 are dropped as well, because zero here also means
                        ' "nothing to write".
                        If Not Adata = 0 Then
                            Dim drnd As DataRow = noveData.NewRow()
                            drnd(0) = Datum
                            drnd(1) = Adata
                            noveData.Rows.Add(drnd)
                        End If
                    Next
                ElseIf rb_AxorB.IsChecked = True Then
                    'rucny pocet iba ked niekde len jedno
                    For i3 As Integer = 0 To sortData.Rows.Count - 1
                        Dim type As String = Nothing
                        Dim Datum As DateTime = Nothing
                        Dim DatumNext As DateTime = Nothing
                        Dim DatumPast As DateTime = Nothing
                        Dim Adata As Decimal = Nothing
                        Datum = sortData.Rows(i3)(0)
                        If i3 > 0 Then DatumPast = sortData.Rows(i3 - 1)(0)
                        If i3 < sortData.Rows.Count - 1 Then DatumNext = sortData.Rows(i3 + 1)(0)
                        If Not IsNothing(DatumPast) Then
                            If Datum = DatumPast Then
                                type = "Pred"
                            End If
                        End If
                        If Not IsNothing(DatumNext) Then
                            If Datum = DatumNext Then
                                type = "Po"
                            End If
                        End If
                        ' Each unpaired row, from either series, carries its own value; rows of
                        ' shared dates stay at zero. The result is the dates found in exactly one
                        ' series, again without exact zeros.
                        If type = Nothing Then
                            Adata = sortData.Rows(i3)(2)
                        End If
                        If Not Adata = 0 Then
                            Dim drnd As DataRow = noveData.NewRow()
                            drnd(0) = Datum
                            drnd(1) = Adata
                            noveData.Rows.Add(drnd)
                        End If
                    Next
                ElseIf rb_AorB.IsChecked = True Then
                    'rucny pocet
                    For i2 As Integer = 0 To sortData.Rows.Count - 1
                        Dim type As String = Nothing
                        Dim Datum As DateTime = Nothing
                        Dim DatumNext As DateTime = Nothing
                        Dim DatumPast As DateTime = Nothing
                        Dim Adata As Decimal = Nothing
                        Dim BData As Decimal = Nothing
                        Datum = sortData.Rows(i2)(0)
                        If i2 > 0 Then DatumPast = sortData.Rows(i2 - 1)(0)
                        If i2 < sortData.Rows.Count - 1 Then DatumNext = sortData.Rows(i2 + 1)(0)
                        If Not IsNothing(DatumPast) Then
                            If Datum = DatumPast Then
                                type = "Pred"
                            End If
                        End If
                        If Not IsNothing(DatumNext) Then
                            If Datum = DatumNext Then
                                type = "Po"
                            End If
                        End If
                        ' For an unpaired row, Adata holds the value from whichever series the row
                        ' came from. A shared date is written at its first row ("Po"), so its
                        ' second row is skipped.
                        If type = "Pred" Then Continue For
                        ' In A-or-B an unpaired row keeps its value whichever series it came from,
                        ' and it is written below without any zero check.
                        If type = Nothing Then
                            Adata = sortData.Rows(i2)(2)
                        ElseIf type = "Pred" Then
                            If sortData.Rows(i2)(1) = "A" Then
                                Adata = sortData.Rows(i2)(2)
                                BData = sortData.Rows(i2 - 1)(2)
                            Else
                                BData = sortData.Rows(i2)(2)
                                Adata = sortData.Rows(i2 - 1)(2)
                            End If
                        ElseIf type = "Po" Then
                            If sortData.Rows(i2)(1) = "A" Then
                                Adata = sortData.Rows(i2)(2)
                                BData = sortData.Rows(i2 + 1)(2)
                            Else
                                BData = sortData.Rows(i2)(2)
                                Adata = sortData.Rows(i2 + 1)(2)
                            End If
                        End If
                        ' Unpaired rows are written directly, so zero values from dates found in
                        ' only one series survive in this mode.
                        If type = Nothing Then
                            Dim drnd As DataRow = noveData.NewRow()
                            drnd(0) = Datum
                            drnd(1) = Adata
                            noveData.Rows.Add(drnd)
                        Else
                            ' A shared date still needs both values to be nonzero; if either is 0,
                            ' that date is left out of the result entirely.
                            If Not Adata = 0 And Not BData = 0 Then
                                Dim drnd As DataRow = noveData.NewRow()
                                drnd(0) = Datum
                                Select Case cb_ConbinationFunction.SelectedIndex
                                    Case 0
                                        drnd(1) = Adata
                                    Case 1
                                        drnd(1) = BData
                                    Case 2
                                        If Adata < BData Then
                                            drnd(1) = Adata
                                        Else
                                            drnd(1) = BData
                                        End If
                                    Case 3
                                        If Adata > BData Then
                                            drnd(1) = Adata
                                        Else
                                            drnd(1) = BData
                                        End If
                                    Case 4
                                        drnd(1) = ((Adata + BData) / 2)
                                    Case 5
                                        drnd(1) = Adata + BData
                                    Case 6
                                        drnd(1) = Adata - BData
                                    Case 7
                                        drnd(1) = Adata * BData
                                    Case 8
                                        drnd(1) = Adata / BData
                                    Case 9
                                        drnd(1) = FiniteOrNull(Adata ^ BData)
                                    Case 10
                                        drnd(1) = FiniteOrNull(Adata ^ (1 / BData))
                                    Case 11
                                        drnd(1) = Adata Mod BData
                                    Case 12
                                        drnd(1) = FiniteOrNull(Math.Log(Adata, BData))
                                End Select
                                If Not IsDBNull(drnd(1)) Then noveData.Rows.Add(drnd)
                            End If

                        End If
                    Next
                End If

            Else
                ' Reports and logs a chosen A that is not flagged as a series; noveData stays
                ' empty, so no document is created.
                MessageBox.Show("(Edit.Combine) Selected document (" & of_A.DocumentName & ") is not a time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                TSedit.Log_Reload("Error", "(Edit.Combine) Selected document (" & of_A.DocumentName & ") is a not time series.")
            End If
        End If

        ' An empty result creates nothing and shows no message; the cursor reset and auto-close
        ' below still run.
        If Not noveData.Rows.Count = 0 Then

            ' The application-wide counter is raised before use, so each created document gets the
            ' next unused ID.
            Dim ID As Integer = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov += 1
            ' The new name is the part of A's name before its first dot, followed by the ID;
            ' "sales.csv" with ID 7 becomes "sales.7".
            Dim DocNewName As String = "" : DocNewName = DocName.Split(".")(0) & "." & ID
            Dim DocTitle As String = ""
            Dim DocPath As String = DocSource
            Dim DocCas As DateTime = Date.Now

            ' The new document keeps A's source path, and A's name is passed as the name of the
            ' document it came from.
            Dim noveOD As New MyDataClass.MyDocumentClass(ID, False, "Created", True, DocTitle, DocNewName, DocPath, "Edit.Combine", "", DocCas, "", DocName, noveData)
            My.Application.MyDocuments.Add(noveOD)
            'novy záznam do tabuľky
            Dim ProH As New MyDataClass.MyProcessingClass(ID, DocName, "Edit.Combine", noveOD.DocumentName)
            ' The history entry links the new ID and name to A's name and the operation label.
            My.Application.ProcessingHistory.Add(ProH)

            TSedit.Log_Reload("OK", "Edit.Combine")
            'Create new doc
            Dim docCont As New WindowContent
            ' The content and the dock tab both carry the document ID, and ZobrazData is given
            ' that ID once the tab is shown in the dock panel.
            docCont.Tag = noveOD.DocumentID
            Dim noveAV As New AvalonDock.DocumentContent
            noveAV.Title = noveOD.DocumentName
            noveAV.Tag = noveOD.DocumentID
            ' The icon depends on the document type, so a document of any type other than "Opened"
            ' gets the created-document picture.
            If noveOD.DocumentType = "Opened" Then
                noveAV.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
            Else
                noveAV.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            End If
            noveAV.Content = docCont
            noveAV.Show(TSedit.myDockPanel)
            docCont.ZobrazData(noveOD.DocumentID)
            noveAV.Focus()
            ' Closing the tab, changing the active document and initializing the tab all call
            ' RibbonCommand_Window_CloseContextual on the main window.
            AddHandler noveAV.Closing, Sub()
                                           TSedit.RibbonCommand_Window_CloseContextual()
                                       End Sub

            AddHandler noveAV.IsActiveDocumentChanged, Sub()
                                                           TSedit.RibbonCommand_Window_CloseContextual()
                                                       End Sub

            AddHandler noveAV.Initialized, Sub()
                                               TSedit.RibbonCommand_Window_CloseContextual()
                                           End Sub
            ' Refreshes the main window's document list and processing history so the new document
            ' and its history entry appear there.
            TSedit.DocumentList.Reload()
            TSedit.ProcessesHistory.Reload()

        End If

        Cursor = Input.Cursors.Arrow
        ' With FormAutoClose set, the dialog closes after each run, whether or not a document was
        ' created.
        If My.Application.FormAutoClose Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Turns NaN and infinite results into DBNull.Value, which the combine loops use as the sign to
    ''' skip the row; finite values are returned unchanged.
    ''' </summary>
    Private Function FiniteOrNull(ByVal v As Double) As Object
        If Double.IsNaN(v) OrElse Double.IsInfinity(v) Then Return DBNull.Value
        Return v
    End Function

    ''' <summary>
    ''' The function panel is shown for A-and-B and A-or-B, the only two modes that read the
    ''' function selection.
    ''' </summary>
    Private Sub rb_AandB_Checked(sender As Object, e As RoutedEventArgs)
        pnl_CombinationFunction.Visibility = Windows.Visibility.Visible
    End Sub

    ''' <summary>
    ''' A-not-B never reads the function list, so its panel is hidden.
    ''' </summary>
    Private Sub rb_AnotB_Checked(sender As Object, e As RoutedEventArgs)
        pnl_CombinationFunction.Visibility = Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' A-xor-B writes single unpaired values only, so no function is needed.
    ''' </summary>
    Private Sub rb_AxorB_Checked(sender As Object, e As RoutedEventArgs)
        pnl_CombinationFunction.Visibility = Windows.Visibility.Collapsed
    End Sub

    ''' <summary>
    ''' A-or-B applies the function to shared dates, so the panel is shown.
    ''' </summary>
    Private Sub rb_AorB_Checked(sender As Object, e As RoutedEventArgs)
        pnl_CombinationFunction.Visibility = Windows.Visibility.Visible
    End Sub
End Class

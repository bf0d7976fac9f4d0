' Builds a new series by blending two series documents on the dates they share, weighted by a
' slider. Loading the window fills the A list with series documents, and choosing A refills the B
' list without A. The calculate handler, also run by F5, finds both documents by name and walks
' A's rows while keeping a forward-only position in B. Each blended value goes into a Date/Value
' table. If that table has rows, it becomes a new document with a processing note, opens in a
' docked tab, and the main window's lists are reloaded.
Imports System.Windows
Imports System.Windows.Controls
Public Class myWin_Functions_SeriesInterpolation
    '------------------------------------- WINDOW ----------------------------
    Private Sub myWin_Functions_SeriesInterpolation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        ' F5 passes Nothing for both arguments, which works because the calculate handler never
        ' reads its sender or event arguments.
        If e.Key = Input.Key.Escape Then 'Handles the form close keypress
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub
    Private Sub myWin_Functions_SeriesInterpolation_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim List As List(Of String) = New List(Of String)
        ' Only documents flagged as series are offered, listed by name, so the later lookups match
        ' on DocumentName.
        For A = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(A).IsSeries Then List.Add(My.Application.MyDocuments(A).DocumentName)
        Next
        cmb_A.ItemsSource = List
    End Sub
    Private Sub cmb_A_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_A.SelectionChanged
        Dim List As List(Of String) = New List(Of String)
        For A = 0 To My.Application.MyDocuments.Count - 1
            ' Leaves A out of B's choices. For example, with series X, Y and Z, choosing Y as A
            ' leaves X and Z for B.
            If My.Application.MyDocuments(A).IsSeries And My.Application.MyDocuments(A).DocumentName <> cmb_A.SelectedItem.ToString Then
                List.Add(My.Application.MyDocuments(A).DocumentName)
            End If
        Next
        cmb_B.ItemsSource = List
    End Sub
    'Calculating the value between
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click 'Close window
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click 'Calculating
        ' These checks exit before the cursor changes, so they never leave the wait cursor
        ' showing.
        If cmb_A.SelectedIndex < 0 Then
            MessageBox.Show("Select A document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        If cmb_B.SelectedIndex < 0 Then
            MessageBox.Show("Select B document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Input.Cursors.Wait

        Dim RowIndex As Integer = 0
        Dim DocumentA, DocumentB As MyDataClass.MyDocumentClass
        ' The first document whose name matches is used, so a later document with the same name is
        ' never reached.
        For A = 0 To My.Application.MyDocuments.Count - 1 'Finds A and B document
            If My.Application.MyDocuments(A).DocumentName = cmb_A.SelectedItem.ToString Then
                DocumentA = My.Application.MyDocuments(A)
                Exit For
            End If
        Next
        For A = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(A).DocumentName = cmb_B.SelectedItem.ToString Then
                DocumentB = My.Application.MyDocuments(A)
                Exit For
            End If
        Next

        Dim DocumentName As String = DocumentA.DocumentName 'Settings vars
        Dim DocumentSource As String = DocumentA.DocumentSource
        Dim ParentProgram As MainWindow = Application.Current.MainWindow

        Dim MyData As New DataTable 'Creating table
        MyData = New DataTable("Series")

        Dim column As New DataColumn("Date") 'Date column
        column.DataType = Type.GetType("System.DateTime")
        MyData.Columns.Add(column)
        Dim column2 As New DataColumn("Value") 'Value column
        column2.DataType = Type.GetType("System.Decimal")
        MyData.Columns.Add(column2)

        Dim ValueA, ValueB, ValueAB, Aa As Decimal 'Variables for calculating
        ' The Scale slider value is the weight, and Ba and Bb fix its range at 0 to 100.
        Dim Ab As Decimal = New Decimal(Me.Scale.Value)
        Dim Ba As Decimal = 0
        Dim Bb As Decimal = New Decimal(100)
        Dim Ai As Date
        ' Bi keeps B's last matched index so each inner scan resumes there, which relies on both
        ' tables being in ascending date order in column 0. Example: A dates 1,2,3 and B dates
        ' 2,3. Date 1 stops at b=0 because 2 is greater. Date 2 matches at b=0, so Bi becomes 0.
        ' Date 3 skips b=0 and matches at b=1.
        Dim Bi As Integer = 0
        Dim newrow As DataRow

        For a = 0 To DocumentA.Document.Rows.Count - 1 'Starting calculating
            Ai = DocumentA.Document.Rows(a)(0)
            For b = Bi To DocumentB.Document.Rows.Count - 1
                ' The scan stops once B passes A's date, so an A date missing from B adds no row
                ' and only shared dates reach the result.
                If DocumentB.Document.Rows(b)(0) > Ai Then Exit For 'The value for comparison there's not
                ' Dates must be exactly equal, including the time part, to produce a row.
                If DocumentB.Document.Rows(b)(0) = Ai Then 'The value for comparison there is
                    Bi = b
                    ValueA = DocumentA.Document.Rows(a)(1)
                    ValueB = DocumentB.Document.Rows(b)(1)
                    ' With Ba = 0 and Bb = 100 the divisor is always 100. Example: slider 50, A =
                    ' 10, B = 20 gives 10 + (50 * 10) / 100 = 15. Slider 0 gives A, 100 gives B.
                    ValueAB = ValueA + (Ab - Ba) * (ValueB - ValueA) / (Bb - Ba)
                    newrow = MyData.NewRow
                    newrow(0) = Ai
                    newrow(1) = ValueAB
                    MyData.Rows.Add(newrow)
                Else
                    If DocumentB.Document.Rows(b)(0) <> Ai And b = DocumentB.Document.Rows.Count - 1 Then
                    End If
                End If
            Next
        Next

        ' When no dates matched, no document is created and the document counter is left
        ' unchanged.
        If MyData.Rows.Count > 0 Then

            ' The new counter value serves as both the document ID and the name suffix. For
            ' example, counter 4 and A named "Sales.2" give ID 5 and the name "Sales.5".
            Dim PocitadloDocumetov As Integer = My.Application.PocitadloDocumentov + 1 'Creating new document
            My.Application.PocitadloDocumentov += 1

            Dim DocumentSplit As String()
            Dim PomocnyComsume As String = ""
            ' Only the part of A's name before the first dot is kept as the base of the new name.
            DocumentSplit = DocumentName.Split(".")
            PomocnyComsume = DocumentSplit(0) & "." & PocitadloDocumetov

            Dim NewDocument As New MyDataClass.MyDocumentClass(PocitadloDocumetov, False, "Created", True, Nothing, PomocnyComsume, DocumentSource, "Functions.SeriesInterpolation", "", DateTime.Now, "", DocumentName, MyData) 'New document
            My.Application.MyDocuments.Add(NewDocument)

            ' The processing note links A's name, the function label and the new document's name
            ' under the same ID.
            Dim NewProcess As New MyDataClass.MyProcessingClass(PocitadloDocumetov, DocumentName, "Functions.SeriesInterpolation", NewDocument.DocumentName) 'New note about processing
            My.Application.ProcessingHistory.Add(NewProcess)

            ParentProgram.Log_Reload("OK", "Functions.SeriesInterpolation") 'Reload

            ' The content and the tab are both tagged with the document ID, and the data is loaded
            ' by that ID after the tab is shown.
            Dim NewWindowContent As WindowContent = New WindowContent 'Creating window for the new document
            NewWindowContent.Tag = NewDocument.DocumentID
            Dim NewDocContent As New AvalonDock.DocumentContent
            NewDocContent.Title = NewDocument.DocumentName
            NewDocContent.Tag = NewDocument.DocumentID
            NewDocContent.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            NewDocContent.Content = NewWindowContent
            NewDocContent.Show(ParentProgram.myDockPanel)
            NewWindowContent.ZobrazData(NewDocument.DocumentID)
            NewDocContent.Focus()

            '-------------------------------------------------------
            AddHandler NewDocContent.Closing, Sub() ParentProgram.RibbonCommand_Window_CloseContextual()
            AddHandler NewDocContent.IsActiveDocumentChanged, Sub() ParentProgram.RibbonCommand_Window_CloseContextual()
            AddHandler NewDocContent.Initialized, Sub() ParentProgram.RibbonCommand_Window_CloseContextual()
            '-------------------------------------------------------
            ParentProgram.DocumentList.Reload() 'Reload
            ParentProgram.ProcessesHistory.Reload()

        End If

        ' The cursor is reset whether or not a document was created.
        Me.Cursor = Input.Cursors.Arrow

        ' The window stays open for further calculations unless FormAutoClose is set.
        If My.Application.FormAutoClose Then Me.Close() 'Close window
    End Sub
End Class

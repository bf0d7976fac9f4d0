' Builds a cumulative (mass curve) table from several time series documents and opens it as a new
' document. On load, the combo box lists every series document. Choosing one there fills the
' checklist with the other series. Button1, or F5, puts the chosen X series and the checked Y
' series onto one regular date grid and fills each column with the running sum of its series. The
' result is added to the application's documents and processing history, shown in a dock tab, and
' the window closes when auto close is set.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Linq

Partial Public Class myWin_MassCurve_Double
    Inherits System.Windows.Window

    Private Sub myWin_MassCurve_Double_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If (e.Key = Input.Key.Escape) Then Me.Close()
        ' F5 reuses the OK handler, which ignores its sender and event arguments, so passing
        ' Nothing is harmless.
        If (e.Key = Input.Key.F5) Then Button1_Click(Nothing, Nothing)
    End Sub

    Private Sub myWin_MassCurve_Double_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim zoznam_serii As New List(Of String)
        For k = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(k).IsSeries Then
                zoznam_serii.Add(My.Application.MyDocuments(k).DocumentName)
            End If
        Next
        cmb_ResultType.ItemsSource = zoznam_serii
    End Sub

    ''' <summary>
    ''' Rebuilds the Y checklist on every X change, so the checked items are reset and the X series
    ''' can never also be picked as a Y series.
    ''' </summary>
    Private Sub cmb_ResultType_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cmb_ResultType.SelectionChanged
        Dim zoznam_serii As New List(Of String)
        For k = 0 To My.Application.MyDocuments.Count - 1
            If (My.Application.MyDocuments(k).IsSeries = True And My.Application.MyDocuments(k).DocumentName <> cmb_ResultType.SelectedItem.ToString) Then
                zoznam_serii.Add(My.Application.MyDocuments(k).DocumentName)
            End If
        Next
        chlb_Yaxis.ItemsSource = zoznam_serii
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        If (cmb_ResultType.SelectedIndex < 0) Then
            MessageBox.Show("Select the document for the axis X.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If
        ' Both checks run before the wait cursor is set, so an early exit leaves the cursor
        ' unchanged.
        If (chlb_Yaxis.CheckedItems.Count <= 0) Then
            MessageBox.Show("Select the document(s) for the axis Y.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Cursors.Wait

        Dim Main As MainWindow
        Dim myDataTable As DataTable
        Dim myDataColumn As DataColumn
        Dim Selected_Docs As List(Of MyDataClass.MyDocumentClass)
        Main = System.Windows.Application.Current.MainWindow
        myDataTable = New DataTable
        myDataTable = New DataTable("Series")
        myDataColumn = New DataColumn("Date")
        myDataColumn.DataType = Type.GetType("System.DateTime")
        myDataTable.Columns.Add(myDataColumn)

        ' The X series is added first, so it becomes column 1 and supplies the name and source
        ' defaults below; each later entry is one checked Y series.
        Selected_Docs = New List(Of MyDataClass.MyDocumentClass)
        For n = 0 To My.Application.MyDocuments.Count - 1
            ' Only the first series document with a matching name is taken, so duplicate names
            ' resolve to the earliest one in MyDocuments.
            If (My.Application.MyDocuments(n).DocumentName = cmb_ResultType.SelectedItem And My.Application.MyDocuments(n).IsSeries = True) Then Selected_Docs.Add(My.Application.MyDocuments(n)) : Exit For
        Next
        For k = 0 To chlb_Yaxis.CheckedItems.Count - 1
            For l = 0 To My.Application.MyDocuments.Count - 1
                If (My.Application.MyDocuments(l).DocumentName = chlb_Yaxis.CheckedItems(k) And My.Application.MyDocuments(l).IsSeries = True) Then Selected_Docs.Add(My.Application.MyDocuments(l)) : Exit For
            Next
        Next
        If (Selected_Docs.Count > 0) Then
            For k = 0 To Selected_Docs.Count - 1
                myDataColumn = New DataColumn(Selected_Docs(k).DocumentName)
                myDataColumn.DataType = Type.GetType("System.Decimal")
                myDataTable.Columns.Add(myDataColumn)
            Next
            Dim name As String = Selected_Docs(0).DocumentName
            Dim source As String = Selected_Docs(0).DocumentSource
            Dim mydate As DateTime = CDate(Selected_Docs(0).Document.Rows(0).Item(0))
            Dim datum_min As DateTime = mydate
            Dim datum_max As DateTime = mydate
            ' The starting step is the gap between the first two rows of the first selected
            ' series, so that series needs at least two rows.
            Dim Interval As TimeSpan = Selected_Docs(0).Document.Rows(1).Item(0) - Selected_Docs(0).Document.Rows(0).Item(0)
            For k = 0 To Selected_Docs.Count - 1
                mydate = CDate(Selected_Docs(k).Document.Rows(0).Item(0))
                ' datum_min keeps the earliest first date of all series. The grid starts there.
                If datum_min > mydate Then datum_min = mydate
                mydate = CDate(Selected_Docs(k).Document.Rows(Selected_Docs(k).Document.Rows.Count - 1).Item(0))
                ' datum_max keeps the latest last date of all series. The grid ends at the last
                ' step not past it.
                If datum_max < mydate Then datum_max = mydate
                ' Interval shrinks to the smallest gap between consecutive dates in any series;
                ' e.g. daily steps in one series and a 12-hour gap in another give a 12-hour grid.
                For c = 1 To Selected_Docs(k).Document.Rows.Count - 1
                    If (Interval > (Selected_Docs(k).Document.Rows(c).Item(0) - Selected_Docs(k).Document.Rows(c - 1).Item(0))) Then Interval = (Selected_Docs(k).Document.Rows(c).Item(0) - Selected_Docs(k).Document.Rows(c - 1).Item(0))
                Next
            Next

            mydate = datum_min
            ' Grid dates are datum_min plus whole multiples of Interval, so source dates that fall
            ' between grid points are never matched and their values are not summed.
            While (mydate <= datum_max)
                Dim prazdny_riadok As DataRow = myDataTable.NewRow
                prazdny_riadok.Item(0) = mydate
                myDataTable.Rows.Add(prazdny_riadok)
                mydate = mydate + Interval
            End While

            For k As Integer = 0 To Selected_Docs.Count - 1
                Dim hodnota As Decimal = 0
                Dim index As Integer = 0
                ' For each grid date the inner scan starts at the last matched source row and
                ' stops at the first later date, relying on the source rows being in ascending
                ' date order.
                For i As Integer = 0 To myDataTable.Rows.Count - 1
                    mydate = CDate(myDataTable.Rows(i).Item(0))
                    For z As Integer = index To Selected_Docs(k).Document.Rows.Count - 1
                        If (mydate = Selected_Docs(k).Document.Rows(z).Item(0)) Then
                            ' hodnota is never reset inside this loop, so each cell holds the
                            ' running total; e.g. values 5, 3, 2 on 1, 2 and 3 Jan, on a grid from
                            ' 1 to 4 Jan, give 5, 8, 10, 10, and a grid date before a series
                            ' starts gets 0.
                            hodnota += Selected_Docs(k).Document.Rows(z).Item(1)
                            index = z
                            Exit For
                        Else
                            If (mydate < Selected_Docs(k).Document.Rows(z).Item(0)) Then : Exit For : End If
                        End If
                    Next
                    myDataTable.Rows(i).Item(k + 1) = hodnota
                Next
                hodnota = 0
                index = 0
            Next

            If (myDataTable.Rows.Count > 0) Then
                ' The shared document counter is advanced once, and the same number serves as the
                ' new document's ID, its name suffix and the processing record's key.
                Dim myCounter As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim newName As String = ""
                newName = "MassCurve_Double." & myCounter
                source = "From multiple files"
                Dim newDocument = New MyDataClass.MyDocumentClass(myCounter, False, "Created", False, Nothing, newName, source, "Functions.MassCurve.Double", "", Now, "", name, myDataTable)
                My.Application.MyDocuments.Add(newDocument)
                ' The history entry links the X series name to the new document's name under this
                ' function's label.
                Dim newProcess = New MyDataClass.MyProcessingClass(myCounter, name, "Functions.MassCurve.Double", newDocument.DocumentName)
                My.Application.ProcessingHistory.Add(newProcess)
                Main.Log_Reload("OK", "Functions.MassCurve.Double")


                ' The content and the dock tab are both tagged with the document ID, and
                ' ZobrazData loads that document's data into the view after the tab is shown.
                Dim MyContent As New WindowContent
                MyContent.Tag = newDocument.DocumentID
                Dim NewDoc = New AvalonDock.DocumentContent
                NewDoc.Title = newDocument.DocumentName
                NewDoc.Tag = newDocument.DocumentID
                NewDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New System.Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                NewDoc.Content = MyContent
                NewDoc.Show(Main.myDockPanel)
                MyContent.ZobrazData(newDocument.DocumentID)
                NewDoc.Focus()
                ' Closing, activation changes and initialization of the tab all route to the same
                ' main window handler.
                AddHandler NewDoc.Closing, AddressOf Main.RibbonCommand_Window_CloseContextual
                AddHandler NewDoc.IsActiveDocumentChanged, AddressOf Main.RibbonCommand_Window_CloseContextual
                AddHandler NewDoc.Initialized, AddressOf Main.RibbonCommand_Window_CloseContextual


                ' The main window's document list and history panels are reloaded so they show the
                ' entries added above.
                Main.DocumentList.Reload()
                Main.ProcessesHistory.Reload()
            End If
            Me.Cursor = Cursors.Arrow
            ' A)zavretie okna ak je zaskrtnute
            If (My.Application.FormAutoClose = True) Then
                Me.Close()
            End If
        End If
        ' Also restores the cursor on the path where no selected document was found and nothing
        ' was built.
        Me.Cursor = Cursors.Arrow
    End Sub
End Class

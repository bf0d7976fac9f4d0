' Lets the user pick a contiguous row range of the currently selected document with two
' scrollbars, previews it, and copies it into a new document. Window_Loaded stores the selected
' document's index in ID, binds the full series to the chart in wf_Host and sets both scrollbar
' ranges. The scroll handlers keep start before end, refresh the date labels through Scrollujem
' and redraw the red range series through Vykreslujem. Button2_Click, also reached by F5, copies
' the rows into a new document, records it in the processing history, opens it in a docked tab and
' may close the window. An ID of -1 means no document was selected, and every method then does
' nothing.
Imports System.Data
Imports System.Windows.Controls
Imports AvalonDock
Imports System.Windows.Input
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Microsoft.Win32


Public Class myWin_Edit_Selection_ByRange

''' <summary>
''' Index into My.Application.MyDocuments shared by all methods; it stays -1 when no document is
''' selected.
''' </summary>
Public ID As Integer = -1

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub myWin_Edit_Selection_ByRange_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            Button2_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim mainWin As MainWindow = System.Windows.Application.Current.MainWindow
        Dim pom As New List(Of Integer)

        ' Stops at the first selected document, so any later selected ones are ignored.
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSelected Then
                ID = i
                Exit For
            End If
        Next

        If ID <> -1 Then
            ' The hosted child must be a Chart for this assignment to succeed; Vykreslujem reads
            ' the same child.
            Dim pom_Chart As Chart = wf_Host.Child

            pom_Chart.ChartAreas.Add("Main Area")
            pom_Chart.ChartAreas(0).Visible = True
            pom_Chart.ChartAreas(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke
            pom_Chart.ChartAreas(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke

            ' Series(0) draws the whole document through DataSource, so the document table needs
            ' columns named Date and Value.
            pom_Chart.Series.Add(My.Application.MyDocuments(ID).DocumentName)
            pom_Chart.Series(0).ChartType = SeriesChartType.FastLine
            pom_Chart.DataSource = My.Application.MyDocuments(ID).Document
            pom_Chart.Series(0).XValueMember = "Date"
            pom_Chart.Series(0).YValueMembers = "Value"

            ' Series(1) binds no members, so DataBind leaves it empty until Vykreslujem adds
            ' points for the chosen range.
            pom_Chart.Series.Add(My.Application.MyDocuments(ID).DocumentName & "_Two")
            pom_Chart.Series(1).ChartType = SeriesChartType.FastLine
            pom_Chart.Series(1).Color = Drawing.Color.Red
            pom_Chart.Series(1).BorderWidth = 2

            pom_Chart.DataBind()

            ' Maximum is the last row index, so 100 rows give 0 to 99; each label shows column 0
            ' of its row.
            Scroll_End.Maximum = My.Application.MyDocuments(ID).Document.Rows.Count - 1
            lbl_End.Content = My.Application.MyDocuments(ID).Document.Rows(My.Application.MyDocuments(ID).Document.Rows.Count - 1)(0)

            Scroll_Start.Maximum = My.Application.MyDocuments(ID).Document.Rows.Count - 1
            lbl_Start.Content = My.Application.MyDocuments(ID).Document.Rows(0)(0)

            ' Start sits at row 0 and end at the last row, so the range is the whole series until one is moved.
            Scroll_Start.Value = 0
            Scroll_End.Value = Scroll_End.Maximum
        End If

    End Sub

    Private Sub Scroll_Start_Scroll(sender As Object, e As System.Windows.Controls.Primitives.ScrollEventArgs) Handles Scroll_Start.Scroll
        ' Keeps start before end. End moves to one past start if there is room;
        ' otherwise end goes to the last row and start to the one before it. With 100 rows
        ' (max 99), start dragged onto end at 99 becomes 98.
        If Math.Round(Scroll_Start.Value) >= Math.Round(Scroll_End.Value) Then

            If Math.Round(Scroll_Start.Value) + 1 <= Math.Round(Scroll_End.Maximum) Then
                Scroll_End.Value = Math.Round(Scroll_Start.Value) + 1
            Else
                Scroll_End.Value = Math.Round(Scroll_End.Maximum)
                Scroll_Start.Value = Math.Round(Scroll_End.Maximum) - 1
            End If
        End If

        Scrollujem()

        ' During a thumb drag only the labels change; the red series is rebuilt only on step
        ' clicks or when the drag ends, keeping point rebuilding out of the drag.
        If e.ScrollEventType = Controls.Primitives.ScrollEventType.EndScroll Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.SmallDecrement Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.SmallIncrement Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.LargeDecrement Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.LargeIncrement Then Vykreslujem()
    End Sub

    Private Sub Scroll_End_Scroll(sender As Object, e As System.Windows.Controls.Primitives.ScrollEventArgs) Handles Scroll_End.Scroll
        ' When end lands on or before start, start moves to the row before end; at end 0, end is set to 1 instead.
        If Math.Round(Scroll_End.Value) <= Math.Round(Scroll_Start.Value) Then

            If Math.Round(Scroll_End.Value) <> 0 Then
                Scroll_Start.Value = Math.Round(Scroll_End.Value) - 1
            Else
                Scroll_Start.Value = 0
                Scroll_End.Value = 1
            End If
        End If

        Scrollujem()

        If e.ScrollEventType = Controls.Primitives.ScrollEventType.EndScroll Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.SmallDecrement Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.SmallIncrement Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.LargeDecrement Or _
           e.ScrollEventType = Controls.Primitives.ScrollEventType.LargeIncrement Then Vykreslujem()
    End Sub

    ''' <summary>
    ''' Refreshes both labels from column 0 of the rows at the scrollbar positions; the Double
    ''' values are converted to integer row indexes by rounding, so 4.5 reads row 4 and 5.5 reads
    ''' row 6.
    ''' </summary>
    Sub Scrollujem()
        If ID <> -1 Then
            lbl_Start.Content = My.Application.MyDocuments(ID).Document.Rows(Scroll_Start.Value)(0)
            lbl_End.Content = My.Application.MyDocuments(ID).Document.Rows(Scroll_End.Value)(0)

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the red Series(1) from the rows between the two scrollbars, inclusive, using column
    ''' 0 as X and column 1 as Y; start 10 and end 20 give 11 points.
    ''' </summary>
    Sub Vykreslujem()
        If ID <> -1 Then

            Dim pom_Chart As Chart = wf_Host.Child
            pom_Chart.Series(1).Points.Clear()
            pom_Chart.Series(1).ChartType = SeriesChartType.FastLine
            pom_Chart.Series(1).Color = Drawing.Color.Red

            Dim pom As DataTable = My.Application.MyDocuments(ID).Document.Clone
            pom.Rows.Clear()


            ' Both bounds are Double and are rounded to Integer, matching the rows Scrollujem
            ' labels.
            For i As Integer = Scroll_Start.Value To Scroll_End.Value
                pom_Chart.Series(1).Points.AddXY(My.Application.MyDocuments(ID).Document.Rows(i)(0), My.Application.MyDocuments(ID).Document.Rows(i)(1))
            Next

            lbl_Start.Content = My.Application.MyDocuments(ID).Document.Rows(Scroll_Start.Value)(0)
            lbl_End.Content = My.Application.MyDocuments(ID).Document.Rows(Scroll_End.Value)(0)

        End If
    End Sub

    ''' <summary>
    ''' Also called from F5 with Nothing arguments; neither argument is read. Does nothing when
    ''' ID is -1.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        If ID = -1 Then Return
        Me.Cursor = Cursors.Wait

        Dim mainWin As MainWindow = System.Windows.Application.Current.MainWindow

        Dim pom_Doc As MyDataClass.MyDocumentClass = My.Application.MyDocuments(ID)

        Dim pom_Data As New DataTable
        Dim pom_Data_NewName As String = ""
        Dim pom_Data_Source As String = ""
        Dim pom_DocID As Integer = -1

        Dim Column As DataColumn

        ' The new table always has a DateTime Date column and a Decimal Value column, so the
        ' copied column 0 and 1 values must convert to those types.
        pom_Data = New DataTable("Series")
        Column = New DataColumn("Date")
        Column.DataType = Type.GetType("System.DateTime")
        pom_Data.Columns.Add(Column)
        Column = New DataColumn("Value")
        Column.DataType = Type.GetType("System.Decimal")
        pom_Data.Columns.Add(Column)

        ' When the document is not a series, the error is shown and logged and the table stays
        ' empty, so no document is created, but the cursor reset and auto-close below still run.
        If IsNothing(pom_Doc) = False Then
            If pom_Doc.IsSeries = True Then
                pom_Data_NewName = pom_Doc.DocumentName
                pom_Data_Source = pom_Doc.DocumentSource

                ' Copies the same inclusive range the red series shows; start 10 and end 20 copy
                ' 11 rows.
                For i As Integer = Scroll_Start.Value To Scroll_End.Value
                    Dim drow As DataRow = pom_Data.NewRow
                    drow(0) = pom_Doc.Document.Rows(i)(0)
                    drow(1) = pom_Doc.Document.Rows(i)(1)
                    pom_Data.Rows.Add(drow)
                Next

            Else
                MessageBox.Show("(Edit.Select.ByTimeRange) Selected document (" & pom_Doc.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                mainWin.Log_Reload("Error", "(Edit.Select.ByTimeRange) Selected document (" & pom_Doc.DocumentName & ") is not time series.")

            End If

        End If

        If pom_Data.Rows.Count > 0 Then
            'Vytvorenie noveho dokumentu a ulozenie do zoznamu
            pom_DocID = My.Application.PocitadloDocumentov + 1
            My.Application.PocitadloDocumentov = My.Application.PocitadloDocumentov + 1
            Dim pom_NewName As String = ""
            ' The new name is the text before the first dot plus the new ID, so "Sales.3" with ID
            ' 7 becomes "Sales.7" and a name without a dot keeps its whole text.
            Dim pom_Array() As String = pom_Data_NewName.Split(".")
            pom_NewName = pom_Array(0) & "." & CStr(pom_DocID)
            Dim pom_DocumentClass = New MyDataClass.MyDocumentClass(pom_DocID, False, "Created", True, Nothing, pom_NewName, pom_Data_Source, "Edit.Select.ByTimeRange",
            "", Date.Now, "", pom_Data_NewName, pom_Data)

            ' The new document is added to the shared list before the tab is opened, so ZobrazData
            ' can find it by ID.
            My.Application.MyDocuments.Add(pom_DocumentClass)

            'Zapisanie procesu do Process History
            Dim pom_Processing = New MyDataClass.MyProcessingClass(pom_DocID, pom_Data_NewName, "Edit.Select.ByTimeRange", pom_DocumentClass.DocumentName)
            ' Records the source name, the operation name and the new document's name for the
            ' processing history view.
            My.Application.ProcessingHistory.Add(pom_Processing)

            mainWin.Log_Reload("OK", "Edit.Select.ByTimeRange")

            Dim pom_WindowContent As New WindowContent
            ' The tab and its content are both tagged with the document ID so they can be matched
            ' to the document.
            pom_WindowContent.Tag = pom_DocumentClass.DocumentID

            Dim newDocument As New AvalonDock.DocumentContent
            newDocument.Title = pom_DocumentClass.DocumentName
            newDocument.Tag = pom_DocumentClass.DocumentID
            ' The icon depends on DocumentType; "Opened" gets the open icon and any other value
            ' gets the created icon.
            If pom_DocumentClass.DocumentType = "Opened" Then
                newDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
            Else
                newDocument.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
            End If
            newDocument.Content = pom_WindowContent
            newDocument.Show(mainWin.myDockPanel)
            ' Content is filled after Show, once the tab is placed in mainWin.myDockPanel.
            pom_WindowContent.ZobrazData(pom_DocumentClass.DocumentID)
            newDocument.Focus()

            ' Closing, activation changes and initialization of the new tab all close the
            ' contextual ribbon command.
            AddHandler newDocument.Closing, Sub() mainWin.RibbonCommand_Window_CloseContextual()

            AddHandler newDocument.IsActiveDocumentChanged, Sub() mainWin.RibbonCommand_Window_CloseContextual()

            AddHandler newDocument.Initialized, Sub() mainWin.RibbonCommand_Window_CloseContextual()

            ' Both lists are reloaded so the new document and its processing entry appear.
            mainWin.DocumentList.Reload()
            mainWin.ProcessesHistory.Reload()
        End If


        Me.Cursor = Cursors.Arrow
        ' FormAutoClose decides whether the window closes or stays open for another selection.
        If My.Application.FormAutoClose = True Then
            Me.Close()
        End If
    End Sub

End Class

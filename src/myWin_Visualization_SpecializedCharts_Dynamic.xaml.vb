' Shows a chart of date-based series with a slider that picks a moving time window to display. The
' slider value is a day offset from DateStart, and SelectionRange gives the window's width in
' days. Releasing the mouse or pressing a key on the slider calls MySlider_DragCompleted, which
' reloads every series from the application's document list for that window. A right-click asks
' for a new width first. Double-clicking a docked chart makes it the chart the ribbon's chart tab
' works on.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Interop
Imports System.Windows
Imports System.Windows.Input
Imports System.Management
Imports Microsoft.Windows.Controls.Ribbon

Class myWin_Visualization_SpecializedCharts_Dynamic
    ''' <summary>
    ''' DateStart is day zero for the slider, and DateEnd caps the end of every loaded window.
    ''' </summary>
    Public DateStart As DateTime
    Public DateEnd As DateTime
    Public TimeStep As TimeSpan
    ''' <summary>
    ''' The window width in days, used both for the slider's selection band and for filtering rows.
    ''' </summary>
    Public SelectionRange As Decimal
    Private Sub Chart_DoubleClick(sender As Object, e As EventArgs)
        ' The cast expects the control to sit directly in an AvalonDock document, and only a
        ' docked document touches the ribbon.
        Dim ts = CType(Me.Parent, AvalonDock.DocumentContent)
        If ts.IsFloating = False Then
            Dim m = CType(Window.GetWindow(Me), MainWindow)
            ' Both branches leave the chart context tab visible, make this chart the attached one
            ' and select the chart tab.
            If m.r_Graph_Context.Visibility = Windows.Visibility.Collapsed Then
                m.r_Graph_Context.Visibility = Windows.Visibility.Visible
                My.Application.AttachedChart = Me.myChart
                m.NacitajGrafoveNastavenia()
                m.Ribbon.SelectedItem = m.cTab_Chart_Main
            ElseIf m.r_Graph_Context.Visibility = Windows.Visibility.Visible Then
                m.r_Graph_Context.Visibility = Windows.Visibility.Visible
                My.Application.AttachedChart = Me.myChart
                m.NacitajGrafoveNastavenia()
                m.Ribbon.SelectedItem = m.cTab_Chart_Main
            End If
            ' While the chart tab is shown, tabs tagged Functions are hidden.
            If m.r_Graph_Context.Visibility = Windows.Visibility.Visible Then
                For Each i As RibbonTab In m.Ribbon.Items
                    If i.Tag = "Functions" Then i.Visibility = Windows.Visibility.Collapsed
                Next
            Else
                For Each i As RibbonTab In m.Ribbon.Items
                    If i.Tag = "Functions" Then i.Visibility = Windows.Visibility.Visible
                Next
            End If
        End If
    End Sub
    Private Sub mySlider_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles mySlider.KeyDown
        Call MySlider_DragCompleted()
    End Sub
    Private Sub mySlider_MouseLeftButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles mySlider.MouseLeftButtonUp
        Call MySlider_DragCompleted()
    End Sub
    Private Sub mySlider_MouseRightButtonUp(sender As Object, e As Input.MouseButtonEventArgs) Handles mySlider.MouseRightButtonUp
        ' Text that cannot be parsed leaves tmpDec at zero, so the check below keeps the old
        ' width.
        Dim tmp = SelectionRange : Dim tmpDec As Decimal : Decimal.TryParse(InputBox("Define selection range in days as a decimal value.", "Visualization", tmp), tmpDec)
        If tmpDec <> tmp And IsNumeric(tmpDec) And tmpDec > 0 Then SelectionRange = tmpDec
        ' The band restarts at the thumb and the chart reloads at once.
        mySlider.SelectionStart = mySlider.Value : mySlider.SelectionEnd = mySlider.SelectionStart + CDbl(SelectionRange)
        Call MySlider_DragCompleted()
    End Sub
    Private Sub mySlider_ValueChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Double)) Handles mySlider.ValueChanged
        ' This only moves the band with the thumb; data reloads on key press or mouse-up.
        mySlider.SelectionStart = e.NewValue : mySlider.SelectionEnd = e.NewValue + CDbl(SelectionRange)
    End Sub
    Public Sub MySlider_DragCompleted()
        ' With the slider at 10 and SelectionRange at 2.5, the window runs from 10 to 12.5 days
        ' after DateStart, cut off at DateEnd.
        Dim t1 = DateStart
        t1 = t1.AddDays(mySlider.Value)
        Dim t2 = t1 : t2 = t2.AddDays(CDbl(SelectionRange))
        If t2 > DateEnd Then t2 = DateEnd
        ' A zero-width window, as when the thumb sits at DateEnd, leaves the chart as it was.
        If t1 = t2 Then Exit Sub
        Me.Cursor = Cursors.Wait
        ' All series are emptied first so that copying below reads only points loaded in this
        ' pass.
        For i = 0 To myChart.Series.Count - 1
            myChart.Series(i).Points.Clear()
        Next i
        Dim isDone As Boolean = False
        For i = 0 To myChart.Series.Count - 1
            If i > 0 Then
                isDone = False
                ' If my tag is equal to the tag of an earlier series, copy its points directly. Otherwise, don't.
                For j = 0 To i - 1
                    ' Copying works because series are filled in index order, so any earlier
                    ' series is already loaded.
                    If myChart.Series(i).Tag = myChart.Series(j).Tag Then
                        For k = 0 To myChart.Series(j).Points.Count - 1
                            myChart.Series(i).Points.AddXY(myChart.Series(j).Points(k).XValue, myChart.Series(j).Points(k).YValues(0))
                        Next k
                        isDone = True : Exit For
                    End If
                Next j
            End If
            If isDone = False Then
                Dim YetDataset As System.Data.DataTable = Nothing
                ' Nejakym sposobom najdi tu query, co chcem pouzit zo zoznamu queries.
                For l = 0 To My.Application.MyDocuments.Count - 1
                    ' A series' Tag names its source document, and the first document with that
                    ' name that has IsSeries set is used.
                    If My.Application.MyDocuments(l).DocumentName = myChart.Series(i).Tag And My.Application.MyDocuments(l).IsSeries Then YetDataset = My.Application.MyDocuments(l).Document : Exit For
                Next l
                ' Pokial mam dokument, tak pokracujem
                If IsNothing(YetDataset) = False Then
                    ' Pridaj data podla toho, ako si mi je povedane. 
                    For k = 0 To YetDataset.Rows.Count - 1
                        ' Column 0 must hold values comparable to the window's dates, and column 1
                        ' holds Y. Both ends are inclusive.
                        If YetDataset.Rows(k)(0) >= t1 AndAlso YetDataset.Rows(k)(0) <= t2 Then myChart.Series(i).Points.AddXY(YetDataset.Rows(k)(0), YetDataset.Rows(k)(1))
                    Next k
                End If
            End If
        Next i
        ' The wait cursor set before loading is cleared here.
        Me.Cursor = Cursors.Arrow

    End Sub


End Class

' A WPF panel that shows a data table and a graph in one three-by-three grid, and lets the user
' hide either view and dock the graph on any side of the table. The toggle and radio button click
' handlers all lead to NastavZobrazenie, which recomputes the grid's star row and column sizes,
' moves the graph host into the chosen outer cell and shows only the matching splitter. On load,
' the control reads a document ID from its Tag and looks it up in the application's document list.
' If the document is found, the control syncs the hosting AvalonDock pane title with that
' document's name; if not, it offers to close the pane.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports AvalonDock

Partial Public Class WindowContent
    Inherits System.Windows.Controls.UserControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Visibility.Hidden keeps the element's layout slot, so hiding alone would leave an empty
    ''' area. The call to NastavZobrazenie afterwards gives the hidden view's row or column zero
    ''' weight.
    ''' </summary>
    Private Sub TgBtn_VisibleTable_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        If TgBtn_VisibleTable.IsChecked = True Then
            grd_Data.Visibility = Windows.Visibility.Visible
        Else
            grd_Data.Visibility = Windows.Visibility.Hidden
        End If

        NastavZobrazenie()

    End Sub
    ''' <summary>
    ''' Follows the same pattern as the table toggle, applied to the Windows Forms host that carries
    ''' the graph.
    ''' </summary>
    Private Sub TgBtn_VisibleGraph_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)

        If TgBtn_VisibleGraph.IsChecked = True Then
            wfh_Graph.Visibility = Windows.Visibility.Visible
        Else
            wfh_Graph.Visibility = Windows.Visibility.Hidden
        End If

        NastavZobrazenie()

    End Sub
    ''' <summary>
    ''' The four position radio buttons hold no logic of their own. Each re-runs the full layout,
    ''' which reads the checked button itself.
    ''' </summary>
    Private Sub rb_Left_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        NastavZobrazenie()
    End Sub
    Private Sub rb_Right_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        NastavZobrazenie()
    End Sub
    Private Sub rb_Top_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        NastavZobrazenie()
    End Sub
    Private Sub rb_Bottom_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        NastavZobrazenie()
    End Sub
    ''' <summary>
    ''' Rebuilds the whole layout from the current toggle and radio states, so it can be called at
    ''' any time. All sizes are star weights, so only their ratios matter, and a size together with
    ''' its half just yields equal shares. For example, with a grid 800 wide and both views on,
    ''' columns 0 and 1 get 400* each, a 50/50 split. With only the graph on, 800* and 0* give the
    ''' graph the whole width. If no radio button is checked, only the splitters are hidden and the
    ''' grid is left as it was.
    ''' </summary>
    Public Sub NastavZobrazenie()

        Me.Cursor = Cursors.Wait
        ' Both flags are read once up front, so every branch below works from the same snapshot of
        ' the toggles.
        Dim zobrT As Boolean = TgBtn_VisibleTable.IsChecked
        Dim zobrG As Boolean = TgBtn_VisibleGraph.IsChecked

        ' All splitters are hidden first, so that only the one on the graph's side is shown again
        ' by the branch below.
        spl_Left.Visibility = Windows.Visibility.Hidden
        spl_Right.Visibility = Windows.Visibility.Hidden
        spl_Top.Visibility = Windows.Visibility.Hidden
        spl_Bottom.Visibility = Windows.Visibility.Hidden

        ' For Left, the graph sits in column 0 of the middle row, while rows 0 and 2 and column 2
        ' get zero weight. The table gets a 5-unit margin on the graph's side.
        If rb_Left.IsChecked Then
            Grid.SetColumn(wfh_Graph, 0)
            Grid.SetRow(wfh_Graph, 1)
            spl_Left.Visibility = Windows.Visibility.Visible
            grd_Data.Margin = New Thickness(5, 0, 0, 0)
            OrientationGrid.RowDefinitions(0).Height = New GridLength(0, GridUnitType.Star)
            OrientationGrid.RowDefinitions(1).Height = New GridLength(OrientationGrid.ActualHeight, GridUnitType.Star)
            OrientationGrid.RowDefinitions(2).Height = New GridLength(0, GridUnitType.Star)
            OrientationGrid.ColumnDefinitions(2).Width = New GridLength(0, GridUnitType.Star)
            ' The four combinations of the two toggles are covered one by one. With both off, both
            ' columns get zero weight.
            If zobrG And zobrT Then
                OrientationGrid.ColumnDefinitions(0).Width = New GridLength(OrientationGrid.ActualWidth / 2, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(OrientationGrid.ActualWidth / 2, GridUnitType.Star)
            ElseIf zobrG And Not zobrT Then
                OrientationGrid.ColumnDefinitions(0).Width = New GridLength(OrientationGrid.ActualWidth, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(0, GridUnitType.Star)
            ElseIf Not zobrG And zobrT Then
                OrientationGrid.ColumnDefinitions(0).Width = New GridLength(0, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(OrientationGrid.ActualWidth, GridUnitType.Star)
            ElseIf Not zobrG And Not zobrT Then
                OrientationGrid.ColumnDefinitions(0).Width = New GridLength(0, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(0, GridUnitType.Star)
            End If
        ElseIf rb_Right.IsChecked Then
            ' Right mirrors Left: the graph goes in column 2, column 0 is collapsed, and the
            ' graph's share goes to column 2 instead of column 0.
            Grid.SetColumn(wfh_Graph, 2)
            Grid.SetRow(wfh_Graph, 1)
            spl_Right.Visibility = Windows.Visibility.Visible
            grd_Data.Margin = New Thickness(0, 0, 5, 0)
            OrientationGrid.RowDefinitions(0).Height = New GridLength(0, GridUnitType.Star)
            OrientationGrid.RowDefinitions(1).Height = New GridLength(OrientationGrid.ActualHeight, GridUnitType.Star)
            OrientationGrid.RowDefinitions(2).Height = New GridLength(0, GridUnitType.Star)
            OrientationGrid.ColumnDefinitions(0).Width = New GridLength(0, GridUnitType.Star)
            If zobrG And zobrT Then
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(OrientationGrid.ActualWidth / 2, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(2).Width = New GridLength(OrientationGrid.ActualWidth / 2, GridUnitType.Star)
            ElseIf zobrG And Not zobrT Then
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(0, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(2).Width = New GridLength(OrientationGrid.ActualWidth, GridUnitType.Star)
            ElseIf Not zobrG And zobrT Then
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(OrientationGrid.ActualWidth, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(2).Width = New GridLength(0, GridUnitType.Star)
            ElseIf Not zobrG And Not zobrT Then
                OrientationGrid.ColumnDefinitions(1).Width = New GridLength(0, GridUnitType.Star)
                OrientationGrid.ColumnDefinitions(2).Width = New GridLength(0, GridUnitType.Star)
            End If
        ElseIf rb_Top.IsChecked Then
            ' Top rotates the same scheme: the graph goes in row 0 of the middle column, columns 0
            ' and 2 and row 2 are collapsed, and the split uses ActualHeight across rows 0 and 1.
            Grid.SetColumn(wfh_Graph, 1)
            Grid.SetRow(wfh_Graph, 0)
            spl_Top.Visibility = Windows.Visibility.Visible
            grd_Data.Margin = New Thickness(0, 5, 0, 0)
            OrientationGrid.ColumnDefinitions(0).Width = New GridLength(0, GridUnitType.Star)
            OrientationGrid.ColumnDefinitions(1).Width = New GridLength(OrientationGrid.ActualWidth, GridUnitType.Star)
            OrientationGrid.ColumnDefinitions(2).Width = New GridLength(0, GridUnitType.Star)
            OrientationGrid.RowDefinitions(2).Height = New GridLength(0, GridUnitType.Star)
            If zobrG And zobrT Then
                OrientationGrid.RowDefinitions(0).Height = New GridLength(OrientationGrid.ActualHeight / 2, GridUnitType.Star)
                OrientationGrid.RowDefinitions(1).Height = New GridLength(OrientationGrid.ActualHeight / 2, GridUnitType.Star)
            ElseIf zobrG And Not zobrT Then
                OrientationGrid.RowDefinitions(0).Height = New GridLength(OrientationGrid.ActualHeight, GridUnitType.Star)
                OrientationGrid.RowDefinitions(1).Height = New GridLength(0, GridUnitType.Star)
            ElseIf Not zobrG And zobrT Then
                OrientationGrid.RowDefinitions(0).Height = New GridLength(0, GridUnitType.Star)
                OrientationGrid.RowDefinitions(1).Height = New GridLength(OrientationGrid.ActualHeight, GridUnitType.Star)
            ElseIf Not zobrG And Not zobrT Then
                OrientationGrid.RowDefinitions(0).Height = New GridLength(0, GridUnitType.Star)
                OrientationGrid.RowDefinitions(1).Height = New GridLength(0, GridUnitType.Star)
            End If
        ElseIf rb_Bottom.IsChecked Then
            ' Bottom mirrors Top, with the graph in row 2 and row 0 collapsed.
            Grid.SetColumn(wfh_Graph, 1)
            Grid.SetRow(wfh_Graph, 2)
            spl_Bottom.Visibility = Windows.Visibility.Visible
            grd_Data.Margin = New Thickness(0, 0, 0, 5)
            OrientationGrid.ColumnDefinitions(0).Width = New GridLength(0, GridUnitType.Star)
            OrientationGrid.ColumnDefinitions(1).Width = New GridLength(OrientationGrid.ActualWidth, GridUnitType.Star)
            OrientationGrid.ColumnDefinitions(2).Width = New GridLength(0, GridUnitType.Star)
            OrientationGrid.RowDefinitions(0).Height = New GridLength(0, GridUnitType.Star)
            If zobrG And zobrT Then
                OrientationGrid.RowDefinitions(1).Height = New GridLength(OrientationGrid.ActualHeight / 2, GridUnitType.Star)
                OrientationGrid.RowDefinitions(2).Height = New GridLength(OrientationGrid.ActualHeight / 2, GridUnitType.Star)
            ElseIf zobrG And Not zobrT Then
                OrientationGrid.RowDefinitions(1).Height = New GridLength(0, GridUnitType.Star)
                OrientationGrid.RowDefinitions(2).Height = New GridLength(OrientationGrid.ActualHeight, GridUnitType.Star)
            ElseIf Not zobrG And zobrT Then
                OrientationGrid.RowDefinitions(1).Height = New GridLength(OrientationGrid.ActualHeight, GridUnitType.Star)
                OrientationGrid.RowDefinitions(2).Height = New GridLength(0, GridUnitType.Star)
            ElseIf Not zobrG And Not zobrT Then
                OrientationGrid.RowDefinitions(1).Height = New GridLength(0, GridUnitType.Star)
                OrientationGrid.RowDefinitions(2).Height = New GridLength(0, GridUnitType.Star)
            End If

        End If

        ' The cursor is set to Arrow rather than restored to whatever it was before the call.
        Me.Cursor = Cursors.Arrow

    End Sub
    ''' <summary>
    ''' Loaded can fire again each time the control re-enters the visual tree, for example after the
    ''' pane is redocked. The title sync and the missing-document prompt can therefore run more than
    ''' once.
    ''' </summary>
    Private Sub WindowContent_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' Tag must hold a value convertible to Integer, because it is the ID used to find the
        ' source document.
        Dim DocId As Integer = Me.Tag
        Dim isOK As Boolean = False

        For i = 0 To My.Application.MyDocuments.Count - 1

            ' IDs are compared as strings, and the first matching entry ends the search.
            If My.Application.MyDocuments(i).DocumentID.ToString = DocId.ToString Then
                isOK = True

                ' The control's direct parent must be an AvalonDock DocumentContent, or this cast
                ' fails.
                Dim tt As DocumentContent = Me.Parent
                ' The title is written only when it differs from the document's current name.
                ' Either way, the loop ends at the first match.
                If tt.Title.ToString = My.Application.MyDocuments(i).DocumentName.ToString Then
                    Exit For
                End If
                tt.Title = My.Application.MyDocuments(i).DocumentName.ToString
                Exit For
            End If

        Next

        ' Reached only when no document in the list carries this ID.
        If isOK = False Then

            Dim result As String = MessageBox.Show("The source document for this visualization was deleted. Do you want to close this window now?", "TS Editor", MessageBoxButton.YesNo, MessageBoxImage.Question)

            ' The Yes branch closes the hosting pane; any other answer leaves it open.
            If result = MessageBoxResult.Yes Then
                Dim ttX As DocumentContent = Me.Parent
                ttX.Close()
            End If

        End If

    End Sub

End Class

' Hosts a chart inside an AvalonDock document. A double-click on a docked chart makes it the
' application's attached chart, shows the ribbon's chart context tab, has the main window load
' that chart's settings and selects the chart tab. While the context tab is visible, the ribbon
' tabs tagged Functions are hidden.
Imports System.Windows
Imports System.Windows.Forms.DataVisualization.Charting
Public Class MyVisualization

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Chart_DoubleClick(sender As Object, e As EventArgs)
        Dim myContent As AvalonDock.DocumentContent = Parent
        ' Floating documents are ignored, and Parent must be a DocumentContent or this assignment
        ' throws.
        If myContent.IsFloating = True Then Exit Sub

        Dim Main As MainWindow = Window.GetWindow(Me)
        Dim Dockdocument As AvalonDock.DocumentContent = CType(Parent, AvalonDock.DocumentContent)


        If Main.r_Graph_Context.Visibility = Windows.Visibility.Collapsed Then
            Main.r_Graph_Context.Visibility = Windows.Visibility.Visible
            ' AttachedChart is the shared chart that other panels such as Properties read, so it
            ' is set before NacitajGrafoveNastavenia loads the settings.
            My.Application.AttachedChart = myChart
            Main.NacitajGrafoveNastavenia()

            Dim rTab = Main.cTab_Chart_Main
            Main.Ribbon.SelectedItem = rTab    ' The Selected item is conditionally selected by Graph_Context.

        ElseIf Main.r_Graph_Context.Visibility = Windows.Visibility.Visible Then
            Main.r_Graph_Context.Visibility = Windows.Visibility.Visible
            My.Application.AttachedChart = myChart
            Main.NacitajGrafoveNastavenia()
            Dim rTab = Main.cTab_Chart_Main
            Main.Ribbon.SelectedItem = rTab  ' The Selected item is conditionally selected by Graph_Context.

        ElseIf Main.r_Graph_Context.Visibility = Windows.Visibility.Collapsed Then
            Main.r_Graph_Context.Visibility = Windows.Visibility.Visible
            My.Application.AttachedChart = myChart
            Main.NacitajGrafoveNastavenia()
            Dim rTab = Main.cTab_Chart_Main
            Main.Ribbon.SelectedItem = rTab

        ElseIf Main.r_Graph_Context.Visibility = Windows.Visibility.Visible Then
            Main.r_Graph_Context.Visibility = Windows.Visibility.Collapsed
            My.Application.AttachedChart = Nothing
        End If

        ' Every ribbon item must be a RibbonTab for these loops to succeed; Functions tabs are
        ' shown again whenever the context tab is not visible.
        If Main.r_Graph_Context.Visibility = Windows.Visibility.Visible Then
            For Each tab As Microsoft.Windows.Controls.Ribbon.RibbonTab In Main.Ribbon.Items
                If tab.Tag = "Functions" Then tab.Visibility = Windows.Visibility.Collapsed
            Next
        Else
            For Each tab As Microsoft.Windows.Controls.Ribbon.RibbonTab In Main.Ribbon.Items
                If tab.Tag = "Functions" Then tab.Visibility = Windows.Visibility.Visible
            Next
        End If
    End Sub

End Class

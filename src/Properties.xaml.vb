' Shows one part of the attached chart in the property grid PrPt.
Imports System.Windows.Controls
Imports System.Windows.Forms.DataVisualization.Charting

Public Class Properties
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TypeCombo_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles TypeCombo.SelectionChanged
        Dim ch As Chart = My.Application.AttachedChart

        ' The combo's Tag names the collection and its SelectedIndex picks the element, so index 0
        ' with Tag ChartSeries edits the first series; any other tag changes nothing.
        Select Case TypeCombo.Tag
            Case "ChartArea"
                PrPt.SelectedObject = ch.ChartAreas(TypeCombo.SelectedIndex)
            Case "ChartLegend"
                PrPt.SelectedObject = ch.Legends(TypeCombo.SelectedIndex)
            Case "ChartSeries"
                PrPt.SelectedObject = ch.Series(TypeCombo.SelectedIndex)
            Case "ChartTitle"
                PrPt.SelectedObject = ch.Titles(TypeCombo.SelectedIndex)
        End Select
    End Sub
End Class

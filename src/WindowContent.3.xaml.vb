Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class WindowContent
    Inherits System.Windows.Controls.UserControl
    REM This is a Window Content 

    ''' <summary>
    ''' Click to graph object.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub WF_Graph_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles WF_Graph.MouseClick

    End Sub
End Class

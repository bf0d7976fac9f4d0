' The program's start: Application.xaml opens MainWindow, and this class holds what the
' windows and modules share through My.Application.
Class Application

    ' Open documents, and the processing steps that made them
    Public Property MyDocuments As New List(Of MyDataClass.MyDocumentClass)
    Public Property ProcessingHistory As New List(Of MyDataClass.MyProcessingClass)
    ' Counter of created documents: the next document takes PocitadloDocumentov + 1 as its ID
    Public Property PocitadloDocumentov As Integer = 0
    ' The chart that the contextual chart tabs format
    Public Property AttachedChart As System.Windows.Forms.DataVisualization.Charting.Chart
    ' A function window closes itself once it has made its result
    Public Property FormAutoClose As Boolean = True
    Public Property IsRibbonMinimized As Boolean = False

    Private Sub Application_Startup(ByVal sender As Object, ByVal e As System.Windows.StartupEventArgs) Handles Me.Startup
        TS_Editor.run.CheckLicense()

        ' Not registered: the licence dialog is offered as soon as the main window is up.
        If TS_Editor.run.isRegistered = False Then
            Dispatcher.BeginInvoke(New Action(Sub()
                                                  Dim Activation As New LicenseActivation With {.Owner = MainWindow}
                                                  Activation.ShowDialog()
                                              End Sub), Threading.DispatcherPriority.ApplicationIdle)
        End If
    End Sub

End Class

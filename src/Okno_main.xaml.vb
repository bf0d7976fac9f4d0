' Ribbon click handlers for the main window. Most forward a fixed lowercase dotted key to
' RozdelovacFunkcii, which picks the action, so each key must match what that dispatcher expects.
' The About and settings handlers instead open their windows as modal dialogs, and one handler
' passes a web address to Process.Start.
Imports System.Windows
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports Microsoft.Win32
Imports Microsoft.Windows.Controls.Ribbon
Imports ObmeVik.tsProcessingFunctions
Imports ObmeVik.tsProcessingFunctions.Funkce

Partial Public Class MainWindow
    Inherits RibbonWindow


#Region "Inicializace"





    Private Sub Functions_ProfileInTime_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        RozdelovacFunkcii("functions.profileintime")
    End Sub


    ''' <summary>
    ''' Keys nest from area to action: here cooperation, then software, then feflow, then the read
    ''' action, so read and create share a prefix.
    ''' </summary>
    Private Sub Cooperation_Software_Feflow_Read_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        RozdelovacFunkcii("cooperation.software.feflow.readfeflowtimeseries")
    End Sub

    Private Sub Cooperation_Software_FeflowCreate_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        RozdelovacFunkcii("cooperation.software.feflow.createfeflowtimeseries")
    End Sub

    Private Sub Cooperation_File_CSV_Read_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        RozdelovacFunkcii("cooperation.file.csv.readcsvfile")
    End Sub

    Private Sub Cooperation_File_CSV_Create_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        RozdelovacFunkcii("cooperation.file.csv.createcsvfile")
    End Sub


    Private Sub About_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim OknoInfo As New About
        ' ShowDialog blocks until the dialog closes, so the main window cannot be used meanwhile.
        OknoInfo.ShowDialog()
    End Sub

    Private Sub Settings_Ribbon_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim OknoFunkction As New Settings_Ribbon
        OknoFunkction.ShowDialog()
    End Sub

    Private Sub Settings_FunctionsWindows_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim OknoFunkction As New Settings_FunctionsWindow
        OknoFunkction.ShowDialog()
    End Sub

    Private Sub EndProgram_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' Ending the application goes through the same key dispatch as the data functions rather
        ' than closing the window here.
        RozdelovacFunkcii("application.end")
    End Sub

    Private Sub Help_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        RozdelovacFunkcii("application.help")
    End Sub

    Private Sub ObmeVikOnline_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        ' The call starts the address and returns without waiting.
        Process.Start("http://toolsite.example")
    End Sub

#End Region


End Class

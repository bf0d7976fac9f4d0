' Implements the main window's commands for the loaded documents and for the chart attached to the
' ribbon's chart tabs. The rename, comment and save commands act on the document whose IsSelected
' flag is set. The active-document handler keeps that flag in step with the dock panel's front tab
' by matching the tab's Tag to a DocumentID. Ribbon controls reach the code through their Tag:
' RibbonCommand_Click calls a method by name, while function and gallery items pass a command key
' to RozdelovacFunkcii, which sends the selected IDs to Basic.VybranaFunkcia and opens a dock tab
' for each ID it returns. The chart commands read My.Application.AttachedChart, and
' NacitajGrafoveNastavenia fills the chart tabs from it, so it must be set first; pane and tab
' changes call RibbonCommand_Window_CloseContextual, which clears it and hides those tabs.
Imports System.Management
Imports System.Data.Odbc
Imports System.IO
Imports System.Xml.Serialization
Imports System.Globalization

Imports System.Math
Imports System.Threading
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Threading
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Runtime.CompilerServices


Imports System.Collections.Generic

Imports System.Windows.Media.Animation
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports Microsoft.Windows.Controls.Ribbon
Imports System.Windows.Media.Media3D
Imports AvalonDock


Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Renames one selected document. The check counts DocumentList's selection, but the name is
    ''' set on the first entry in My.Application.MyDocuments whose IsSelected flag is true;
    ''' DocumentList.Reload then shows the new name.
    ''' </summary>
    Public Sub Data_Rename()
        Try
            If DocumentList.DocumentList.SelectedItems.Count = 1 Then
                For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments.Item(i).IsSelected Then
                        Dim str As String = InputBox("Type the name of new document.", "Document Name")
                        ' An answer needs at least two characters. A shorter one, including the
                        ' empty string InputBox returns on Cancel, renames nothing, and the loop
                        ' goes on to the next flagged document.
                        If Not IsNothing(str) And str.Length > 1 Then
                            ' Every dot becomes an underscore, e.g. "run.2.data" is stored as
                            ' "run_2_data"; Data_Save later offers this name as the default file
                            ' name.
                            My.Application.MyDocuments.Item(i).DocumentName = str.Replace(".", "_")
                            Exit For
                        End If
                    End If
                Next
                DocumentList.Reload()
            ElseIf My.Application.MyDocuments.Count = 0 Then
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.Rename) No documents are currently open in the program.")
            ElseIf DocumentList.DocumentList.SelectedItems.Count > 1 Then
                MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.Rename) For this command select only one document.")
            Else
                MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.Rename) For this command select one document.")
            End If
            Log_Reload("OK", "(Document.Rename).")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Data_Rename, but the answer is stored as the document's Comment.
    ''' </summary>
    Public Sub Data_Comment()
        Try
            If DocumentList.DocumentList.SelectedItems.Count = 1 Then
                For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments.Item(i).IsSelected Then
                        Dim str As String = InputBox("Type a new comment on this document.", "Document Comment")
                        ' As in Data_Rename, at least two characters are needed; here the text is
                        ' stored as typed, dots included.
                        If Not IsNothing(str) And str.Length > 1 Then
                            My.Application.MyDocuments.Item(i).Comment = str
                            Exit For
                        End If
                    End If
                Next
                DocumentList.Reload()
            ElseIf My.Application.MyDocuments.Count = 0 Then
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.Comment) No documents are currently open in the program.")
            ElseIf DocumentList.DocumentList.SelectedItems.Count > 1 Then
                MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.Comment) For this command select only one document.")
            Else
                MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Document.Comment) For this command select one document.")
            End If
            Log_Reload("OK", "(Document.Comment).")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the selected document's DataTable to a file as tab-separated text, whatever file type
    ''' is picked in the dialog.
    ''' </summary>
    Public Sub Data_Save()
        ' An empty culture name gives the invariant culture. Setting it on the current thread
        ' makes the ToString calls below write numbers the same way on every machine, e.g. 3.5
        ' rather than 3,5. The thread keeps this culture after the method returns.
        Dim myCInfo As CultureInfo = New CultureInfo("")
        Thread.CurrentThread.CurrentCulture = myCInfo
        Thread.CurrentThread.CurrentUICulture = myCInfo

        Try
            If DocumentList.DocumentList.SelectedItems.Count = 1 Then
                For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments.Item(i).IsSelected Then
                        Dim dlg As New System.Windows.Forms.SaveFileDialog
                        dlg.Filter = ""
                        dlg.DefaultExt = ".txt"
                        dlg.CheckPathExists = True
                        dlg.FileName = My.Application.MyDocuments.Item(i).DocumentName.ToString
                        dlg.Title = "Save table results"
                        ' FilterIndex is never read, so the type picked here does not change the
                        ' content written.
                        dlg.Filter = "Text documents (.txt)|*.txt |Word documents (.doc)|*.doc |Rich text documents (.rtf)|*.rtf|Excel documents (.xls)|*.xls"
                        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                            DirectCast(Me, System.Windows.Window).Cursor = System.Windows.Input.Cursors.Wait
                            ' An existing path is written only after the dialog's overwrite prompt
                            ' has been confirmed.
                            If Not File.Exists(dlg.FileName) OrElse dlg.OverwritePrompt Then
                                ' StreamWriter creates the file, or overwrites an existing one.
                                Dim myFile As New System.IO.StreamWriter(dlg.FileName)
                                Dim MyTable As DataTable = My.Application.MyDocuments.Item(i).Document
                                Dim tmp As String = ""
                                Dim maxJ As Integer = MyTable.Columns.Count - 1
                                Dim maxI As Integer = MyTable.Rows.Count - 1

                                ' The header line lists each column name followed by a tab, so
                                ' columns A and B give "A<tab>B<tab>".
                                For j As Integer = 0 To maxJ
                                    tmp &= MyTable.Columns.Item(j).ColumnName.ToString + vbTab
                                Next
                                myFile.WriteLine(tmp)
                                tmp = ""

                                ' One line per row in the same layout, e.g. values 1 and 2 give
                                ' "1<tab>2<tab>"; a DBNull cell prints as an empty field. A table
                                ' with no rows yields only the header line.
                                For i2 As Integer = 0 To maxI
                                    For j As Integer = 0 To maxJ
                                        tmp &= MyTable.Rows.Item(i2).Item(j).ToString + vbTab
                                    Next
                                    myFile.WriteLine(tmp)
                                    tmp = ""
                                Next

                                myFile.Flush()
                                myFile.Close()
                            End If
                            DirectCast(Me, System.Windows.Window).Cursor = System.Windows.Input.Cursors.Arrow
                        End If
                        ' The loop ends after the first flagged document whether or not the dialog
                        ' was confirmed, so at most one file is written.
                        Exit For
                    End If
                Next
            ElseIf My.Application.MyDocuments.Count = 0 Then
                MessageBox.Show("No documents are currently open in the program.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Data.Save) No documents are currently open in the program.")
            ElseIf DocumentList.DocumentList.SelectedItems.Count > 1 Then
                MessageBox.Show("For this command select only one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Data.Save) For this command select only one document.")
            Else
                MessageBox.Show("For this command select one document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                Log_Reload("Error", "(Data.Save) For this command select one document.")
            End If
            Log_Reload("OK", "(Data.Save).")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the IsSelected flags in step with the dock panel: afterwards at most one document is
    ''' flagged, the one shown in the front tab.
    ''' </summary>
    Private Sub myDockPanel_ActiveDocumentChanged(sender As System.Object, e As System.EventArgs) Handles myDockPanel.ActiveDocumentChanged
        Try
            ' All flags are cleared first, so when no document is active, e.g. after the last tab
            ' closes, no document stays selected.
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                My.Application.MyDocuments(i).IsSelected = False
            Next

            If Not IsNothing(myDockPanel.ActiveDocument) Then
                For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If Not IsNothing(DirectCast(myDockPanel.ActiveDocument, FrameworkElement).Tag) Then
                        ' Tag and DocumentID are compared as strings, because RozdelovacFunkcii
                        ' stores the DocumentID in the tab's Tag as an Object.
                        If DirectCast(myDockPanel.ActiveDocument, FrameworkElement).Tag.ToString = My.Application.MyDocuments(i).DocumentID.ToString Then
                            My.Application.MyDocuments(i).IsSelected = True
                            Exit For
                        End If
                    End If
                Next
            End If
            ' DocumentList is reloaded to show the new flags. Any exception in this handler is
            ' dropped without a message or log entry.
            DocumentList.Reload()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs one command key. The IDs of the flagged documents go to Basic.VybranaFunkcia, and each
    ''' document ID it returns gets its own dock tab. When it returns Nothing, no tab opens and the
    ''' lists are not reloaded.
    ''' </summary>
    Sub RozdelovacFunkcii(ByVal Funkcia As String)

        Me.Cursor = Cursors.Wait

        Dim docIDList As List(Of Integer)
        Dim MySelected As New List(Of Integer)

        ' With no documents loaded the list stays empty, and VybranaFunkcia is still called with
        ' it.
        If Not IsNothing(My.Application.MyDocuments) And My.Application.MyDocuments.Count > 0 Then
            For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(i).IsSelected Then
                    MySelected.Add(My.Application.MyDocuments(i).DocumentID)
                End If
            Next
        End If

        docIDList = Basic.VybranaFunkcia(MySelected, Funkcia)

        If Not IsNothing(docIDList) Then
            For j As Integer = 0 To docIDList.Count - 1
                Dim Document As MyDataClass.MyDocumentClass = Nothing
                For k As Integer = 0 To My.Application.MyDocuments.Count - 1
                    ' IDs are matched as strings. A returned ID with no loaded document is skipped
                    ' and gets no tab.
                    If docIDList(j).ToString = My.Application.MyDocuments(k).DocumentID.ToString Then
                        Document = My.Application.MyDocuments(k)
                        Exit For
                    End If
                Next
                If Not IsNothing(Document) Then
                    ' The WindowContent and its DocumentContent tab both carry the DocumentID in
                    ' Tag; myDockPanel_ActiveDocumentChanged reads the tab's Tag to flag the
                    ' document.
                    Dim x As New WindowContent
                    x.Tag = Document.DocumentID

                    Dim proby As New DocumentContent

                    proby.Title = Document.DocumentName
                    proby.Tag = Document.DocumentID

                    ' Only the DocumentType "Opened" gets the open-document icon. Any other value
                    ' gets the created-document icon.
                    If Document.DocumentType = "Opened" Then
                        proby.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                    Else
                        proby.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                    End If

                    proby.Content = x
                    ' The tab is shown in the dock panel before ZobrazData is called on its
                    ' content with the document's ID.
                    proby.Show(myDockPanel)

                    x.ZobrazData(Document.DocumentID)

                    proby.Focus()

                    ' The three handlers are added after Show and Focus, and each one closes the
                    ' chart tabs.
                    AddHandler proby.Closing, AddressOf proby_closing
                    AddHandler proby.IsActiveDocumentChanged, AddressOf proby_AktivneOknoChange
                    AddHandler proby.Initialized, AddressOf proby_Initialized

                End If

            Next
            ' Both lists are reloaded once, after all the tabs are open.
            DocumentList.Reload()
            ProcessesHistory.Reload()
        End If
        Me.Cursor = Cursors.Arrow

    End Sub


    ''' <summary>
    ''' Leaves chart mode. It hides the chart context tabs, drops the attached chart so the chart
    ''' commands have none to use, and shows the tabs tagged "Functions" again. Errors are ignored.
    ''' </summary>
    Public Sub RibbonCommand_Window_CloseContextual()
        Try
            r_Graph_Context.Visibility = Windows.Visibility.Collapsed
            My.Application.AttachedChart = Nothing

            For Each Tab As RibbonTab In Ribbon.Items
                ' The Tag is an Object compared late-bound with the string, so an untagged tab
                ' does not match.
                If Tab.Tag = "Functions" Then
                    Tab.Visibility = Windows.Visibility.Visible
                End If
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens a modal settings window on the attached chart's first chart area. The legend, series
    ''' and titles commands below follow the same pattern for their own collections.
    ''' </summary>
    Public Sub RibbonCommand_Window_ChartArea()
        Dim ch As Chart = DirectCast(My.Application.AttachedChart, Chart)
        If ch.ChartAreas.Count > 0 Then
            Dim Telo As New Window
            Telo.Title = "Chart Area Settings"
            Telo.Icon = Nothing
            Telo.Width = 300
            Telo.Height = 600
            Dim Obsah As New Properties
            ' With several areas, their names fill TypeCombo starting at the first, and its Tag
            ' names the element kind for the Properties control. With one area the combo is
            ' hidden.
            If ch.ChartAreas.Count > 1 Then
                For i As Integer = 0 To ch.ChartAreas.Count - 1
                    Obsah.TypeCombo.Items.Add(ch.ChartAreas(i).Name.ToString)
                Next
                Obsah.TypeCombo.SelectedIndex = 0
                Obsah.TypeCombo.Tag = "ChartArea"
                Obsah.PrPt.SelectedObject = ch.ChartAreas(0)
            Else
                Obsah.TypeCombo.Visibility = Windows.Visibility.Collapsed
                Obsah.PrPt.SelectedObject = ch.ChartAreas(0)
            End If

            Telo.Content = Obsah
            ' ShowDialog blocks until the settings window is closed.
            Telo.ShowDialog()
        Else
            MessageBox.Show("Selected chart does not contain any chart area.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Log_Reload("Error", "Selected chart does not contain any chart area.")
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as RibbonCommand_Window_ChartArea, for the chart's legends, with TypeCombo
    ''' tagged "ChartLegend".
    ''' </summary>
    Public Sub RibbonCommand_Window_ChartLegend()
        Dim ch As Chart = DirectCast(My.Application.AttachedChart, Chart)
        If ch.Legends.Count > 0 Then
            Dim Telo As New Window
            Telo.Title = "Chart Legend Settings"
            Telo.Icon = Nothing
            Telo.Width = 300
            Telo.Height = 600
            Dim Obsah As New Properties
            If ch.Legends.Count > 1 Then
                For i As Integer = 0 To ch.Legends.Count - 1
                    Obsah.TypeCombo.Items.Add(ch.Legends(i).Name.ToString)
                Next
                Obsah.TypeCombo.SelectedIndex = 0
                Obsah.TypeCombo.Tag = "ChartLegend"
                Obsah.PrPt.SelectedObject = ch.Legends(0)
            Else
                Obsah.TypeCombo.Visibility = Windows.Visibility.Collapsed
                Obsah.PrPt.SelectedObject = ch.Legends(0)
            End If

            Telo.Content = Obsah
            Telo.ShowDialog()
        Else
            MessageBox.Show("Selected chart does not contain any legend.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Log_Reload("Error", "Selected chart does not contain any legend.")
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the chart's series, with TypeCombo tagged "ChartSeries".
    ''' </summary>
    Public Sub RibbonCommand_Window_ChartSeries()
        Dim ch As Chart = DirectCast(My.Application.AttachedChart, Chart)
        If ch.Series.Count > 0 Then
            Dim Telo As New Window
            Telo.Title = "Chart Series Settings"
            Telo.Icon = Nothing
            Telo.Width = 300
            Telo.Height = 600
            Dim Obsah As New Properties
            If ch.Series.Count > 1 Then
                For i As Integer = 0 To ch.Series.Count - 1
                    Obsah.TypeCombo.Items.Add(ch.Series(i).Name.ToString)
                Next
                Obsah.TypeCombo.SelectedIndex = 0
                Obsah.TypeCombo.Tag = "ChartSeries"
                Obsah.PrPt.SelectedObject = ch.Series(0)
            Else
                Obsah.TypeCombo.Visibility = Windows.Visibility.Collapsed
                Obsah.PrPt.SelectedObject = ch.Series(0)
            End If

            Telo.Content = Obsah
            Telo.ShowDialog()
        Else
            MessageBox.Show("Selected chart does not contain any series.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Log_Reload("Error", "Selected chart does not contain any series.")
        End If

    End Sub

    ''' <summary>
    ''' Same pattern for the chart's titles; this Tag is singular, "ChartTitle".
    ''' </summary>
    Public Sub RibbonCommand_Window_ChartTitles()
        Dim ch As Chart = DirectCast(My.Application.AttachedChart, Chart)
        If ch.Titles.Count > 0 Then
            Dim Telo As New Window
            Telo.Title = "Chart Titles Settings"
            Telo.Icon = Nothing
            Telo.Width = 300
            Telo.Height = 600
            Dim Obsah As New Properties
            If ch.Titles.Count > 1 Then
                For i As Integer = 0 To ch.Titles.Count - 1
                    Obsah.TypeCombo.Items.Add(ch.Titles(i).Name.ToString)
                Next
                Obsah.TypeCombo.SelectedIndex = 0
                Obsah.TypeCombo.Tag = "ChartTitle"
                Obsah.PrPt.SelectedObject = ch.Titles(0)
            Else
                Obsah.TypeCombo.Visibility = Windows.Visibility.Collapsed
                Obsah.PrPt.SelectedObject = ch.Titles(0)
            End If

            Telo.Content = Obsah
            Telo.ShowDialog()
        Else
            MessageBox.Show("Selected chart does not contain any titles.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Log_Reload("Error", "Selected chart does not contain any titles.")
        End If
    End Sub

    ''' <summary>
    ''' Saves the attached chart as an image, in the format of the filter entry picked.
    ''' </summary>
    Public Sub RibbonCommand_Window_SaveChart()
        Try
            Dim ch As Chart = DirectCast(My.Application.AttachedChart, Chart)

            Dim dlg As New System.Windows.Forms.SaveFileDialog
            dlg.Filter = ""
            dlg.DefaultExt = ".png"
            dlg.Filter = "Windows Bitmap (.bmp)|*.bmp|Enhanced Metafile (EMF) image format (.emf)|*.emf|Enhanced Metafile Dual (EMF-dual) image format (.emfdual)|*.emfdual|Enhanced Metafile Plus (EMF-plus) image format (.emfplus)|*.emfplus|GIF image format (.gif)|*.gif|JPEG image format (.jpeg)|*.jpeg|PNG image format (.png)|*.png|TIFF image format (.tiff)|*.tiff"
            If dlg.ShowDialog() = Forms.DialogResult.OK Then
                ' FilterIndex counts from 1, so subtracting 1 gives 0 to 7 in the filter's order.
                ' For example, the seventh entry, PNG, gives 6 and ChartImageFormat.Png. The
                ' format follows the entry picked, not any extension typed in the file name.
                Select Case dlg.FilterIndex - 1
                    Case 0
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Bmp)
                    Case 1
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Emf)
                    Case 2
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.EmfDual)
                    Case 3
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.EmfPlus)
                    Case 4
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Gif)
                    Case 5
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Jpeg)
                    Case 6
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Png)
                    Case 7
                        ch.SaveImage(dlg.FileName, System.Windows.Forms.DataVisualization.Charting.ChartImageFormat.Tiff)
                End Select
            End If

            Log_Reload("OK", "Chart Saved (" & dlg.FileName & ").")

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Log_Reload("Error", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Edit runs through the same dispatcher as the function items, with the fixed key
    ''' "Documents.Edit".
    ''' </summary>
    Public Sub RibbonCommand_Data_Edit()
        RozdelovacFunkcii("Documents.Edit")
    End Sub

    ''' <summary>
    ''' The Window, Data and Documents buttons, the series-type menu and the chart buttons name in
    ''' their Tag the RibbonCommand_* or Context_ZmenNa* method they run.
    ''' </summary>
    Private Sub RibbonCommand_Click(sender As Object, e As RoutedEventArgs)
        ' This is a late-bound call: the Tag must name a parameterless method on this window, and
        ' a name that matches none throws at run time.
        CallByName(Me, sender.Tag, CallType.Method)
    End Sub

    ''' <summary>
    ''' Each function item carries in its Tag its command key, a Case label of Basic.VybranaFunkcia.
    ''' </summary>
    Private Sub RibbonFunction_Click(sender As Object, e As RoutedEventArgs)
        RozdelovacFunkcii(sender.Tag)
    End Sub

    ''' <summary>
    ''' A picked gallery item sends its command key. The selection is cleared, so the same item
    ''' can be picked again.
    ''' </summary>
    Private Sub RibbonGallery_SelectionChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
        ' Clearing the selection below raises this event again with NewValue set to Nothing; this
        ' line ends that second call.
        If IsNothing(e.NewValue) Then Exit Sub
        sender.SelectedItem = Nothing
        ' The Tag is read late-bound from the picked item.
        RozdelovacFunkcii(e.NewValue.Tag)
    End Sub

    ''' <summary>
    ''' The chart tabs belong to the chart last double-clicked: another pane or document tab coming
    ''' to the front, or a document tab closing, closes them.
    ''' </summary>
    Private Sub Documents_Change(sender As Object, e As EventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Like Documents_Change, for the functions tree pane.
    ''' </summary>
    Private Sub FunctionsTree_Change(sender As Object, e As EventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Like Documents_Change, for the history pane.
    ''' </summary>
    Private Sub History_Change(sender As Object, e As EventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Like Documents_Change, for the log pane.
    ''' </summary>
    Private Sub Log_Change(sender As Object, e As EventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Runs while a document tab closes. e.Cancel is not set, so the close goes ahead.
    ''' </summary>
    Private Sub proby_closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Raised when a document tab gains or loses the front position.
    ''' </summary>
    Private Sub proby_AktivneOknoChange(sender As Object, e As EventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Closes the chart tabs when a document tab raises Initialized.
    ''' </summary>
    Private Sub proby_Initialized(sender As Object, e As EventArgs)
        RibbonCommand_Window_CloseContextual()
    End Sub

    ''' <summary>
    ''' Lists the chart areas, axes, legends, series and titles of the attached chart in the chart
    ''' tabs. The combo boxes that pick the element the tabs format start at the first one.
    ''' </summary>
    Public Sub NacitajGrafoveNastavenia()
        ' AttachedChart must be set before this runs. The area and legend name lists are built
        ' once here because several galleries share them.
        Dim ch As Chart = My.Application.AttachedChart
        Dim areas = ch.ChartAreas.Select(Function(a) a.Name).ToList
        Dim legends = ch.Legends.Select(Function(l) l.Name).ToList
        NaplnGaleriu(rb_ChartAreas_ComboBox_Gallery, rb_ChartAreas_ComboBox_Items, areas, True)
        ' Galleries passed False list the names without selecting any of them.
        NaplnGaleriu(rb_ChartArea_AlignWith_Gallery, rb_ChartArea_AlignWith_GalleryCategory, areas, False)
        NaplnGaleriu(rb_ChartAreas_Axis_ComboBox_Gallery, rb_ChartAreas_Axis_ComboBox_Items, areas, True)
        ' The axis gallery lists the names of AxisName (X, Y, X2, Y2), the same strings MyGetAxis
        ' parses back.
        NaplnGaleriu(rb_ChartAreas_Axis2_ComboBox_Gallery, rb_ChartAreas_Axis2_ComboBox_Items, [Enum].GetNames(GetType(AxisName)), True)
        NaplnGaleriu(rb_Legends_ComboBox_Gallery, rb_Legends_ComboBox_Items, legends, True)
        NaplnGaleriu(rb_Legends_AlignWith_Gallery, rb_Legends_AlignWith_GalleryCategory, areas, False)
        NaplnGaleriu(rb_Series_ComboBox_Gallery, rb_Series_ComboBox_Items, ch.Series.Select(Function(s) s.Name), True)
        NaplnGaleriu(rb_Series_ChartArea_ComboBox_Gallery, rb_Series_ChartArea_ComboBox_Items, areas, False)
        NaplnGaleriu(rb_Series_Gallery_InLegend, rb_Series_Gallery_InLegend_Items, legends, False)
        NaplnGaleriu(rb_Titles_ComboBox_Gallery, rb_Titles_ComboBox_Items, ch.Titles.Select(Function(t) t.Name), True)
        NaplnGaleriu(rb_Titles_Gallery_ChartArea, rb_Titles_Gallery_ChartArea_Items, areas, False)
    End Sub

    ''' <summary>
    ''' Replaces a category's items with the given names. With selectFirst, the gallery selects the
    ''' first name, or Nothing when the list is empty, since FirstOrDefault then returns Nothing.
    ''' </summary>
    Private Sub NaplnGaleriu(gallery As RibbonGallery, category As RibbonGalleryCategory, names As IEnumerable(Of String), selectFirst As Boolean)
        category.Items.Clear()
        For Each name As String In names
            category.Items.Add(name)
        Next
        ' names is enumerated a second time here, so a Select query over a chart collection is
        ' evaluated again.
        If selectFirst Then gallery.SelectedItem = names.FirstOrDefault
    End Sub

    ''' <summary>
    ''' The axis picked in the Axis tab: its chart area and axis combo boxes. Nothing while no chart
    ''' is attached or nothing is picked. MyGetLegend and MyGetTitle do the same for their tabs.
    ''' </summary>
    Public Function MyGetAxis() As Axis
        ' The selected items are the name strings that NaplnGaleriu added.
        Dim ch As Chart = My.Application.AttachedChart
        If IsNothing(ch) OrElse IsNothing(rb_ChartAreas_Axis_ComboBox_Gallery.SelectedItem) OrElse IsNothing(rb_ChartAreas_Axis2_ComboBox_Gallery.SelectedItem) Then Return Nothing
        ' The area is found by name. The axis name is parsed to AxisName and used as an index into
        ' Axes, e.g. "Y2" parses to 3 and gives Axes(3), the secondary Y axis.
        Return ch.ChartAreas(CStr(rb_ChartAreas_Axis_ComboBox_Gallery.SelectedItem)).Axes(CInt([Enum].Parse(GetType(AxisName), rb_ChartAreas_Axis2_ComboBox_Gallery.SelectedItem)))
    End Function

    ''' <summary>
    ''' Same checks as MyGetAxis; the legend is found by the name picked in the Legends tab.
    ''' </summary>
    Public Function MyGetLegend() As Legend
        Dim ch As Chart = My.Application.AttachedChart
        If IsNothing(ch) OrElse IsNothing(rb_Legends_ComboBox_Gallery.SelectedItem) Then Return Nothing
        Return ch.Legends(CStr(rb_Legends_ComboBox_Gallery.SelectedItem))
    End Function

    ''' <summary>
    ''' Returns the title named in the Titles tab, or Nothing under the same conditions as
    ''' MyGetAxis.
    ''' </summary>
    Public Function MyGetTitle() As Charting.Title
        Dim ch As Chart = My.Application.AttachedChart
        If IsNothing(ch) OrElse IsNothing(rb_Titles_ComboBox_Gallery.SelectedItem) Then Return Nothing
        Return ch.Titles(CStr(rb_Titles_ComboBox_Gallery.SelectedItem))
    End Function

End Class

' Builds a list of time series from loaded application documents and writes them to a .pow text
' file. Each pick of a series document and a name becomes an entry with a fresh GUID in
' SeriesList, which backs the grid, and the zero time picker is pulled back to the earliest
' first-row date seen. Export looks up each entry's document table by name. It then writes one
' block per table of elapsed days from zero time and the value, closing each block and the file
' with END. The Loaded handler fills the document list and sets zero time before any entry is
' added.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports Microsoft.Windows

Public Class myWin_Cooperation_Software_Feflow_CreateFeflowTimeSeries
    ''' <summary>
    ''' Shared by the add, remove and export handlers; its order sets the block number and name
    ''' written for each series.
    ''' </summary>
    Dim SeriesList As New ObservableCollection(Of MyDataClass.MyFeflowSeriesClass)

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        If Me.cb_Documents.SelectedIndex = -1 Then
            MessageBox.Show("Select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Else
            If Me.txt_UserDefined.Text = "" Then
                MessageBox.Show("Define the name of the time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Else
                Dim MyID As New Guid
                ' A new GUID gives each entry its own ID, so removal finds the exact entry even
                ' when two share a document and name.
                MyID = Guid.NewGuid
                Dim MyItem As New MyDataClass.MyFeflowSeriesClass(MyID.ToString, Me.cb_Documents.SelectedItem.ToString, Me.txt_UserDefined.Text)
                Me.SeriesList.Add(MyItem)
                Me.SeriesGrid.ItemsSource = Me.SeriesList

                Dim MyZERO As Date
                For i As Integer = 0 To My.Application.MyDocuments.Count - 1
                    If My.Application.MyDocuments(i).DocumentName = Me.cb_Documents.SelectedItem Then
                        ' The first cell of the first row is taken as the series start, and zero
                        ' time only ever moves earlier, so it ends at the earliest start among
                        ' added series or the load moment.
                        MyZERO = My.Application.MyDocuments(i).Document.Rows(0)(0)
                        If MyZERO < Me.dtp_ZeroTime.Value Then
                            Me.dtp_ZeroTime.Value = MyZERO
                        End If
                        Exit For
                    End If
                Next


            End If
        End If
    End Sub

    Private Sub Button_Click(sender As Object, e As RoutedEventArgs)
        If Me.SeriesGrid.SelectedItems.Count > 0 Then
            ' Only the first selected row is removed, matched by ID rather than by position.
            Dim MyItem As MyDataClass.MyFeflowSeriesClass = CType(Me.SeriesGrid.SelectedItems(0), MyDataClass.MyFeflowSeriesClass)
            For i As Integer = 0 To Me.SeriesList.Count - 1
                If MyItem.ID = Me.SeriesList(i).ID Then
                    Me.SeriesList.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        If Not Me.dtp_ZeroTime.Value.HasValue Then
            MessageBox.Show("Define Zero Time parameter.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Exit Sub
        End If

        Me.Cursor = Input.Cursors.Wait

        If Me.SeriesList.Count > 0 Then

            Dim MyFeflowSaveFileDialog As New Forms.SaveFileDialog
            Dim MyFeflowSaveFileDialogResult As Boolean
            MyFeflowSaveFileDialog.Filter = ""
            MyFeflowSaveFileDialog.DefaultExt = ".pow"
            MyFeflowSaveFileDialog.Filter = "Feflow Time-series Files (*.pow)|*.pow|Other documents (*.*)|*.*"
            MyFeflowSaveFileDialog.CheckFileExists = False
            MyFeflowSaveFileDialog.CheckPathExists = True
            MyFeflowSaveFileDialogResult = CType(MyFeflowSaveFileDialog.ShowDialog(), Boolean)

            If MyFeflowSaveFileDialogResult = True And MyFeflowSaveFileDialog.FileName <> "" Then


                '*******************************
                '*** PART ONE
                Dim DataTable2Save As New List(Of DataTable)
                ' Gathers tables in SeriesList order, since the write loop pairs table i with
                ' series i for its number and name.
                For a As Integer = 0 To Me.SeriesList.Count - 1
                    For b As Integer = 0 To My.Application.MyDocuments.Count - 1
                        If My.Application.MyDocuments(b).DocumentName = Me.SeriesList(a).Document Then
                            DataTable2Save.Add(My.Application.MyDocuments(b).Document)
                        End If
                    Next
                Next


                '*******************************
                '*** PART TWO
                Dim MyZero As Date = CType(Me.dtp_ZeroTime.Value, Date)

                Using WriteToFile5 As New IO.StreamWriter(MyFeflowSaveFileDialog.FileName)

                For i As Integer = 0 To DataTable2Save.Count - 1
                    WriteToFile5.WriteLine("# " & CType(i + 1, String))
                    WriteToFile5.WriteLine("! " & Me.SeriesList(i).SeriesName)

                    Dim tempStr As String = ""
                    Dim qDate As Date
                    Dim qDec As Decimal

                    ' Column 0 holds the timestamp and column 1 the value.
                    For k As Integer = 0 To DataTable2Save(i).Rows.Count - 1
                        tempStr = ""
                        qDate = DataTable2Save(i).Rows(k)(0)
                        ' The value goes through its text form and is parsed with the current
                        ' culture.
                        qDec = CType(DataTable2Save(i).Rows(k)(1).ToString, Decimal)

                        ' Time is written as fractional days since zero time, so a row 36 hours
                        ' after zero gives 1.5; invariant culture keeps a period as the decimal
                        ' mark in both numbers.
                        WriteToFile5.WriteLine((qDate - MyZero).TotalDays.ToString(Globalization.CultureInfo.InvariantCulture) &
                         " " &
                         qDec.ToString(Globalization.CultureInfo.InvariantCulture))

                    Next

                    ' Closes this series block; the extra END after the loop closes the whole
                    ' file.
                    WriteToFile5.WriteLine("END")
                Next

                WriteToFile5.WriteLine("END")
                WriteToFile5.Close()
                WriteToFile5.Dispose()
                End Using

                ' Reports the successful export to the main window's log.
                Dim TheApp As MainWindow = CType(Application.Current.MainWindow, MainWindow)
                TheApp.Log_Reload("OK", "Cooperation.Software.Feflow.CreateFeflowTimeSeries")

                Me.Cursor = Input.Cursors.Arrow
                If My.Application.FormAutoClose Then
                    Me.Close()
                End If

            End If
        Else
            MessageBox.Show("Define some document(-s) for exporting.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If
        ' Restores the cursor on every path, including a cancelled dialog and the empty-list
        ' error.
        Me.Cursor = Input.Cursors.Arrow

    End Sub

    Private Sub myWin_Cooperation_Software_Feflow_CreateFeflowTimeSeries_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.F5 Then
            ' Export reads neither sender nor e, so Nothing is passed.
            Button2_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub myWin_Cooperation_Software_Feflow_CreateFeflowTimeSeries_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim tmpList As New List(Of String)
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            ' Only documents flagged as series are offered for selection.
            If My.Application.MyDocuments(i).IsSeries Then
                tmpList.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        cb_Documents.ItemsSource = tmpList
        ' Zero time starts at the current moment, and adding series can only move it earlier.
        dtp_ZeroTime.Value = Date.Now
    End Sub
End Class

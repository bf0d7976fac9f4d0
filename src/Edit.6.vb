' Derives new time-series documents from documents already held in My.Application.MyDocuments, or
' opens modal windows for edits handled elsewhere. Each deriving function walks the selected IDs
' and finds the document with that DocumentID. It builds an output table from that document's rows
' and registers the table as a new document only when it has rows. Registering bumps
' My.Application.PocitadloDocumentov, names the result after the source, appends it to MyDocuments
' and a matching entry to ProcessingHistory, and logs through the main window. Edit_Convert
' delegates the row work to Convertovac, which reads its factor from the operation label, and each
' deriving function returns the new IDs in the order they were made.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Documents

Imports Microsoft.Windows.Controls.Ribbon
Imports Xceed.Wpf.Toolkit.Primitives
Imports System.Data.SqlClient
Imports Xceed.Wpf.Toolkit
Imports System.Windows.Threading
Imports System.Windows.Media.Animation
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Reflection

Partial Module Edit
#Region "Edit"

#Region "Delete"

    ''' <summary>
    ''' Drops every row whose value falls to the next value, and every row that sits below both
    ''' neighbours. The first and last rows are never kept. Example with values 5,3,4,6,2: 3 is a
    ''' trough and goes, 4 stays (4&lt;6 but not below 3), and 6 falls to 2 and goes, so the new
    ''' series holds only 4. A source with fewer than three rows yields no document.
    ''' </summary>
    Public Function Edit_Delete_ByCourse_Decreasing(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim OutputList As New List(Of Integer)
        ' Used for the Log_Reload calls; the main window must be a MainWindow or this assignment
        ' throws.
        Dim mw As MainWindow = Application.Current.MainWindow

        ' Each ID is handled on its own, and the returned list holds only IDs of documents
        ' actually created.
        For i As Integer = 0 To SelectedDocuments.Count - 1 Step +1
            Dim TempOutputDT As New System.Data.DataTable
            TempOutputDT = New DataTable("Series")
            ' The fresh table has a DateTime "Date" column and a Decimal "Value" column, the
            ' layout the new series here use.
            Dim OutputDate As New DataColumn("Date")
            OutputDate.DataType = System.Type.GetType("System.DateTime")
            TempOutputDT.Columns.Add(OutputDate)
            Dim OutputHodnota As New DataColumn("Value")
            OutputHodnota.DataType = System.Type.GetType("System.Decimal")
            TempOutputDT.Columns.Add(OutputHodnota)
            Dim OutputZdroj As String = ""
            Dim OutputNazov As String = ""
            Dim OutputIndex As Integer = -1

            ' Reset on every pass, so an ID with no matching document is skipped silently instead
            ' of reusing the previous match.
            Dim MyDocument As MyDataClass.MyDocumentClass = Nothing
            ' Linear search; the first document with the ID wins.
            For i2 As Integer = 0 To My.Application.MyDocuments.Count - 1 Step 1
                If My.Application.MyDocuments(i2).DocumentID = SelectedDocuments(i) Then
                    MyDocument = My.Application.MyDocuments(i2)
                    OutputIndex = i2
                    Exit For
                End If
            Next

            If IsNothing(MyDocument) = False Then
                If MyDocument.IsSeries = True Then
                    OutputNazov = MyDocument.DocumentName
                    OutputZdroj = MyDocument.DocumentSource
                    ' Starting at 1 and stopping one short of the end keeps Rows(i2 - 1) and
                    ' Rows(i2 + 1) in range.
                    For i2 As Integer = 1 To MyDocument.Document.Rows.Count - 2
                        ' A DBNull value here throws InvalidCastException when converted to
                        ' Decimal.
                        Dim tempItem As Decimal = MyDocument.Document.Rows(i2)(1)
                        Dim tempItemNext As Decimal = MyDocument.Document.Rows(i2 + 1)(1)

                        If tempItem > tempItemNext Then
                            'nic nerob

                        Else
                            ' Reaching this branch means the value is at most the next one. A
                            ' strict rise out of a trough is dropped, so a row survives only if it
                            ' equals the next value or does not sit below the previous one; 5,3,3
                            ' keeps the middle 3.
                            If tempItem < tempItemNext And tempItem < MyDocument.Document.Rows(i2 - 1)(1) Then

                            Else
                                ' The kept row's date and value are copied unchanged.
                                Dim NewRow = TempOutputDT.NewRow()
                                NewRow(0) = MyDocument.Document.Rows(i2)(0)
                                NewRow(1) = MyDocument.Document.Rows(i2)(1)
                                TempOutputDT.Rows.Add(NewRow)
                            End If
                        End If
                    Next
                Else
                    ' The error affects only this document; the loop continues with the next ID,
                    ' and the empty table means nothing is created for it.
                    System.Windows.MessageBox.Show("(Edit.Delete.ByCourse.Decreasing) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mw.Log_Reload("Error", "(Edit.Delete.ByCourse.Decreasing) Selected document is not time series.")
                End If

                ' An empty result, from a non-series input or from a filter that kept nothing,
                ' adds no document and no ID.
                If TempOutputDT.Rows.Count > 0 Then
                    ' The counter moves to the new ID, so the next document made anywhere gets the
                    ' number after it.
                    Dim TempNewDocumentNumberID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1
                    Dim newDocumentName As String = ""
                    ' The name is the text before the first dot of the source name plus the new
                    ' ID: "Prices.3" with new ID 8 gives "Prices.8". A name without a dot is kept
                    ' whole.
                    Dim temp As String() = OutputNazov.Split(".")
                    newDocumentName = temp(0) & "." & TempNewDocumentNumberID
                    Dim newDocument = New MyDataClass.MyDocumentClass(TempNewDocumentNumberID, False, "Created", True, Nothing, newDocumentName,
                                            OutputZdroj, "Edit.Delete.ByCourse.Decreasing", "", DateTime.Now, "", OutputNazov, TempOutputDT)
                    ' The document and its history entry are added together, both keyed by the new
                    ' ID; the entry records source name, operation label and new name.
                    My.Application.MyDocuments.Add(newDocument)
                    Dim newPH As New MyDataClass.MyProcessingClass(TempNewDocumentNumberID, OutputNazov, "Edit.Delete.ByCourse.Decreasing", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newPH)
                    mw.Log_Reload("OK", "Edit.Delete.ByCourse.Decreasing")
                    OutputList.Add(TempNewDocumentNumberID)
                End If
            End If
        Next
        Return OutputList
    End Function

#End Region

    ''' <summary>
    ''' Opens myWin_Edit_Combine modally; the call returns only after the window closes, and the
    ''' window does the work.
    ''' </summary>
    Public Sub Edit_Combine()
        Dim myWindow As New myWin_Edit_Combine
        myWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Modal, like Edit_Combine.
    ''' </summary>
    Public Sub Edit_ShiftInTime(ByVal SelectedDocuments As List(Of Integer))
        Dim myWindow As New myWin_Edit_ShiftInTime
        myWindow.ShowDialog()
    End Sub

    Public Sub Edit_ShowAsTimeSpan(ByVal SelectedDocuments As List(Of Integer))
        Dim myWindow As New myWin_Edit_ShowAsTimeSpan
        myWindow.ShowDialog()
    End Sub


    ''' <summary>
    ''' Builds a series holding only the source's dates: every row is copied with its Date, and
    ''' Value stays DBNull. A source of n rows gives a document of n rows; an empty source creates
    ''' none.
    ''' </summary>
    Public Function Edit_GetTimeStructure(ByVal SelectedDocuments As List(Of Integer)) As List(Of Integer)
        Dim OutputList As New List(Of Integer)
        Dim mw As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1 Step +1
            Dim TempOutputDT As New System.Data.DataTable
            TempOutputDT = New DataTable("Series")
            Dim OutputDate As New DataColumn("Date")
            OutputDate.DataType = System.Type.GetType("System.DateTime")
            TempOutputDT.Columns.Add(OutputDate)
            Dim OutputHodnota As New DataColumn("Value")
            OutputHodnota.DataType = System.Type.GetType("System.Decimal")
            TempOutputDT.Columns.Add(OutputHodnota)
            Dim OutputZdroj As String = ""
            Dim OutputNazov As String = ""
            Dim OutputIndex As Integer = -1

            Dim MyDocument As MyDataClass.MyDocumentClass
            For i2 As Integer = 0 To My.Application.MyDocuments.Count - 1 Step 1
                If My.Application.MyDocuments(i2).DocumentID = SelectedDocuments(i) Then
                    MyDocument = My.Application.MyDocuments(i2)
                    OutputIndex = i2
                    Exit For
                End If
            Next

            If IsNothing(MyDocument) = False Then
                If MyDocument.IsSeries = True Then
                    OutputNazov = MyDocument.DocumentName
                    OutputZdroj = MyDocument.DocumentSource
                    ' Unlike the filter above, this covers every row, the first and last included.
                    For i2 As Integer = 0 To MyDocument.Document.Rows.Count - 1
                        Dim NewRow = TempOutputDT.NewRow()
                        NewRow(0) = MyDocument.Document.Rows(i2)(0)
                        TempOutputDT.Rows.Add(NewRow)
                    Next
                Else
                    System.Windows.MessageBox.Show("(Edit.GetTimeStructure) Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mw.Log_Reload("Error", "(Edit.GetTimeStructure) Selected document is not time series.")
                End If

                If TempOutputDT.Rows.Count > 0 Then
                    Dim TempNewDocumentNumberID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1
                    Dim newDocumentName As String = ""
                    Dim temp As String() = OutputNazov.Split(".")
                    newDocumentName = temp(0) & "." & TempNewDocumentNumberID
                    Dim newDocument = New MyDataClass.MyDocumentClass(TempNewDocumentNumberID, False, "Created", True, Nothing, newDocumentName,
                                             OutputZdroj, "Edit.GetTimeStructure", "", DateTime.Now, "", OutputNazov, TempOutputDT)
                    My.Application.MyDocuments.Add(newDocument)
                    Dim newPH As New MyDataClass.MyProcessingClass(TempNewDocumentNumberID, OutputNazov, "Edit.GetTimeStructure", newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newPH)
                    mw.Log_Reload("OK", "Edit.GetTimeStructure")
                    OutputList.Add(TempNewDocumentNumberID)
                End If
            End If
        Next
        Return OutputList
    End Function

    ''' <summary>
    ''' Modal, like Edit_Combine.
    ''' </summary>
    Public Sub Edit_GetValues(ByVal SelectedDocuments As List(Of Integer))
        Dim myWindow As New myWin_Edit_GetValues
        myWindow.ShowDialog()
    End Sub


    ''' <summary>
    ''' Same flow as the functions above, with the table built by Convertovac. Funkcia both carries
    ''' the factor and labels the error text, the new document, the history entry and the log line.
    ''' </summary>
    Public Function Edit_Convert(ByVal SelectedDocuments As List(Of Integer), ByVal Funkcia As String) As List(Of Integer)
        Dim OutputList As New List(Of Integer)
        Dim mw As MainWindow = Application.Current.MainWindow

        For i As Integer = 0 To SelectedDocuments.Count - 1 Step +1
            Dim TempOutputDT As New System.Data.DataTable
            TempOutputDT = New DataTable("Series")
            Dim OutputDate As New DataColumn("Date")
            OutputDate.DataType = System.Type.GetType("System.DateTime")
            TempOutputDT.Columns.Add(OutputDate)
            Dim OutputHodnota As New DataColumn("Value")
            OutputHodnota.DataType = System.Type.GetType("System.Decimal")
            TempOutputDT.Columns.Add(OutputHodnota)
            Dim OutputZdroj As String = ""
            Dim OutputNazov As String = ""
            Dim OutputIndex As Integer = -1

            Dim MyDocument As MyDataClass.MyDocumentClass
            For i2 As Integer = 0 To My.Application.MyDocuments.Count - 1 Step 1
                If My.Application.MyDocuments(i2).DocumentID = SelectedDocuments(i) Then
                    MyDocument = My.Application.MyDocuments(i2)
                    OutputIndex = i2
                    Exit For
                End If
            Next

            If IsNothing(MyDocument) = False Then
                If MyDocument.IsSeries = True Then
                    OutputNazov = MyDocument.DocumentName
                    OutputZdroj = MyDocument.DocumentSource
                    ' Replaces the empty Date/Value table with Convertovac's result, whose columns
                    ' copy the source's. An unreadable factor gives an empty result, so no
                    ' document is made and no message is shown.
                    TempOutputDT = Convertovac(MyDocument.Document, Funkcia)
                Else
                    ' The label is embedded, e.g. "(Edit.Convert.1000) Selected document is not
                    ' time series.".
                    System.Windows.MessageBox.Show("(" & Funkcia & ") Selected document is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    mw.Log_Reload("Error", "(" & Funkcia & ") Selected document is not time series.")
                End If

                If TempOutputDT.Rows.Count > 0 Then
                    Dim TempNewDocumentNumberID As Integer = My.Application.PocitadloDocumentov + 1
                    My.Application.PocitadloDocumentov += 1
                    Dim newDocumentName As String = ""
                    Dim temp As String() = OutputNazov.Split(".")
                    newDocumentName = temp(0) & "." & TempNewDocumentNumberID
                    Dim newDocument = New MyDataClass.MyDocumentClass(TempNewDocumentNumberID, False, "Created", True, Nothing, newDocumentName,
                                            OutputZdroj, Funkcia, "", DateTime.Now, "", OutputNazov, TempOutputDT)
                    My.Application.MyDocuments.Add(newDocument)
                    Dim newPH As New MyDataClass.MyProcessingClass(TempNewDocumentNumberID, OutputNazov, Funkcia, newDocument.DocumentName)
                    My.Application.ProcessingHistory.Add(newPH)
                    mw.Log_Reload("OK", Funkcia)
                    OutputList.Add(TempNewDocumentNumberID)
                End If
            End If
        Next
        Return OutputList
    End Function

    ''' <summary>
    ''' The text after "Edit.Convert" is the factor, read in invariant culture: "Edit.Convert.1000"
    ''' multiplies every value by 1000 (m3 to litres), "Edit.Convert.0.001" the other way. Dates and
    ''' empty values stay. With no readable factor the table comes back empty, so nothing is made.
    ''' </summary>
    Public Function Convertovac(ByVal Source As DataTable, ByVal Funkcia As String) As DataTable
        ' Clone copies the columns but no rows.
        Dim Result As DataTable = Source.Clone
        Dim Factor As Decimal
        ' "Edit.Convert" is 12 characters long, so Substring(12) leaves the suffix; a label
        ' shorter than 12 characters throws ArgumentOutOfRangeException. Trim strips dots,
        ' parentheses and spaces at both ends: ".1000" becomes "1000" and "(0.001)" becomes
        ' "0.001". Float style also accepts a sign and an exponent, so "Edit.Convert.1e3"
        ' multiplies by 1000, while "1,000" fails.
        If Not Decimal.TryParse(Funkcia.Substring(12).Trim("."c, "("c, ")"c, " "c), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Factor) Then Return Result
        For Each Row As DataRow In Source.Rows
            ' With a Decimal value column, a product beyond Decimal's range throws
            ' OverflowException, which is not caught here and ends the whole Edit_Convert call.
            Result.Rows.Add(Row(0), If(IsDBNull(Row(1)), Row(1), Row(1) * Factor))
        Next
        Return Result
    End Function

#End Region

End Module

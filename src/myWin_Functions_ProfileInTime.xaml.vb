' Builds a table of long-term, annual or monthly statistics over several open series documents,
' each tagged with a vertical value, and opens it as a new created document. The user picks a
' series name from cb_Documents, which is filled on Loaded, and types a vertical value; Button3
' adds that pair to SeriesList, and Button_Click removes the first selected pair by its ID.
' Button1, or F5, matches each SeriesList entry to an open series by name and computes the
' statistic chosen in cb_Definition over column 1 of that series' rows. Where the statistic needs
' it, rows are grouped by the date in column 0, and the table gets one output row per entry. The
' result is then added to My.Application.MyDocuments and the processing history, logged, and shown
' in the main window's dock panel.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Media

Partial Public Class myWin_Functions_ProfileInTime

    ''' <summary>
    ''' Names of the open series documents, collected when the window loads and used as the item
    ''' source of cb_Documents, so the picked item's text is a document name.
    ''' </summary>
    Public Doc As New Generic.List(Of String)
    ''' <summary>
    ''' Profiles the user has added, each pairing a document name with a vertical value under its
    ''' own ID. As an ObservableCollection it shows additions and removals in lst_Series without
    ''' rebinding, and output rows follow its order.
    ''' </summary>
    Dim SeriesList As New ObservableCollection(Of MyDataClass.MyVerticalProfile)

    ''' <summary>
    ''' Removes the first selected profile from SeriesList, found by ID rather than by reference, so
    ''' two entries for the same document and value stay distinct. Nothing happens when no item is
    ''' selected.
    ''' </summary>
    Private Sub Button_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        If lst_Series.SelectedItems.Count > 0 Then
            Dim myVertical As MyDataClass.MyVerticalProfile = CType(lst_Series.SelectedItems(0), MyDataClass.MyVerticalProfile)
            For i = 0 To SeriesList.Count - 1
                If myVertical.ID = SeriesList(i).ID Then
                    ' Exit For is required because the loop bound was fixed when the loop started;
                    ' after RemoveAt shrinks the list, going on would read past its end.
                    SeriesList.RemoveAt(i)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the window and F5 runs the same computation as Button1. Passing Nothing is
    ''' harmless because Button1_Click never reads sender or e.
    ''' </summary>
    Private Sub myWin_Functions_ProfileInTime_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.F5 Then
            Button1_Click(Nothing, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Only documents flagged IsSeries are listed, and only once; a plain List does not notify the
    ''' combo box, so series opened later do not appear while this window stays open.
    ''' </summary>
    Private Sub myWin_Functions_ProfileInTime_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        For i As Integer = 0 To My.Application.MyDocuments.Count - 1
            If My.Application.MyDocuments(i).IsSeries Then
                Me.Doc.Add(My.Application.MyDocuments(i).DocumentName)
            End If
        Next
        Me.cb_Documents.ItemsSource = Me.Doc
    End Sub


    ''' <summary>
    ''' Both checks return early with a message, so SeriesList only receives entries with a chosen
    ''' document and a numeric value.
    ''' </summary>
    Private Sub Button3_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button3.Click
        If Me.cb_Documents.SelectedIndex = -1 Then
            MessageBox.Show("Select some document.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        If Me.txt_Value.Text = "" Or Not IsNumeric(Me.txt_Value.Text) Then
            MessageBox.Show("Error in vertical parameter.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        Dim NewId As New Guid
        ' A fresh GUID string per entry is what lets Button_Click remove exactly one entry by ID.
        NewId = Guid.NewGuid
        ' CDec is reached only after IsNumeric accepted the text. The stored document name is the
        ' selected item's text from Doc, which Button1_Click later matches against open documents.
        Dim myVertical As New MyDataClass.MyVerticalProfile(NewId.ToString, Me.cb_Documents.SelectedItem.ToString, CDec(Me.txt_Value.Text))
        Me.SeriesList.Add(myVertical)
        ' Reassigning the same collection each time has no further effect; after the first add the
        ' ObservableCollection keeps the list current.
        Me.lst_Series.ItemsSource = Me.SeriesList
    End Sub


    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the chosen statistic over all profiles and opens the result as a new document. The
    ''' steps run in order: input checks, matching names to open series, building the table, then
    ''' registering and displaying it.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        If Me.SeriesList.Count <= 0 Then
            MessageBox.Show("No document has been defined.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If
        If Me.cb_Definition.SelectedIndex = -1 Then
            MessageBox.Show("Select the type of statistical processing.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Return
        End If

        ' The wait cursor set here has to be undone on every exit, so each early Return below sets
        ' Arrow before leaving.
        Me.Cursor = Input.Cursors.Wait

        ' The main window supplies the log, the dock panel and the document and history lists used
        ' once the table is built.
        Dim Win As MainWindow = CType(Application.Current.MainWindow, MainWindow)

        Dim myDoc As New List(Of MyDataClass.MyDocumentClass)
        ' myDoc is filled in SeriesList order with one entry per matched series. Every case below
        ' pairs myDoc(i) with SeriesList(i) by index. The first open series with that name wins,
        ' and a name with no match stops the run with a message.
        For i = 0 To Me.SeriesList.Count - 1
            For j = 0 To My.Application.MyDocuments.Count - 1
                If My.Application.MyDocuments(j).DocumentName = Me.SeriesList(i).Document And My.Application.MyDocuments(j).IsSeries Then
                    myDoc.Add(My.Application.MyDocuments(j))
                    Exit For
                End If
            Next
            ' When the inner loop found nothing, myDoc still holds only i entries: for example on
            ' i = 2 with two matches so far, Count is 2, and 2 <= 2 triggers the message.
            If myDoc.Count <= i Then
                MessageBox.Show("Document " & Me.SeriesList(i).Document & " is no longer open.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                Me.Cursor = Input.Cursors.Arrow
                Return
            End If
        Next

        ' Output layout: column 0 Vertical (Decimal) and column 1 Document (String) are shared by
        ' every case, and each case appends its own statistic columns from index 2.
        If myDoc.Count > 0 Then
            Dim myData As New DataTable
            myData = New DataTable("Series")
            Dim myColumns As DataColumn
            myColumns = New DataColumn("Vertical")
            myColumns.DataType = System.Type.GetType("System.Decimal")
            myData.Columns.Add(myColumns)
            myColumns = New DataColumn("Document")
            myColumns.DataType = System.Type.GetType("System.String")
            myData.Columns.Add(myColumns)

            ' The first profile's document alone supplies the name and source recorded for the new
            ' document and its processing-history entry.
            Dim SerName As String = myDoc(0).DocumentName
            Dim SerSource As String = myDoc(0).DocumentSource

            ' Each source row is read as Item(0) a date and Item(1) a numeric value. Cases 0 to 3
            ' add one row per profile as they go. Cases 4 to 9 first add every row with only the
            ' vertical and name, then fill cells through myData.Rows(i); this works because the
            ' table starts empty and rows are added in myDoc order.
            Select Case Me.cb_Definition.SelectedIndex

                ' Minimum of column 1 over all rows: the first row seeds Min and later rows
                ' replace it only if smaller, so 7, 3, 5 gives 3. A series with no rows leaves Min
                ' at 0.
                Case 0 'Long-term Min
                    myColumns = New DataColumn("Value")
                    myColumns.DataType = System.Type.GetType("System.Decimal")
                    myData.Columns.Add(myColumns)
                    For i = 0 To myDoc.Count - 1
                        Dim Min As Decimal = 0
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            If j = 0 Then
                                Min = CDec(myDoc(i).Document.Rows(j).Item(1))
                            Else
                                If Min > myDoc(i).Document.Rows(j).Item(1) Then Min = CDec(myDoc(i).Document.Rows(j).Item(1))
                            End If
                        Next
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myRows(2) = Min
                        myData.Rows.Add(myRows)
                    Next

                ' Mean of column 1 over all rows, kept as Decimal: 2, 4 and 9 give Sum 15 and
                ' Count 3, so the value is 5.
                Case 1 'Long-term Average
                    myColumns = New DataColumn("Value")
                    myColumns.DataType = System.Type.GetType("System.Decimal")
                    myData.Columns.Add(myColumns)
                    For i = 0 To myDoc.Count - 1
                        Dim Sum As Decimal = 0
                        Dim Count As Long = 0
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Sum += CDec(myDoc(i).Document.Rows(j).Item(1))
                            Count += 1
                        Next
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myRows(2) = Sum / Count
                        myData.Rows.Add(myRows)
                    Next

                ' Mirror of Case 0 with the comparison reversed, so 7, 3, 5 gives 7; a series with
                ' no rows leaves 0.
                Case 2 'Long-term Max
                    myColumns = New DataColumn("Value")
                    myColumns.DataType = System.Type.GetType("System.Decimal")
                    myData.Columns.Add(myColumns)
                    For i = 0 To myDoc.Count - 1
                        Dim Max As Decimal = 0
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            If j = 0 Then
                                Max = CDec(myDoc(i).Document.Rows(j).Item(1))
                            Else
                                If Max < myDoc(i).Document.Rows(j).Item(1) Then Max = CDec(myDoc(i).Document.Rows(j).Item(1))
                            End If
                        Next
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myRows(2) = Max
                        myData.Rows.Add(myRows)
                    Next

                ' One pass gathers sum, count, minimum and maximum and fills three columns, Min,
                ' Avg and Max, at indexes 2 to 4; 7, 3, 5 gives 3, 5 and 7.
                Case 3 'Long-term Range
                    myColumns = New DataColumn("Min")
                    myColumns.DataType = System.Type.GetType("System.Decimal")
                    myData.Columns.Add(myColumns)
                    myColumns = New DataColumn("Avg")
                    myColumns.DataType = System.Type.GetType("System.Decimal")
                    myData.Columns.Add(myColumns)
                    myColumns = New DataColumn("Max")
                    myColumns.DataType = System.Type.GetType("System.Decimal")
                    myData.Columns.Add(myColumns)
                    For i = 0 To myDoc.Count - 1
                        Dim Sum As Decimal = 0
                        Dim Count As Long = 0
                        Dim Min As Decimal = 0
                        Dim Max As Decimal = 0
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Sum += CDec(myDoc(i).Document.Rows(j).Item(1))
                            Count += 1
                            If j = 0 Then
                                Min = CDec(myDoc(i).Document.Rows(j).Item(1))
                            Else
                                If Min > myDoc(i).Document.Rows(j).Item(1) Then Min = CDec(myDoc(i).Document.Rows(j).Item(1))
                            End If
                            If j = 0 Then
                                Max = CDec(myDoc(i).Document.Rows(j).Item(1))
                            Else
                                If Max < myDoc(i).Document.Rows(j).Item(1) Then Max = CDec(myDoc(i).Document.Rows(j).Item(1))
                            End If
                        Next
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myRows(2) = Min
                        myRows(3) = Sum / Count
                        myRows(4) = Max
                        myData.Rows.Add(myRows)
                    Next

                ' The overall year span is taken from each series' first and last row only, so
                ' rows must be in ascending date order; a row dated outside those years would fall
                ' outside myArray. YearMin and YearMax use 0 to mean not set yet.
                Case 4 'Annual Min
                    Dim YearMin As Integer = 0
                    Dim YearMax As Integer = 0
                    For i = 0 To myDoc.Count - 1
                        Dim Date1 As Date = CDate(myDoc(i).Document.Rows(0).Item(0))
                        If YearMin = 0 Then
                            YearMin = Date1.Year
                        Else
                            If Date1.Year < YearMin Then YearMin = Date1.Year
                        End If
                        Date1 = CDate(myDoc(i).Document.Rows(myDoc(i).Document.Rows.Count - 1).Item(0))
                        If YearMax = 0 Then
                            YearMax = Date1.Year
                        Else
                            If Date1.Year > YearMax Then YearMax = Date1.Year
                        End If
                    Next
                    ' One Decimal column per year, named by the year. For series spanning
                    ' 2001–2003 and 1999–2002, columns "1999" to "2003" sit at indexes 2 to 6, so
                    ' year y lands in column 2 + y - YearMin.
                    For i = YearMin To YearMax
                        Dim myColumns2 As DataColumn
                        myColumns2 = New DataColumn(CStr(i))
                        myColumns2.DataType = System.Type.GetType("System.Decimal")
                        myData.Columns.Add(myColumns2)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myData.Rows.Add(myRows)
                    Next
                    For i = 0 To myDoc.Count - 1
                        ' Upper bound YearMax - YearMin gives one slot per year, 5 slots for
                        ' 1999–2003. Slots hold values as text, and Nothing marks a year with no
                        ' row yet, so a year's first row seeds the slot and later rows replace it
                        ' only when smaller.
                        Dim myArray((YearMax - YearMin)) As String
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Dim Date1 As Date = CDate(myDoc(i).Document.Rows(j).Item(0))
                            If myArray(Date1.Year - YearMin) = Nothing Then
                                myArray(Date1.Year - YearMin) = myDoc(i).Document.Rows(j).Item(1)
                            Else
                                If myArray(Date1.Year - YearMin) > myDoc(i).Document.Rows(j).Item(1) Then
                                    myArray(Date1.Year - YearMin) = myDoc(i).Document.Rows(j).Item(1)
                                End If
                            End If
                        Next
                        For j = 0 To myArray.Length - 1
                            ' Years without any row are skipped, so their cells stay DBNull in the
                            ' output row.
                            If myArray(j) <> Nothing Then myData.Rows(i).Item(2 + j) = myArray(j)
                        Next
                    Next

                ' Uses the same year span and columns as Case 4, so the same date-order rule
                ' applies.
                Case 5 'Annual Average
                    Dim YearMin As Integer = 0
                    Dim YearMax As Integer = 0
                    For i = 0 To myDoc.Count - 1
                        Dim Date1 As Date = CDate(myDoc(i).Document.Rows(0).Item(0))
                        If YearMin = 0 Then
                            YearMin = Date1.Year
                        Else
                            If Date1.Year < YearMin Then YearMin = Date1.Year
                        End If
                        Date1 = CDate(myDoc(i).Document.Rows(myDoc(i).Document.Rows.Count - 1).Item(0))
                        If YearMax = 0 Then
                            YearMax = Date1.Year
                        Else
                            If Date1.Year > YearMax Then YearMax = Date1.Year
                        End If
                    Next
                    For i = YearMin To YearMax
                        Dim myColumns2 As DataColumn
                        myColumns2 = New DataColumn(CStr(i))
                        myColumns2.DataType = System.Type.GetType("System.Decimal")
                        myData.Columns.Add(myColumns2)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myData.Rows.Add(myRows)
                    Next
                    For i = 0 To myDoc.Count - 1
                        ' myArray accumulates each year's total and myArray2 counts its rows;
                        ' values 4 and 6 in 2001 give a total of 10 and a count of 2, so the
                        ' "2001" cell gets 5.
                        Dim myArray((YearMax - YearMin)) As String
                        Dim myArray2((YearMax - YearMin)) As Integer
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Dim Date1 As Date = CDate(myDoc(i).Document.Rows(j).Item(0))
                            myArray(Date1.Year - YearMin) += myDoc(i).Document.Rows(j).Item(1)
                            myArray2(Date1.Year - YearMin) += 1
                        Next
                        For j = 0 To myArray2.Length - 1
                            ' Years with no rows keep a count of 0 and are skipped, so their cells
                            ' stay DBNull instead of dividing by zero.
                            If myArray2(j) > 0 Then
                                ' The total is converted with CDbl before dividing, and the Double
                                ' result is stored in a Decimal column.
                                myData.Rows(i).Item(2 + j) = CDbl(myArray(j)) / myArray2(j)
                            End If
                        Next
                    Next

                ' Uses the same span and columns as Case 4; each year's slot keeps the largest
                ' value instead of the smallest.
                Case 6 'Annual Max
                    Dim YearMin As Integer = 0
                    Dim YearMax As Integer = 0
                    For i = 0 To myDoc.Count - 1
                        Dim Date1 As Date = CDate(myDoc(i).Document.Rows(0).Item(0))
                        If YearMin = 0 Then
                            YearMin = Date1.Year
                        Else
                            If Date1.Year < YearMin Then YearMin = Date1.Year
                        End If
                        Date1 = CDate(myDoc(i).Document.Rows(myDoc(i).Document.Rows.Count - 1).Item(0))
                        If YearMax = 0 Then
                            YearMax = Date1.Year
                        Else
                            If Date1.Year > YearMax Then YearMax = Date1.Year
                        End If
                    Next
                    For i = YearMin To YearMax
                        Dim myColumns2 As DataColumn
                        myColumns2 = New DataColumn(CStr(i))
                        myColumns2.DataType = System.Type.GetType("System.Decimal")
                        myData.Columns.Add(myColumns2)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myData.Rows.Add(myRows)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myArray((YearMax - YearMin)) As String
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Dim Date1 As Date = CDate(myDoc(i).Document.Rows(j).Item(0))
                            If myArray(Date1.Year - YearMin) = Nothing Then
                                myArray(Date1.Year - YearMin) = myDoc(i).Document.Rows(j).Item(1)
                            Else
                                If myArray(Date1.Year - YearMin) < myDoc(i).Document.Rows(j).Item(1) Then
                                    myArray(Date1.Year - YearMin) = myDoc(i).Document.Rows(j).Item(1)
                                End If
                            End If
                        Next
                        For j = 0 To myArray.Length - 1
                            If myArray(j) <> Nothing Then myData.Rows(i).Item(2 + j) = myArray(j)
                        Next
                    Next

                ' Twelve Decimal columns, Jan to Dec, at indexes 2 to 13, independent of year, so
                ' each month pools every year of a series.
                Case 7 'Monthly Minimum
                    Dim Months As New List(Of String)
                    Months.Add("Jan")
                    Months.Add("Feb")
                    Months.Add("Mar")
                    Months.Add("Apr")
                    Months.Add("May")
                    Months.Add("Jun")
                    Months.Add("Jul")
                    Months.Add("Aug")
                    Months.Add("Sep")
                    Months.Add("Oct")
                    Months.Add("Nov")
                    Months.Add("Dec")
                    For i = 0 To 11
                        Dim myColumns2 As DataColumn
                        myColumns2 = New DataColumn(Months(i))
                        myColumns2.DataType = System.Type.GetType("System.Decimal")
                        myData.Columns.Add(myColumns2)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myData.Rows.Add(myRows)
                    Next
                    For i = 0 To myDoc.Count - 1
                        ' Indexed by Date1.Month - 1, so a March date goes to slot 2 and column 4
                        ' "Mar". As in the annual cases, Nothing marks a month not seen yet and
                        ' its first value seeds the minimum.
                        Dim myArray(11) As String
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Dim Date1 As Date = CDate(myDoc(i).Document.Rows(j).Item(0))
                            If myArray(Date1.Month - 1) = Nothing Then
                                myArray(Date1.Month - 1) = myDoc(i).Document.Rows(j).Item(1)
                            Else
                                If myArray(Date1.Month - 1) > myDoc(i).Document.Rows(j).Item(1) Then
                                    myArray(Date1.Month - 1) = myDoc(i).Document.Rows(j).Item(1)
                                End If
                            End If
                        Next
                        For j = 0 To 11
                            If myArray(j) <> Nothing Then myData.Rows(i).Item(2 + j) = myArray(j)
                        Next
                    Next


                ' Same month columns as Case 7; each month keeps a total and a row count, and the
                ' cell gets total divided by count, so March values 1, 2 and 6 from different
                ' years give 3.
                Case 8 'Monthly Average
                    Dim Months As New List(Of String)
                    Months.Add("Jan")
                    Months.Add("Feb")
                    Months.Add("Mar")
                    Months.Add("Apr")
                    Months.Add("May")
                    Months.Add("Jun")
                    Months.Add("Jul")
                    Months.Add("Aug")
                    Months.Add("Sep")
                    Months.Add("Oct")
                    Months.Add("Nov")
                    Months.Add("Dec")
                    For i = 0 To 11
                        Dim myColumns2 As DataColumn
                        myColumns2 = New DataColumn(Months(i))
                        myColumns2.DataType = System.Type.GetType("System.Decimal")
                        myData.Columns.Add(myColumns2)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myData.Rows.Add(myRows)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myArray(11) As String
                        Dim myArray2(11) As Integer
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Dim Date1 As Date = CDate(myDoc(i).Document.Rows(j).Item(0))
                            myArray(Date1.Month - 1) += myDoc(i).Document.Rows(j).Item(1)
                            myArray2(Date1.Month - 1) += 1
                        Next
                        For j = 0 To 11
                            If myArray2(j) > 0 Then myData.Rows(i).Item(2 + j) = CDbl(myArray(j)) / myArray2(j)
                        Next
                    Next

                ' Same as Case 7, except each month keeps its largest value.
                Case 9 'Monthly Maximum
                    Dim Months As New List(Of String)
                    Months.Add("Jan")
                    Months.Add("Feb")
                    Months.Add("Mar")
                    Months.Add("Apr")
                    Months.Add("May")
                    Months.Add("Jun")
                    Months.Add("Jul")
                    Months.Add("Aug")
                    Months.Add("Sep")
                    Months.Add("Oct")
                    Months.Add("Nov")
                    Months.Add("Dec")
                    For i = 0 To 11
                        Dim myColumns2 As DataColumn
                        myColumns2 = New DataColumn(Months(i))
                        myColumns2.DataType = System.Type.GetType("System.Decimal")
                        myData.Columns.Add(myColumns2)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myRows As DataRow
                        myRows = myData.NewRow
                        myRows(0) = Me.SeriesList(i).Value
                        myRows(1) = Me.SeriesList(i).Document
                        myData.Rows.Add(myRows)
                    Next
                    For i = 0 To myDoc.Count - 1
                        Dim myArray(11) As String
                        For j = 0 To myDoc(i).Document.Rows.Count - 1
                            Dim Date1 As Date = CDate(myDoc(i).Document.Rows(j).Item(0))
                            If myArray(Date1.Month - 1) = Nothing Then
                                myArray(Date1.Month - 1) = myDoc(i).Document.Rows(j).Item(1)
                            Else
                                If myArray(Date1.Month - 1) < myDoc(i).Document.Rows(j).Item(1) Then
                                    myArray(Date1.Month - 1) = myDoc(i).Document.Rows(j).Item(1)
                                End If
                            End If
                        Next
                        For j = 0 To 11
                            If myArray(j) <> Nothing Then myData.Rows(i).Item(2 + j) = myArray(j)
                        Next
                    Next


            End Select

            ' A document is built and opened only if the chosen case produced rows; otherwise
            ' control falls through to the cursor reset after this block.
            If myData.Rows.Count > 0 Then

                ' DocNum is the counter plus one, and the counter is then raised, so both agree:
                ' with the counter at 6, DocNum is 7 and the name is "ProfileInTime.7".
                Dim DocNum As Integer = My.Application.PocitadloDocumentov + 1
                My.Application.PocitadloDocumentov += 1
                Dim Num As String = "ProfileInTime." & CStr(DocNum)

                ' Label for the chosen index, in the same order as the computation cases above; it
                ' is stored with the new document.
                Dim Def As String = ""
                Select Case Me.cb_Definition.SelectedIndex
                    Case 0
                        Def = "Long-term Min"
                    Case 1
                        Def = "Long-term Avg"
                    Case 2
                        Def = "Long-term Max"
                    Case 3
                        Def = "Long-term Range"
                    Case 4
                        Def = "Annual Min"
                    Case 5
                        Def = "Annual Avg"
                    Case 6
                        Def = "Annual Max"
                    Case 7
                        Def = "Monthly Min"
                    Case 8
                        Def = "Monthly Avg"
                    Case 9
                        Def = "Monthly Max"
                    Case 10
                        Def = "Average Daily Courses"
                End Select
                ' The new document carries DocNum, the generated name, the first profile's source
                ' and name, the function tag, the label, the creation time and the result table,
                ' and is then added to the shared document list.
                Dim mDoc As New MyDataClass.MyDocumentClass(DocNum, False, "Created", False, Nothing, Num, SerSource, "Functions.ProfileInTime", Def, Date.Now, "", SerName, myData)
                My.Application.MyDocuments.Add(mDoc)
                ' The history entry links the first profile's document name to the new document
                ' under the same DocNum.
                Dim myProcess As New MyDataClass.MyProcessingClass(DocNum, SerName, "Functions.ProfileInTime", mDoc.DocumentName)
                My.Application.ProcessingHistory.Add(myProcess)
                Win.Log_Reload("OK", "Functions.ProfileInTime")


                Dim WContent As New WindowContent
                ' WindowContent and the dock tab both carry DocumentID in Tag, which ties the tab
                ' to the document record.
                WContent.Tag = mDoc.DocumentID

                Dim newDoc As New AvalonDock.DocumentContent
                newDoc.Title = mDoc.DocumentName
                newDoc.Tag = mDoc.DocumentID
                If mDoc.DocumentType = "Opened" Then
                    newDoc.Icon = New Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
                Else
                    newDoc.Icon = New Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
                End If
                newDoc.Content = WContent
                ' The tab is shown in the main window's dock panel, then ZobrazData is called with
                ' the same ID, and only then does the tab take focus.
                newDoc.Show(Win.myDockPanel)
                WContent.ZobrazData(mDoc.DocumentID)
                newDoc.Focus()


                ' Closing, a change of active document and initialization each call
                ' RibbonCommand_Window_CloseContextual on the main window.
                AddHandler newDoc.Closing, Sub()
                                               Win.RibbonCommand_Window_CloseContextual()
                                           End Sub
                AddHandler newDoc.IsActiveDocumentChanged, Sub()
                                                               Win.RibbonCommand_Window_CloseContextual()
                                                           End Sub
                AddHandler newDoc.Initialized, Sub()
                                                   Win.RibbonCommand_Window_CloseContextual()
                                               End Sub

                ' Reloading makes the new document and its history entry appear in the main
                ' window's lists.
                Win.DocumentList.Reload()
                Win.ProcessesHistory.Reload()

                ' The cursor is reset here so the window is back to normal before a possible
                ' auto-close.
                Me.Cursor = Input.Cursors.Arrow

                ' The window closes only when the application's FormAutoClose setting is on;
                ' otherwise the profiles stay for another run.
                If My.Application.FormAutoClose Then Me.Close()
            End If

        End If

        ' Also reached when no output row was built.
        Me.Cursor = Input.Cursors.Arrow


    End Sub

End Class

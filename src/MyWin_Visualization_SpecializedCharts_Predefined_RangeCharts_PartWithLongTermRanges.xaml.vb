' Builds a "long-term range" view in which one time series is drawn inside a min/max band taken
' from a second document. Loading the window fills both document pickers with the names of series
' documents. Picking a display document presets the time span from its first and last rows. The
' calculate button (or F5) groups the range document's rows into buckets by day of year, week,
' month or one bucket for everything, and takes the smallest and largest value of each bucket.
' Each displayed row inside the span is then paired with its bucket's bounds, and the result is
' either stored as a new document or drawn as a range-plus-line chart.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Forms.DataVisualization.Charting

''' <summary>
''' The window keeps no fields of its own. Every handler reads the shared My.Application.MyDocuments
''' list and the main window, so the results depend on what is loaded when the handler runs.
''' </summary>
Public Class MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_PartWithLongTermRanges

   'Vypnutie okna

   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

      ' Closing needs no cleanup because nothing built here is held by the window; created
      ' documents and panes already belong to the main window.
      Me.Close()

   End Sub

   'Pohyb po jednotlivých častiach okna

   Private Sub MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_PartWithLongTermRanges_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyDown

      'Zatvorenie okna

      If e.Key = Key.Escape Then Me.Close()

      'Spustenie výpočtu

      If e.Key = Key.F5 Then Button1_Click(Nothing, Nothing)

   End Sub

   'Načítanie okna

   Private Sub MyWin_Visualization_SpecializedCharts_Predefined_RangeCharts_PartWithLongTermRanges_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

      'Definovanie zoznamu načítaných dátových radov

      Dim loadedseries As New List(Of String)

      ' Only documents flagged as series are offered. Their names are then the only link back to
      ' the data, because later lookups search the shared list by DocumentName.
      For k = 0 To My.Application.MyDocuments.Count - 1

         ' The list is built once at load and is a plain List, so documents added while this
         ' window is open do not show up until it is reopened.
         If My.Application.MyDocuments.Item(k).IsSeries Then loadedseries.Add(My.Application.MyDocuments.Item(k).DocumentName)

      Next k

      'Načítanie dostupných dokumentov

      Me.cb_Document.ItemsSource = loadedseries

      ' Both pickers get the same names. The range source may therefore be the displayed document
      ' itself, which makes the band that series' own long-term envelope.
      Me.cb_DocumentRanges.ItemsSource = loadedseries

   End Sub

   'Spustenie výpočtu

   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click

      'Kontrola zdrojového dokumentu

      If Me.cb_Document.SelectedIndex < 0 Then

         ' The checks run in a fixed order. The first failure shows its message and returns before
         ' the cursor or any document is touched, so a failed check leaves no partial result.
         Windows.MessageBox.Show("Select document for displaying.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

         Exit Sub

      End If

      'Kontrola zdrojového dokumentu rozmedzia

      If Me.cb_DocumentRanges.SelectedIndex < 0 Then

         Windows.MessageBox.Show("Select document for ranges generation.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

         Exit Sub

      End If

      'Kontrola zdrojového dokumentu rozmedzia

      If Me.cb_RangesTye.SelectedIndex < 0 Then

         ' The selected index of cb_RangesTye picks the bucket scheme used by both Select Case
         ' blocks below: 0 = day of year, 1 = week of year, 2 = month, 3 = a single bucket.
         Windows.MessageBox.Show("Select ranges type.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

         Exit Sub

      End If

      'Kontrola počiatočného dátumu

      If Me.tpc_Start.Value Is Nothing Then

         ' Both bounds are needed because the row filter compares every date against them; a
         ' Nothing value would make that comparison meaningless.
         Windows.MessageBox.Show("Define the start of time span.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

         Exit Sub

      End If

      'Kontrola konečného dátumu

      If Me.tpc_End.Value Is Nothing Then

         Windows.MessageBox.Show("Define the end of time span.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

         Exit Sub

      End If

      'Definovanie kurzora

      Me.Cursor = Cursors.Wait

      'Výpočet ak je zvolená voľba be vizualizácie

      If Me.chck_InvidualDoc.IsChecked = True Then

         'Napojenie na hlavné okno

         Dim Window As MainWindow = CType(Windows.Application.Current.MainWindow, MainWindow)

         'Definovanie novej inštancie dátovej tabuľky

         Dim myDataTable_src As New DataTable

         'Definovanie názvu dokumetnu

         Dim myName As String = ""

         'Definovanie nového zdroja dokumentu

         Dim mySource As String = ""

         'Definovanie nového stĺpca dátumu

         myDataTable_src = New DataTable("Series")

         ' Column order matters: rows are later filled by index, with 0 = Date, 1 = Value, 2 = Min
         ' and 3 = Max, so reordering these additions would mislabel the data.
         Dim myColumn_Date As New DataColumn("Date")

         myColumn_Date.DataType = Type.GetType("System.DateTime")

         myDataTable_src.Columns.Add(myColumn_Date)

         'Definovanie nového stĺpca hodnôt

         Dim myColumn_Value As New DataColumn("Value")

         myColumn_Value.DataType = Type.GetType("System.Decimal")

         myDataTable_src.Columns.Add(myColumn_Value)

         'Definovanie nového stĺpca minimálnych hodnôt

         Dim myColumn_Min As New DataColumn("Min")

         myColumn_Min.DataType = Type.GetType("System.Decimal")

         myDataTable_src.Columns.Add(myColumn_Min)

         'Definovanie nového stĺpca maximálnych hodnôt

         Dim myColumn_Max As New DataColumn("Max")

         myColumn_Max.DataType = Type.GetType("System.Decimal")

         myDataTable_src.Columns.Add(myColumn_Max)

         'Zisťovanie dokumentu - zdroja - časový rad

         Dim SourceDocument As New MyDataClass.MyDocumentClass

         ' The lookup is by name and the first match wins, so two documents sharing a name always
         ' resolve to the one earlier in the list.
         For k = 0 To My.Application.MyDocuments.Count - 1

            If My.Application.MyDocuments.Item(k).DocumentName = Me.cb_Document.SelectedItem.ToString Then

               SourceDocument = My.Application.MyDocuments.Item(k)

               Exit For

            End If

         Next k

         'Zisťovanie dokumentu - zdroja rozmedzia

         Dim SourceRangeDocument As New MyDataClass.MyDocumentClass

         ' This is the same name lookup for the range source. Only its column 0 (date) and column
         ' 1 (value) are read later.
         For k = 0 To My.Application.MyDocuments.Count - 1

            If My.Application.MyDocuments.Item(k).DocumentName = Me.cb_DocumentRanges.SelectedItem.ToString Then

               SourceRangeDocument = My.Application.MyDocuments.Item(k)

               Exit For

            End If

         Next k

         'Naplnenie novo vytvoreného radu hodnotami dátumu a meranej veličiny

         If Not IsNothing(SourceDocument) And Not IsNothing(SourceRangeDocument) Then

            ' Only the displayed document's IsSeries flag is tested here. The range document is
            ' trusted to have a date in column 0 and a numeric value in column 1.
            If SourceDocument.IsSeries Then

               Dim rangeValueMin() As Decimal

               Dim rangeValueMax() As Decimal

               ' Each case fills rangeValueMin and rangeValueMax so that slot i holds the bounds
               ' for bucket i. The row loop below must use the same index formula, or bounds would
               ' be paired with the wrong dates.
               Select Case Me.cb_RangesTye.SelectedIndex

                  ' There are 366 day slots so that day 366 of a leap year has a slot; a date's
                  ' slot is DayOfYear - 1.
                  Case 0

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 366)

                     Array.Resize(rangeValueMax, 366)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     For j = 0 To 365

                        ' The flag marks the first row of the bucket, so a row value of 0 takes
                        ' part in the comparison like any other value.
                        Dim myValue1 As Decimal = 0

                        Dim myValue2 As Decimal = 0

                        Dim hasValue As Boolean = False

                        ' Every bucket rescans the whole range document, so the work grows as
                        ' bucket count times row count, which for daily buckets is 366 passes.
                        For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                           Dim myDate As Date = SourceRangeDocument.Document.Rows.Item(k).Item(0)

                           ' The test is the same as DayOfYear = j + 1. For example, 1 March has
                           ' DayOfYear 60 in a common year and goes to slot 59, but 61 in a leap
                           ' year and goes to slot 60, so the same calendar date from different
                           ' years can fall into neighbouring buckets.
                           If myDate.DayOfYear > j And myDate.DayOfYear <= j + 1 Then

                              ' The first matching row seeds both bounds, and later rows only
                              ' lower the minimum or raise the maximum. For example, values 5, 3
                              ' and 8 give min 3 and max 8.
                              If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              hasValue = True

                           End If

                        Next k

                        ' A bucket with no rows keeps the array default of 0 for both bounds.
                        If hasValue Then

                           ' Slots whose bucket had no rows are never written and keep 0 for both
                           ' bounds, so dates in such buckets get a flat band at zero.
                           rangeValueMin(j) = myValue1 : rangeValueMax(j) = myValue2

                        End If

                     Next j

                  ' Week buckets use DatePart with its default rules (weeks start on Sunday, and
                  ' week 1 is the week containing 1 January). That yields weeks 1 to 54, which is
                  ' why there are 54 slots.
                  Case 1

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 54)

                     Array.Resize(rangeValueMax, 54)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     For j = 0 To 53

                        Dim myValue1 As Decimal = 0

                        Dim myValue2 As Decimal = 0

                        Dim hasValue As Boolean = False

                        For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                           Dim myDate As Date = SourceRangeDocument.Document.Rows.Item(k).Item(0)

                           ' DatePart is evaluated twice per row, but the test still reduces to
                           ' week = j + 1. For example, 1 January is always week 1 and goes to
                           ' slot 0.
                           If DatePart(DateInterval.WeekOfYear, myDate) > j And DatePart(DateInterval.WeekOfYear, myDate) <= j + 1 Then

                              If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              hasValue = True

                           End If

                        Next k

                        If hasValue Then

                           rangeValueMin(j) = myValue1 : rangeValueMax(j) = myValue2

                        End If

                     Next j

                  ' Month buckets use Month - 1 as the slot. For example, a July reading (Month 7)
                  ' lands in slot 6.
                  Case 2

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 12)

                     Array.Resize(rangeValueMax, 12)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     For j = 0 To 11

                        Dim myValue1 As Decimal = 0

                        Dim myValue2 As Decimal = 0

                        Dim hasValue As Boolean = False

                        For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                           Dim myDate As Date = SourceRangeDocument.Document.Rows.Item(k).Item(0)

                           If myDate.Month > j And myDate.Month <= j + 1 Then

                              If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              hasValue = True

                           End If

                        Next k

                        If hasValue Then

                           rangeValueMin(j) = myValue1 : rangeValueMax(j) = myValue2

                        End If

                     Next j

                  ' One bucket covers the whole range document with no date test, so every
                  ' displayed row gets the same overall min and max.
                  Case 3

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 1)

                     Array.Resize(rangeValueMax, 1)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     Dim myValue1 As Decimal = 0

                     Dim myValue2 As Decimal = 0

                     Dim hasValue As Boolean = False

                     ' All rows of the range document count here, whatever their date; only the
                     ' displayed rows are limited to the time span.
                     For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                        If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        hasValue = True

                     Next k

                     If hasValue Then

                        ' If the range document has no rows, hasValue stays False and slot 0 keeps
                        ' 0 for both bounds.
                        rangeValueMin(0) = myValue1 : rangeValueMax(0) = myValue2

                     End If

               End Select

               'Definovanie názvu dokumetnu

               myName = SourceDocument.DocumentName

               'Definovanie nového zdroja dokumentu

               mySource = SourceDocument.DocumentSource

               ' Rows of the displayed document are copied only when their date lies within the
               ' chosen span. The band values come from the range document as computed above, not
               ' from the span.
               For k = 0 To SourceDocument.Document.Rows.Count - 1

                  Dim itemDate As Date = SourceDocument.Document.Rows.Item(k).Item(0)

                  ' Both ends of the span are inclusive, so rows dated exactly at the start or the
                  ' end are kept.
                  If itemDate >= Me.tpc_Start.Value And itemDate <= Me.tpc_End.Value Then

                     'Pridávanie nových záznamov do tabuľky

                     Dim newRow As DataRow

                     newRow = myDataTable_src.NewRow()

                     newRow(0) = itemDate

                     newRow(1) = SourceDocument.Document.Rows.Item(k).Item(1)

                     ' Each row's date is mapped to a slot with the same formula used to fill that
                     ' slot. For example, in month mode 15 July 2020 reads slot 6 of both arrays.
                     Select Case Me.cb_RangesTye.SelectedIndex

                        Case 0

                           ' A slot that received no range rows yields 0 for both Min and Max
                           ' here, as noted above.
                           newRow(2) = rangeValueMin(itemDate.DayOfYear - 1)

                           newRow(3) = rangeValueMax(itemDate.DayOfYear - 1)

                        Case 1

                           newRow(2) = rangeValueMin(DatePart(DateInterval.WeekOfYear, itemDate) - 1)

                           newRow(3) = rangeValueMax(DatePart(DateInterval.WeekOfYear, itemDate) - 1)

                        Case 2

                           newRow(2) = rangeValueMin(itemDate.Month - 1)

                           newRow(3) = rangeValueMax(itemDate.Month - 1)

                        Case 3

                           newRow(2) = rangeValueMin(0)

                           newRow(3) = rangeValueMax(0)

                     End Select

                     myDataTable_src.Rows.Add(newRow)

                  End If

               Next k

            Else

               ' In the non-series case the table stays empty, so the block that creates a
               ' document is skipped and only the error is shown and logged.
               Windows.MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges) Selected document (" & SourceDocument.DocumentName & ") is not time series.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

               Window.Log_Reload("Error", "(Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges) Selected document (" & SourceDocument.DocumentName & ") is not time series.")

            End If

         End If

         'Definovanie nového dokumentu a jeho pridanie

         If myDataTable_src.Rows.Count > 0 Then

            'Zisťovanie identifikačného čísla

            Dim myID As Integer = My.Application.PocitadloDocumentov + 1

            ' The new ID is one past the shared counter, and the counter is advanced right away,
            ' so the next document created anywhere gets the next number.
            My.Application.PocitadloDocumentov += 1

            'Definovanie nového názvu

            Dim nName As String = ""

            ' The name keeps the source name up to its first dot and appends the new ID. For
            ' example, source "Flow.3" with ID 7 gives "Flow.7".
            nName = myName.Split(".")(0) & "." & CType(myID, String)

            ' The new document carries the original source name and the operation name, which the
            ' processing history below also records.
            Dim myDocument As New MyDataClass.MyDocumentClass(myID, False, "Created", False, Nothing, nName, mySource, "Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges", "", Date.Now, "", myName, myDataTable_src)

            My.Application.MyDocuments.Add(myDocument)

            'Vytvorenie novej inštancie spracovania dátového radu

            Dim mySourceAllocation As New MyDataClass.MyProcessingClass(myID, myName, "Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges", myDocument.DocumentName)

            ' The history entry links the new document's ID and name to the source name and the
            ' operation that produced it.
            My.Application.ProcessingHistory.Add(mySourceAllocation)

            'Záznam o operácií do logov

            Window.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges")

            'Vytvorenie nového okna - nového dokumentu

            Dim dWindow As New WindowContent

            ' Both the content control and the dock pane are tagged with the document ID; other
            ' handlers can use it to find which document a pane shows.
            dWindow.Tag = myDocument.DocumentID

            Dim myNewDoc As New AvalonDock.DocumentContent

            myNewDoc.Title = myDocument.DocumentName

            myNewDoc.Tag = myDocument.DocumentID

            ' The icon is chosen from the new document's type.
            If myDocument.DocumentType = "Opened" Then

               myNewDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))

            Else

               myNewDoc.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))

            End If

            myNewDoc.Content = dWindow

            ' The pane is docked into the main window's dock panel, and then its content is filled
            ' from the document with this ID, which is already in the shared list.
            myNewDoc.Show(Window.myDockPanel)

            dWindow.ZobrazData(myDocument.DocumentID)

            myNewDoc.Focus()

            'Pridávanie udalosti

            AddHandler myNewDoc.Closing, AddressOf Window.RibbonCommand_Window_CloseContextual

            ' All three pane events route to the same main-window handler.
            AddHandler myNewDoc.IsActiveDocumentChanged, AddressOf Window.RibbonCommand_Window_CloseContextual

            AddHandler myNewDoc.Initialized, AddressOf Window.RibbonCommand_Window_CloseContextual

            'Aktualizácia zoznamu a histórie spracovania

            Window.DocumentList.Reload()

            ' The document list and processing history panels are reloaded so the new document and
            ' its history entry appear.
            Window.ProcessesHistory.Reload()

         End If

         'Definovanie kurzora

         Me.Cursor = Cursors.Wait

         ' This runs whether or not a document was created, so with FormAutoClose set the window
         ' also closes after a run that produced nothing.
         If My.Application.FormAutoClose = True Then Me.Close()

      Else

         'Výpočet ak je zvolená voľba priblíženej vizualizácie

         'Inicializácia vizualizacie

         Dim myVisualizationWindow As New MyVisualization

         'Napojenie na hlavné okno

         Dim Window As MainWindow = CType(Windows.Application.Current.MainWindow, MainWindow)

         'Definovanie názvu dokumetnu

         Dim myName As String = ""

         'Definovanie nového zdroja dokumentu

         Dim mySource As String = ""

         'Zisťovanie dokumentu - zdroja - časový rad

         Dim SourceDocument As New MyDataClass.MyDocumentClass

         ' The chart branch repeats the same lookups and bucket calculation as the document
         ' branch. A change to one must be mirrored in the other to keep both outputs consistent.
         For k = 0 To My.Application.MyDocuments.Count - 1

            If My.Application.MyDocuments.Item(k).DocumentName = Me.cb_Document.SelectedItem.ToString Then

               SourceDocument = My.Application.MyDocuments.Item(k)

               Exit For

            End If

         Next k

         'Zisťovanie dokumentu - zdroja rozmedzia

         Dim SourceRangeDocument As New MyDataClass.MyDocumentClass

         For k = 0 To My.Application.MyDocuments.Count - 1

            If My.Application.MyDocuments.Item(k).DocumentName = Me.cb_DocumentRanges.SelectedItem.ToString Then

               SourceRangeDocument = My.Application.MyDocuments.Item(k)

               Exit For

            End If

         Next k

         'Naplnenie novo vytvoreného radu hodnotami dátumu a meranej veličiny

         If Not IsNothing(SourceDocument) And Not IsNothing(SourceRangeDocument) Then

            If SourceDocument.IsSeries Then

               Dim rangeValueMin() As Decimal

               Dim rangeValueMax() As Decimal

               ' This is the same four-way bucket calculation as above, with the same slot
               ' formulas and the same zero default for empty buckets.
               Select Case Me.cb_RangesTye.SelectedIndex

                  Case 0

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 366)

                     Array.Resize(rangeValueMax, 366)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     For j = 0 To 365

                        Dim myValue1 As Decimal = 0

                        Dim myValue2 As Decimal = 0

                        Dim hasValue As Boolean = False

                        For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                           Dim myDate As Date = SourceRangeDocument.Document.Rows.Item(k).Item(0)

                           If myDate.DayOfYear > j And myDate.DayOfYear <= j + 1 Then

                              If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              hasValue = True

                           End If

                        Next k

                        If hasValue Then

                           rangeValueMin(j) = myValue1 : rangeValueMax(j) = myValue2

                        End If

                     Next j

                  Case 1

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 54)

                     Array.Resize(rangeValueMax, 54)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     For j = 0 To 53

                        Dim myValue1 As Decimal = 0

                        Dim myValue2 As Decimal = 0

                        Dim hasValue As Boolean = False

                        For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                           Dim myDate As Date = SourceRangeDocument.Document.Rows.Item(k).Item(0)

                           If DatePart(DateInterval.WeekOfYear, myDate) > j And DatePart(DateInterval.WeekOfYear, myDate) <= j + 1 Then

                              If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              hasValue = True

                           End If

                        Next k

                        If hasValue Then

                           rangeValueMin(j) = myValue1 : rangeValueMax(j) = myValue2

                        End If

                     Next j

                  Case 2

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 12)

                     Array.Resize(rangeValueMax, 12)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     For j = 0 To 11

                        Dim myValue1 As Decimal = 0

                        Dim myValue2 As Decimal = 0

                        Dim hasValue As Boolean = False

                        For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                           Dim myDate As Date = SourceRangeDocument.Document.Rows.Item(k).Item(0)

                           If myDate.Month > j And myDate.Month <= j + 1 Then

                              If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                              hasValue = True

                           End If

                        Next k

                        If hasValue Then

                           rangeValueMin(j) = myValue1 : rangeValueMax(j) = myValue2

                        End If

                     Next j

                  Case 3

                     'Definovanie rozsahu na zisťovanie rozmedzí hodnoty

                     Array.Resize(rangeValueMin, 1)

                     Array.Resize(rangeValueMax, 1)

                     'Zisťovanie hodnôt pre definovanie rozsahov

                     Dim myValue1 As Decimal = 0

                     Dim myValue2 As Decimal = 0

                     Dim hasValue As Boolean = False

                     For k = 0 To SourceRangeDocument.Document.Rows.Count - 1

                        If Not hasValue Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        If myValue1 > SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue1 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        If Not hasValue Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        If myValue2 < SourceRangeDocument.Document.Rows.Item(k).Item(1) Then myValue2 = SourceRangeDocument.Document.Rows.Item(k).Item(1)

                        hasValue = True

                     Next k

                     If hasValue Then

                        rangeValueMin(0) = myValue1 : rangeValueMax(0) = myValue2

                     End If

               End Select

               ' The chart comes from the new visualization control, and everything is configured
               ' in code: a hidden legend, a hidden title and one chart area that allows zoom and
               ' scroll.
               Dim myChart As Chart = myVisualizationWindow.myChart

               'Vytvorenie hlavnej legendy

               myChart.Legends.Add("Main Legend")

               ' Series below still refer to "Main Legend" by name, so the legend must exist even
               ' though it is disabled.
               myChart.Legends.Item(0).Enabled = False

               'Vytvorenie hlavného nadpisu

               myChart.Titles.Add("Main Title")

               myChart.Titles.Item(0).Text = "Main Chart Title"

               myChart.Titles.Item(0).Visible = False

               'Vytvorenie hlavnej chart area

               myChart.ChartAreas.Add("Main Chart Area")

               myChart.ChartAreas.Item(0).Visible = True

               myChart.ChartAreas.Item(0).AxisX.MajorGrid.LineColor = Drawing.Color.WhiteSmoke

               myChart.ChartAreas.Item(0).AxisY.MajorGrid.LineColor = Drawing.Color.WhiteSmoke

               myChart.ChartAreas.Item(0).CursorX.AutoScroll = True

               ' User selection on a zoomable axis lets a drag on the plot zoom to the selected X
               ' range, and the scroll bar then appears for panning.
               myChart.ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = True

               myChart.ChartAreas.Item(0).CursorX.LineColor = Drawing.Color.DarkGray

               myChart.ChartAreas.Item(0).CursorX.Interval = myChart.ChartAreas.Item(0).AxisX.Minimum

               myChart.ChartAreas.Item(0).AxisX.ScaleView.Zoomable = True

               myChart.ChartAreas.Item(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender

               myChart.ChartAreas.Item(0).CursorY.AutoScroll = True

               ' The same selection and zoom settings are applied to the Y axis, so vertical
               ' zooming works the same way.
               myChart.ChartAreas.Item(0).CursorY.IsUserSelectionEnabled = True

               myChart.ChartAreas.Item(0).CursorY.LineColor = Drawing.Color.DarkGray

               myChart.ChartAreas.Item(0).CursorY.Interval = myChart.ChartAreas.Item(0).AxisY.Minimum

               myChart.ChartAreas.Item(0).AxisY.ScaleView.Zoomable = True

               myChart.ChartAreas.Item(0).AxisY.ScrollBar.ButtonColor = Drawing.Color.Lavender

               myChart.ChartAreas.Item(0).CursorX.AutoScroll = True

               myChart.ChartAreas.Item(0).CursorX.IsUserSelectionEnabled = True

               myChart.ChartAreas.Item(0).CursorX.LineColor = Drawing.Color.DarkGray

               myChart.ChartAreas.Item(0).CursorX.Interval = myChart.ChartAreas.Item(0).AxisX.Minimum = 1

               myChart.ChartAreas.Item(0).AxisX.ScaleView.Zoomable = True

               myChart.ChartAreas.Item(0).AxisX.ScrollBar.ButtonColor = Drawing.Color.Lavender

               'Vytváranie dát

               myChart.Series.Add("Range")

               ' Series 0 is the band and series 1 is the measured line. The line is added second,
               ' so it is drawn on top of the band.
               myChart.Series.Add(Me.cb_Document.SelectedItem.ToString)

               ' A Range series needs two Y values per point (low and high), which the
               ' three-argument AddXY below supplies.
               myChart.Series.Item(0).ChartType = SeriesChartType.Range

               ' The tooltip uses chart keywords that are replaced per point: #SERIESNAME, #VALX
               ' and #VAL; the \n sequences become line breaks.
               myChart.Series.Item(0).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"

               myChart.Series.Item(0).Legend = "Main Legend"

               ' FastLine draws without per-point styling, which keeps long series quick to
               ' render.
               myChart.Series.Item(1).ChartType = SeriesChartType.FastLine

               myChart.Series.Item(1).ToolTip = "Series:     #SERIESNAME\nX:            #VALX\nY:            #VAL"

               myChart.Series.Item(1).Legend = "Main Legend"

               ' Only rows inside the span become points, and each date is mapped to a bucket
               ' exactly as in the document branch.
               For k = 0 To SourceDocument.Document.Rows.Count - 1

                  Dim value As Decimal = 0

                  Dim valueMin As Decimal = 0

                  Dim valueMax As Decimal = 0

                  Dim itemDate As Date = SourceDocument.Document.Rows.Item(k).Item(0)

                  If itemDate >= Me.tpc_Start.Value And itemDate <= Me.tpc_End.Value Then

                     value = SourceDocument.Document.Rows.Item(k).Item(1)

                     Select Case Me.cb_RangesTye.SelectedIndex

                        Case 0

                           valueMin = rangeValueMin(itemDate.DayOfYear - 1)

                           valueMax = rangeValueMax(itemDate.DayOfYear - 1)

                        Case 1

                           valueMin = rangeValueMin(DatePart(DateInterval.WeekOfYear, itemDate) - 1)

                           valueMax = rangeValueMax(DatePart(DateInterval.WeekOfYear, itemDate) - 1)

                        Case 2

                           valueMin = rangeValueMin(itemDate.Month - 1)

                           valueMax = rangeValueMax(itemDate.Month - 1)

                        Case 3

                           valueMin = rangeValueMin(0)

                           valueMax = rangeValueMax(0)

                     End Select

                     ' Both series get a point at the same X, so the band and the line stay
                     ' aligned date by date.
                     myChart.Series.Item(0).Points.AddXY(itemDate, valueMin, valueMax)

                     myChart.Series.Item(1).Points.AddXY(itemDate, value)

                  End If

               Next k

            Else

               ' In this case no points are added, but the empty visualization pane below is still
               ' created and shown.
               Windows.MessageBox.Show("(Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges) Selected document (" & SourceDocument.DocumentName & ") is not time series.", "Error", Windows.MessageBoxButton.OK, MessageBoxImage.Error)

               Window.Log_Reload("Error", "(Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges) Selected document (" & SourceDocument.DocumentName & ") is not time series.")

            End If

         End If

         'Vytvorenie nového okna - visualizácie

         Dim myNewVisualization As New AvalonDock.DocumentContent

         ' The pane is created after the If block, so it opens for every run that passes the input
         ' checks, even when the chart is empty.
         myNewVisualization.Title = "Visualization"

         myNewVisualization.Icon = New System.Windows.Media.Imaging.BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))

         myNewVisualization.Content = myVisualizationWindow

         myNewVisualization.Show(Window.myDockPanel)

         myNewVisualization.Focus()

         'Pridávanie udalosti

         AddHandler myNewVisualization.Closing, AddressOf Window.RibbonCommand_Window_CloseContextual

         AddHandler myNewVisualization.IsActiveDocumentChanged, AddressOf Window.RibbonCommand_Window_CloseContextual

         ' These are the same three event hookups as for document panes.
         AddHandler myNewVisualization.Initialized, AddressOf Window.RibbonCommand_Window_CloseContextual

         'Záznam o operácií do logov

         Window.Log_Reload("OK", "Visualization.SpecializedCharts.Predefined.RangeCharts.PartWithLongTermRanges")

         'Definovanie kurzora

         Me.Cursor = Cursors.Arrow

         ' Auto-close applies here too, after the pane has been shown.
         If My.Application.FormAutoClose = True Then Me.Close()

      End If

      'Definovanie kurzora

      Me.Cursor = Cursors.Arrow

   End Sub

   'Inicializácia

   Public Sub New()

      ' Toto volanie je vyžadované návrhárom.

      InitializeComponent()

      ' Pridajte akýkoľvek inicializačný kód po volaní InitializeComponent().

   End Sub

   'Zmena počiatočného a konečného dátumu

   Private Sub cb_Document_SelectionChanged_1(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)

      'Definovanie zdrojového dokumentu podľa zoznamu

      Dim SourceDocument As New MyDataClass.MyDocumentClass

      For k = 0 To My.Application.MyDocuments.Count - 1

         ' The selected name is matched against the shared list, with the first match taken as in
         ' the other lookups.
         If Me.cb_Document.SelectedItem.ToString = My.Application.MyDocuments.Item(k).DocumentName Then

            SourceDocument = My.Application.MyDocuments.Item(k)

            Exit For

         End If

      Next k

      'Definovanie najskoršieho a najneskoršieho dátumu meraní

      Dim minDate As Date = SourceDocument.Document.Rows.Item(0).Item(0)

      ' The span defaults to the first and last rows, which assumes the rows are sorted by date
      ' ascending. An empty document has no row 0 to read.
      Dim maxDate As Date = SourceDocument.Document.Rows.Item(SourceDocument.Document.Rows.Count - 1).Item(0)

      'Definovanie hodnôt do okna

      Me.tpc_Start.Value = minDate

      ' These values are only defaults; the user can narrow them, and the calculate button reads
      ' whatever is set when it runs.
      Me.tpc_End.Value = maxDate

   End Sub

End Class

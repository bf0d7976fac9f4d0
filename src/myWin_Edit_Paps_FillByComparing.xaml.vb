' Fills gaps in one time series using the shape of another series of the same type. The Loaded
' handler lists the series documents, choosing one fills the second list with compatible
' documents, and the Fill button (or F5) builds a new table. Each gap is stepped through at the
' spacing of the first two rows, and each inserted value is the comparing series' value at that
' time scaled by a ratio interpolated linearly between the ratios at the gap's two ends. The
' result is added to the application's shared document list and processing history and opened in a
' new docked panel.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports AvalonDock
Imports System.Windows.Media.Media3D
Imports System.Windows.Documents
Imports System.Collections.Generic
Imports System.Windows.Controls.Primitives
Imports System.Windows.Markup
Imports System.Windows.Threading
Imports System.Windows.Input

Public Class myWin_Edit_Paps_FillByComparing
	Private Sub btn_Cancel_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btn_Cancel.Click
		Me.Close()
	End Sub

	Private Sub myWin_Edit_Paps_FillByComparing_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
		If e.Key = Key.Escape Then
			Me.Close()
		ElseIf e.Key = Key.F5 Then
			' F5 runs the same routine as the Fill button; the handler never reads its sender or
			' event arguments, so passing Nothing is harmless.
			btn_Fill_Click(Nothing, Nothing)
		End If
	End Sub

	Private Sub myWin_Edit_Paps_FillByComparing_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
		'Nacitam seznam rad do listu
		For n = 0 To My.Application.MyDocuments.Count - 1
			Dim x As MyDataClass.MyDocumentClass = My.Application.MyDocuments(n)
			' Only documents flagged as series can be chosen for filling; the comparing list is
			' built from this choice.
			If x.IsSeries Then
				Me.cb_DocForFilling.Items.Add(x.DocumentName)
			End If
		Next
	End Sub

	Private Sub cb_DocForFilling_SelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs) Handles cb_DocForFilling.SelectionChanged
		'Nacitam seznam rad do listu
		cb_DocForComparing.Items.Clear()
		For n = 0 To My.Application.MyDocuments.Count - 1
			Dim x As MyDataClass.MyDocumentClass = My.Application.MyDocuments(n)
			' Matching is by display name, so every document carrying the selected name adds its
			' own compatible candidates to the list.
			If x.DocumentName = cb_DocForFilling.SelectedItem.ToString Then
				For i = 0 To My.Application.MyDocuments.Count - 1
					Dim y As MyDataClass.MyDocumentClass = My.Application.MyDocuments(i)
					' A document is never offered as its own comparison, and only documents with
					' an equal SeriesType are offered.
					If y.DocumentID <> x.DocumentID Then
						If y.SeriesType = x.SeriesType Then
							cb_DocForComparing.Items.Add(y.DocumentName)
						End If
					End If
				Next
			End If
		Next
		' Leaving nothing selected forces an explicit choice before Fill passes its checks.
		cb_DocForComparing.SelectedIndex = -1
	End Sub

	Private Sub btn_Fill_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles btn_Fill.Click
		If cb_DocForComparing.Items.Count <= 0 Then
			MessageBox.Show("This function cannot be processed.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Sub
		End If
		If cb_DocForFilling.SelectedIndex <= -1 Then
			MessageBox.Show("This function cannot be processed.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Sub
		End If
		If cb_DocForComparing.SelectedIndex <= -1 Then
			MessageBox.Show("Select the document for comparing.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Sub
		End If
		If cb_DocForFilling.SelectedIndex <= -1 Then
			MessageBox.Show("Select document for filling.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Sub
		End If
		' The wait cursor is put back to the arrow after the work in both the zero-step and
		' non-zero-step branches.
		Me.Cursor = Windows.Input.Cursors.Wait

		Dim DocForFilling As MyDataClass.MyDocumentClass
		Dim DocForComparing As MyDataClass.MyDocumentClass
		Dim ComputedDT As System.Data.DataTable

		Dim DocumentName As String
		Dim DocumentSource As String
		Dim TimeStep As TimeSpan

		Dim puvodniRada_ADD As DateTime
		Dim orezanaRada As New List(Of Integer)
		Dim mainWin As MainWindow = CType(Application.Current.MainWindow, MainWindow)

		ComputedDT = New System.Data.DataTable
		DocumentName = ""
		DocumentSource = ""

		' The first document whose name matches is used, so with duplicate names later documents
		' are ignored.
		For i = 0 To My.Application.MyDocuments.Count - 1
			If My.Application.MyDocuments(i).DocumentName = cb_DocForFilling.SelectedItem.ToString Then
				DocForFilling = My.Application.MyDocuments(i)
				Exit For
			End If
		Next
		For i = 0 To My.Application.MyDocuments.Count - 1
			If My.Application.MyDocuments(i).DocumentName = cb_DocForComparing.SelectedItem.ToString Then
				DocForComparing = My.Application.MyDocuments(i)
				Exit For
			End If
		Next

		If DocForFilling.SeriesType <> DocForComparing.SeriesType Then
			MessageBox.Show("Selected documents are not compatible together.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Sub
		End If

		TimeStep = TimeSpan.Zero
		'Pocitam casovy krok
		TimeStep = DocForFilling.Document.Rows(1)(0) - DocForFilling.Document.Rows(0)(0)
		If TimeStep <> TimeSpan.Zero Then
			'Vytvarim novou tabulku
			ComputedDT = New System.Data.DataTable("Series")
			Dim colDate As System.Data.DataColumn = New System.Data.DataColumn("Date")
			colDate.DataType = System.Type.GetType("System.DateTime")
			ComputedDT.Columns.Add(colDate)
			Dim colValue As System.Data.DataColumn = New System.Data.DataColumn("Value")
			colValue.DataType = System.Type.GetType("System.Decimal")
			ComputedDT.Columns.Add(colValue)

			'Pokud je dokument platny vytvarim novy dokument, jinak ne
			If Not IsNothing(DocForFilling) Then
				If DocForFilling.IsSeries Then 'Pokud se jedna o PaPs
					'Prebirani identifikace dat(nazev dokumentu, jeho zdroj)
					DocumentName = DocForFilling.DocumentName
					DocumentSource = DocForFilling.DocumentSource

					'Prvni radek pro novou tabulku
					For i = 0 To DocForFilling.Document.Rows.Count - 2 'Pole v zdrojovem dokumentu
						puvodniRada_ADD = CDate(DocForFilling.Document.Rows(i)(0))
						Dim noveDataRadaRow As DataRow = ComputedDT.NewRow 'Datum
						noveDataRadaRow(0) = puvodniRada_ADD
						noveDataRadaRow(1) = DocForFilling.Document.Rows(i)(1) 'Hodnoty PaPs1
						ComputedDT.Rows.Add(noveDataRadaRow)

						'Prires o nasledujici radek
						Dim puvodniRada_NEXT = CDate(DocForFilling.Document.Rows(i + 1)(0))
						' A gap exists only when two neighbouring dates are more than one step
						' apart; rows exactly one step apart are copied without any inserted rows.
						If puvodniRada_NEXT - puvodniRada_ADD > TimeStep Then 'Pokud je v PaPs v novem dokumnetu mezera
							Dim vlozeneRada_ADD As DateTime = puvodniRada_ADD
							' Inserted dates start one step after the row before the gap and
							' continue while earlier than the next real date. If the gap is not a
							' whole number of steps, the last inserted date falls short of it.
							vlozeneRada_ADD = vlozeneRada_ADD.AddSeconds(TimeStep.TotalSeconds)
							Dim vypocetCas As Integer = 0
							Dim ComparingCumulatePART As Decimal = 0
							' The full gap length, used as the interpolation denominator in days.
							Dim TimeValuePART As TimeSpan = DocForFilling.Document.Rows(i + 1)(0) - DocForFilling.Document.Rows(i)(0)
							Dim TimeCumlulatePART As Decimal = 0

							Dim j As Integer
							Dim hodnotaPredPAPS_ADD As Decimal
							' Ends of the gap are located in the comparing series by exact date
							' equality. The second search starts where the first stopped, so the
							' end date is found only if it lies at or after the start date in row
							' order.
							For j = 0 To DocForComparing.Document.Rows.Count - 1
								If puvodniRada_ADD = DocForComparing.Document.Rows(j)(0) Then
									hodnotaPredPAPS_ADD = DocForComparing.Document.Rows(j)(1)
									Exit For
								End If
							Next
							Dim k As Integer
							Dim hodnotaPredPAPS_NEXT As Decimal
							For k = j To DocForComparing.Document.Rows.Count - 1
								If puvodniRada_NEXT = DocForComparing.Document.Rows(k)(0) Then
									hodnotaPredPAPS_NEXT = DocForComparing.Document.Rows(k)(1)
									Exit For
								End If
							Next
							' Ratio of the filled series to the comparing series at each edge of
							' the gap, e.g. 10/5 = 2 at the start and 12/4 = 3 at the end.
							Dim ADD As Decimal = DocForFilling.Document.Rows(i)(1) / hodnotaPredPAPS_ADD
							Dim NEXT_Decimal As Decimal = DocForFilling.Document.Rows(i + 1)(1) / hodnotaPredPAPS_NEXT

							Dim newValue As Decimal = 0
							While vlozeneRada_ADD < puvodniRada_NEXT ' Pokud je v PaPs v novem dokumnetu mezera, vyplnim mezeru
								Dim noveDataRadaRow_ADD As DataRow = ComputedDT.NewRow
								noveDataRadaRow_ADD(0) = vlozeneRada_ADD
								vypocetCas += 1
								' Elapsed time from the gap start to the current inserted date, in
								' days: step number times step length.
								TimeCumlulatePART = CType(TimeSpan.FromDays(TimeStep.TotalDays * vypocetCas).TotalDays, Decimal)

								' With ComparingCumulatePART left at zero, this is ADD + t·(NEXT −
								' ADD)/gap. For example, with a one-day step, a three-day gap and
								' ratios 2 and 3, day 1 gives 2.333 and day 2 gives 2.667.
								newValue = CType(ADD + (((TimeCumlulatePART - ComparingCumulatePART) * NEXT_Decimal) - ((TimeCumlulatePART - ComparingCumulatePART) * ADD)) / (TimeValuePART.TotalDays - ComparingCumulatePART), Decimal)

								Dim j2 As Integer
								' The interpolated ratio is applied to the comparing value at the
								' same date. If that date is absent there, the row keeps an empty
								' Value.
								For j2 = 0 To DocForComparing.Document.Rows.Count - 1
									If vlozeneRada_ADD = DocForComparing.Document.Rows(j2)(0) Then
										noveDataRadaRow_ADD(1) = newValue * DocForComparing.Document.Rows(j2)(1)
										Exit For
									End If
								Next
								ComputedDT.Rows.Add(noveDataRadaRow_ADD)
								vlozeneRada_ADD = vlozeneRada_ADD.AddSeconds(TimeStep.TotalSeconds)
							End While
						End If
					Next
					'The last row, which the paired loop above does not add
					Dim posledniRadaRow As DataRow = ComputedDT.NewRow
					' The loop stops one row short so it can look ahead, so the final original row
					' is copied here.
					posledniRadaRow(0) = DocForFilling.Document.Rows(DocForFilling.Document.Rows.Count - 1)(0)
					posledniRadaRow(1) = DocForFilling.Document.Rows(DocForFilling.Document.Rows.Count - 1)(1)
					ComputedDT.Rows.Add(posledniRadaRow)
				Else
					MessageBox.Show("(Edit.Gaps.FillByComparing) Selected document (" & DocForFilling.DocumentName & ") is not time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
					mainWin.Log_Reload("Error", "(Edit.Gaps.FillByComparing) Selected document (" & DocForFilling.DocumentName & ") is not time series.")
				End If
			End If

			'Vytvarim novy dokument
			If ComputedDT.Rows.Count > 0 Then
				' The shared counter supplies both the new document ID and the numeric name
				' suffix. It is incremented before use, so numbers are not reused.
				Dim Cislo As Integer = My.Application.PocitadloDocumentov + 1
				My.Application.PocitadloDocumentov += 1
				Dim data_name As String = ""
				' Only the text before the first dot is kept, so "Rain.3" with counter 7 becomes
				' "Rain.8".
				Dim splitName() As String = DocumentName.Split(CChar("."))
				data_name = splitName(0) + "." + CType(Cislo, String)
				Dim MyNewDocument As New MyDataClass.MyDocumentClass(Cislo, False, "Created", True, Nothing, data_name, DocumentSource, "Edit.Gaps.FillByComparing", "", Date.Now, "", DocumentName, ComputedDT)
				My.Application.MyDocuments.Add(MyNewDocument)
				Dim MyNewHistory As New MyDataClass.MyProcessingClass(Cislo, DocumentName, "Edit.Gaps.FillByComparing", MyNewDocument.DocumentName)
				My.Application.ProcessingHistory.Add(MyNewHistory)
				mainWin.Log_Reload("OK", "Edit.Gaps.FillByComparing")
				'Vytvorim panel pro data
				Dim newWin As New WindowContent
				' The content and its docking panel carry the document ID as their Tag, linking
				' the panel back to the registered document.
				newWin.Tag = MyNewDocument.DocumentID
				Dim newDoc As New DocumentContent
				newDoc.Title = MyNewDocument.DocumentName
				newDoc.Tag = MyNewDocument.DocumentID
				If MyNewDocument.DocumentType = "Opened" Then
					newDoc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\OpenDocument.png"))
				Else
					newDoc.Icon = New BitmapImage(New Uri("pack://application:,,,/UserControls\Pictures\MyData\CreatedDocument.png"))
				End If
				newDoc.Content = newWin
				newDoc.Show(mainWin.myDockPanel)
				newWin.ZobrazData(MyNewDocument.DocumentID)
				newDoc.Focus()
				' Closing, activation changes and initialization of the new panel all call the
				' same main-window handler.
				AddHandler newDoc.Closing, AddressOf mainWin.RibbonCommand_Window_CloseContextual
				AddHandler newDoc.IsActiveDocumentChanged, AddressOf mainWin.RibbonCommand_Window_CloseContextual
				AddHandler newDoc.Initialized, AddressOf mainWin.RibbonCommand_Window_CloseContextual
				mainWin.DocumentList.Reload()
				mainWin.ProcessesHistory.Reload()
			End If


			Me.Cursor = Windows.Input.Cursors.Arrow
			' The dialog closes automatically only when the application-wide FormAutoClose setting
			' is on; otherwise it stays open for another fill.
			If My.Application.FormAutoClose Then Me.Close()

		Else
			' Equal dates in the first two rows give a zero step, which would never advance the
			' inserted dates, so no table is built.
			MessageBox.Show("Define the time step for filling the gaps in the time series.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
		End If


		Me.Cursor = Windows.Input.Cursors.Arrow
	End Sub
End Class

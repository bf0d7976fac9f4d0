' Routes a command string, such as one chosen from a menu, to the routine that carries it out, and
' hands any integer results back to the caller as a list. One function does all the work. It
' lowercases the command and matches it exactly against a fixed set of keys, then checks
' separately for any command starting with the "edit.convert" prefix. Every path ends by resetting
' the main window's cursor. The caller can get three kinds of result: a list of values, an empty
' list (nothing to report, no document selected, or an unknown command), or Nothing (the command
' produced its own output or edited in place).
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Input
Imports System.Data
Imports System.Collections

Partial Module Basic
    ''' <summary>
    ''' Takes the currently selected document identifiers and a dotted command name, and returns
    ''' what the chosen routine produced. Most document commands treat a Nothing list as "no
    ''' selection". Some of them then show a warning, and others skip silently. Application-level
    ''' commands and document-management commands run whatever the selection is. An unrecognised
    ''' command name shows no message and returns an empty list, because neither Select Case matches
    ''' it.
    ''' </summary>
    Public Function VybranaFunkcia(ByVal Documenty As List(Of Integer), ByVal Funkcia As String) As List(Of Integer)
        ' Starts as an empty list rather than Nothing, so the branches that use Add can append one
        ' value without creating a list first. Branches that only call a procedure leave it empty,
        ' and the caller receives an empty list, not Nothing.
        Dim Vstup As New List(Of Integer)
        ' ToLower makes matching case-insensitive, so "Statistic.Basic.Min" and
        ' "statistic.basic.min" both reach the same case. Because the match is exact, trailing
        ' spaces or extra segments miss every key. If Funkcia is Nothing, calling ToLower throws a
        ' NullReferenceException before any branch runs.
        Select Case Funkcia.ToLower
            ' Needs no selection. Whatever list Data_Open returns replaces the empty starting list
            ' entirely, including Nothing if that is what it returns.
            Case "data.open" : Vstup = Data_Open()
            ' Creating and saving ignore Documenty. The caller gets back the empty list created at
            ' the start.
            Case "data.create" : Call Data_Create()
            Case "data.save" : Call Data_Save()
            ' On success the caller receives the very List instance it passed in, because List is
            ' a reference type. Adding to or removing from the returned list therefore changes the
            ' caller's own list. With no selection the warning appears and an empty list is
            ' returned.
            Case "documents.show" : If IsNothing(Documenty) = False Then Vstup = Documenty Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Documenty only gates this command. Documents_ShowAll is called with no arguments and
            ' its list becomes the result.
            Case "documents.showall" : If IsNothing(Documenty) = False Then Vstup = Documents_ShowAll() Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' In a single-line If, every colon-separated statement between Then and Else belongs
            ' to the Then part. Here the edit call and the Nothing assignment both run only when a
            ' selection exists. With no selection the warning shows and the empty list is
            ' returned, so the caller can tell the two outcomes apart.
            Case "documents.edit" : If IsNothing(Documenty) = False Then Call myDocuments_Edit(Documenty) : Vstup = Nothing Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The application-level commands from here through the log command run without
            ' checking Documenty. They receive no arguments and leave the empty list as the
            ' result.
            Case "application.help" : Call myApplication_Help()
            Case "application.minimize" : Call myApplication_Minimize()
            Case "application.maximize" : Call myApplication_Maximize()
            Case "application.restore" : Call myApplication_Restore()
            Case "application.about" : Call myApplication_About()
            Case "application.end" : Call myApplication_End()
            Case "application.functions" : Call myApplication_Functions()
            Case "application.processes" : Call myApplication_Processes()
            Case "application.log" : Call myApplication_Log()
            ' Document-management commands such as delete, close, rename and selection changes
            ' receive no argument. They run even when Documenty is Nothing and return an empty
            ' list.
            Case "documents.delete" : Call myDocuments_Delete()
            Case "documents.deleteall" : Call myDocuments_DeleteAll()
            Case "documents.close" : Call myDocuments_Close()
            Case "documents.closeall" : Call myDocuments_CloseAll()
            Case "documents.rename" : Call myDocuments_Rename()
            Case "documents.comment" : Call myDocuments_Comment()
            Case "documents.selectall" : Call myDocuments_SelectAll()
            Case "documents.invertselection" : Call myDocuments_InvertSelection()
            ' The series-type commands also take no argument and skip the selection check. Note
            ' that the key ending in "hms" calls Documents_SeriesType_Hourly.
            Case "documents.seriestype.weekly" : Call Documents_SeriesType_Weekly()
            Case "documents.seriestype.daily" : Call Documents_SeriesType_Daily()
            Case "documents.seriestype.hms" : Call Documents_SeriesType_Hourly()
            Case "documents.seriestype.unknown" : Call Documents_SeriesType_Unknown()
            ' Scalar properties are wrapped as a one-element list. For example, a routine
            ' returning 1200 produces {1200}. With no selection the list stays empty, so a caller
            ' reading item 0 must check Count first.
            Case "properties.numberofrecords" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_NumberOfRecords(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.timeranges" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_TimeRanges(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.constantsegments.averagelength" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_ConstantSegments_AverageLenght(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.constantsegments.totallength" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_ConstantSegments_TotalLenght(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Unlike the average, total and count variants around it, the length commands replace
            ' the result with the whole list the routine returns, presumably one entry per
            ' segment. The caller therefore gets any number of elements, not exactly one.
            Case "properties.constantsegments.length" : If IsNothing(Documenty) = False Then Vstup = Properties_ConstantSegments_Lenght(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.constantsegments.count" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_ConstantSegments_Count(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.increasingsegments.averagelength" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_IncreasingSegments_AverageLenght(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.increasingsegments.totallength" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_IncreasingSegments_TotalLenght(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.increasingsegments.length" : If IsNothing(Documenty) = False Then Vstup = Properties_IncreasingSegments_Lenght(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.increasingsegments.count" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_IncreasingSegments_Count(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.decreasingsegments.averagelength" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_DecreasingSegments_AverageLenght(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.decreasingsegments.totallength" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_DecreasingSegments_TotalLenght(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.decreasingsegments.length" : If IsNothing(Documenty) = False Then Vstup = Properties_DecreasingSegments_Lenght(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.decreasingsegments.count" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_DecreasingSegments_Count(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Each gap command replaces the result with the list its routine returns. Daily,
            ' annual, monthly, weekly, hourly and user-defined commands follow the same pattern
            ' and all warn when nothing is selected.
            Case "properties.gaps.daily" : If IsNothing(Documenty) = False Then Vstup = Properties_Gaps_Daily(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.gaps.annual" : If IsNothing(Documenty) = False Then Vstup = Properties_Gaps_Annual(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.gaps.monthly" : If IsNothing(Documenty) = False Then Vstup = Properties_Gaps_Monthly(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.gaps.weekly" : If IsNothing(Documenty) = False Then Vstup = Properties_Gaps_Weekly(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.gaps.hourly" : If IsNothing(Documenty) = False Then Vstup = Properties_Gaps_Hourly(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.gaps.userdefined" : If IsNothing(Documenty) = False Then Vstup = Properties_Gaps_UserDefined(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The continuity and uniform-step checks add a single element, so the caller reads the
            ' answer from item 0 of a one-element list.
            Case "properties.iscontinual" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_IsContinual(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.hasuniformstep" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_HasUniformStep(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.showtimesteps" : If IsNothing(Documenty) = False Then Vstup = Properties_ShowTimeSteps(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Counts of empty values and zero values each contribute one element. The
            ' defined-values command below instead returns a whole list.
            Case "properties.numberof.emptyvalues" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_EmptyValues(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.numberof.zerovalues" : If IsNothing(Documenty) = False Then Vstup.Add(Properties_ZeroValues(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "properties.numberof.definedvalues" : If IsNothing(Documenty) = False Then Vstup = Properties_DefinedValues(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Vstup is set to Nothing before the call, so a caller that gets Nothing back knows
            ' the command ran and edited in place. The warning path returns an empty list instead.
            Case "edit.gaps.fill" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Gaps_Fill(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.gaps.fillbycomparing" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Gaps_FillByComparing(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The selection-by-time-range command works on one document only: just the first
            ' identifier is passed on. An empty but non-Nothing list shows no warning and calls
            ' nothing, yet Nothing is still returned, because Vstup was cleared before the Count
            ' check.
            Case "edit.select.bytimerange"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Selection_ByTimeRange(Documenty.Item(0))
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            ' The time-filter, value-range and conditions selections pass the whole list. They
            ' still skip the call for an empty list and return Nothing in that case.
            Case "edit.select.bytimefilter"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Selection_ByTimeFilter(Documenty)
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            Case "edit.select.byvaluerange"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Selection_ByValueRange(Documenty)
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            Case "edit.select.byconditions"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Selection_ByConditions(Documenty)
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            ' Selecting empty, zero, increasing, constant or decreasing values returns whatever
            ' list the selection routine builds.
            Case "edit.select.emptyvalues" : If IsNothing(Documenty) = False Then Vstup = Edit_Selection_EmptyValues(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.select.zerovalues" : If IsNothing(Documenty) = False Then Vstup = Edit_Selection_ZeroValues(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.select.bycourse.increasing" : If IsNothing(Documenty) = False Then Vstup = Edit_Selection_ByCourse_Increasing(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.select.bycourse.constant" : If IsNothing(Documenty) = False Then Vstup = Edit_Selection_ByCourse_Constant(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.select.bycourse.decreasing" : If IsNothing(Documenty) = False Then Vstup = Edit_Selection_ByCourse_Decreasing(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The operator symbols are literal parts of the key, so the command must be spelled
            ' exactly "edit.update.+" and so on. Each arithmetic update returns its routine's
            ' list.
            Case "edit.update.+" : If IsNothing(Documenty) = False Then Vstup = Edit_Update_Plus(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.-" : If IsNothing(Documenty) = False Then Vstup = Edit_Update_Minus(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.*" : If IsNothing(Documenty) = False Then Vstup = Edit_Update_Krat(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update./" : If IsNothing(Documenty) = False Then Vstup = Edit_Update_Deleno(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Runs without checking Documenty and passes it no arguments. Once the call returns,
            ' the result is Nothing whatever the selection was.
            Case "edit.combine" : Call Edit_Combine() : Vstup = Nothing
            ' Keys containing "1/value", "(x)" and similar are matched literally after
            ' lowercasing. "sqrt" and "sqrt(x)", "power" and "power(x)", and "log10" and "log(x)"
            ' are separate cases that call separate routines.
            Case "edit.update.math.1/value" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_1_value(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.sin" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Sin(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.cos" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Cos(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.tan" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Tan(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.ln" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Ln(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.round" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Round(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.sqrt" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Sqrt(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.sqrt(x)" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Sqrt_x(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.trunc" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Trunc(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.power" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Power(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.power(x)" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Power_x(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.mod" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Mod(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.log10" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Log10(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.log(x)" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Log_x(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.exp" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Exp(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.cotan" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Cotan(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.update.math.abs" : If IsNothing(Documenty) = False Then Vstup = Edit_Math_Abs(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Deleting by time range mirrors the selection variant: only the first identifier is
            ' used. An empty list skips the call but still returns Nothing.
            Case "edit.delete.bytimerange"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Delete_ByTimeRange(Documenty.Item(0))
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            ' The time-filter, value-range and conditions deletions pass the full list, guarded by
            ' the same Count check.
            Case "edit.delete.bytimefilter"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Delete_ByTimeFilter(Documenty)
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            Case "edit.delete.byvaluerange"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Delete_ByValueRange(Documenty)
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            Case "edit.delete.byconditions"
                If IsNothing(Documenty) = False Then
                    Vstup = Nothing
                    If Documenty.Count > 0 Then Call Edit_Delete_ByConditions(Documenty)
                Else
                    MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
                End If
            ' Deleting empty, zero and course-based values returns the list produced by each
            ' delete routine.
            Case "edit.delete.emptyvalues" : If IsNothing(Documenty) = False Then Vstup = Edit_Delete_EmptyValues(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.delete.zerovalues" : If IsNothing(Documenty) = False Then Vstup = Edit_Delete_ZeroValues(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.delete.bycourse.increasing" : If IsNothing(Documenty) = False Then Vstup = Edit_Delete_ByCourse_Increasing(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.delete.bycourse.constant" : If IsNothing(Documenty) = False Then Vstup = Edit_Delete_ByCourse_Constant(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.delete.bycourse.decreasing" : If IsNothing(Documenty) = False Then Vstup = Edit_Delete_ByCourse_Decreasing(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Shifting in time and showing as a time span return Nothing once the routine has run.
            ' Both still warn when there is no selection.
            Case "edit.shiftintime" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_ShiftInTime(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.showastimespan" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_ShowAsTimeSpan(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The time-structure command returns a list. The values command on the next line
            ' returns Nothing instead, so the caller must handle both shapes.
            Case "edit.gettimestructure" : If IsNothing(Documenty) = False Then Vstup = Edit_GetTimeStructure(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "edit.getvalues" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_GetValues(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' These single-line Ifs have no Else. When Documenty is Nothing no warning appears and
            ' the empty starting list is returned. Documenty only gates the transform and is not
            ' passed to it.
            Case "edit.transform.weekly.todaily" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_WeeklyToDaily()
            Case "edit.transform.daily.toweekly" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_DailyToWeekly()
            Case "edit.transform.daily.tohourly" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_DailyToHourly()
            Case "edit.transform.hourly.todaily" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_HourlyToDaily()
            Case "edit.transform.hourly.tohms" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_HourlyToHMS()
            Case "edit.transform.hms.tohourly" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_HMSToHourly()
            Case "edit.transform.userdefined" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Edit_Transform_UserDefined()
            ' All chart commands follow the same gate-only pattern. A selection must exist, but
            ' the chart routines are called with no arguments. With no selection nothing happens
            ' and an empty list comes back.
            Case "visualization.fastcharts.line.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_FastChart_Line_Standard()
            Case "visualization.fastcharts.line.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_FastChart_Line_InMultipleChartAreas()
            Case "visualization.fastcharts.line.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_FastChart_Line_InMultipleDocuments()
            Case "visualization.fastcharts.point.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_FastChart_Point_Standard()
            Case "visualization.fastcharts.point.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_FastChart_Point_InMultipleChartAreas()
            Case "visualization.fastcharts.point.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_FastChart_Point_InMultipleDocuments()
            Case "visualization.classiccharts.line.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Line_Standard()
            Case "visualization.classiccharts.line.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Line_InMultipleChartAreas()
            Case "visualization.classiccharts.line.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Line_InMultipleDocuments()
            Case "visualization.classiccharts.point.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Point_Standard()
            Case "visualization.classiccharts.point.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Point_InMultipleChartAreas()
            Case "visualization.classiccharts.point.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Point_InMultipleDocuments()
            Case "visualization.classiccharts.area.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Area_Standard()
            Case "visualization.classiccharts.area.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Area_InMultipleChartAreas()
            Case "visualization.classiccharts.area.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Area_InMultipleDocuments()
            Case "visualization.classiccharts.column.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Column_Standard()
            Case "visualization.classiccharts.column.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Column_InMultipleChartAreas()
            Case "visualization.classiccharts.column.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Column_InMultipleDocuments()
            Case "visualization.classiccharts.bar.standard" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Bar_Standard()
            Case "visualization.classiccharts.bar.inmultiplechartareas" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Bar_InMultipleChartAreas()
            Case "visualization.classiccharts.bar.inmultipledocuments" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_Bar_InMultipleDocuments()
            Case "visualization.classiccharts.xy" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_ClassicChart_XY()
            Case "visualization.specializedcharts.custom" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedChart_Custom()
            Case "visualization.specializedcharts.dynamic" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedChart_Dynamic()
            ' The predefined range, sum, selection and typed charts use the same silent gate. They
            ' return Nothing when a selection exists and an empty list when it does not.
            Case "visualization.specializedcharts.predefined.rangecharts.daily" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_PredefinedRangeChartsDaily()
            Case "visualization.specializedcharts.predefined.rangecharts.monthly" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_Rangecharts_Monthly()
            Case "visualization.specializedcharts.predefined.rangecharts.annual" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_Rangecharts_Annual()
            Case "visualization.specializedcharts.predefined.rangecharts.frommoreseries" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_Rangecharts_FromMoreSeries()
            Case "visualization.specializedcharts.predefined.rangecharts.partwithlong-termranges" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_Rangecharts_AnnualWithLongTermRanges()
            Case "visualization.specializedcharts.predefined.sumcharts.area" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SumCharts_Area()
            Case "visualization.specializedcharts.predefined.sumcharts.area100" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SumCharts_Area100()
            Case "visualization.specializedcharts.predefined.sumcharts.column" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SumCharts_Column()
            Case "visualization.specializedcharts.predefined.sumcharts.column100" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SumCharts_Column100()
            Case "visualization.specializedcharts.predefined.selectioncharts.selectedparts" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SelectionCharts_Selectedparts()
            Case "visualization.specializedcharts.predefined.selectioncharts.annualparts" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts()
            Case "visualization.specializedcharts.predefined.typedcharts.precipitation" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_TypedCharts_Precipitation()
            Case "visualization.specializedcharts.predefined.typedcharts.precipitationandrunoff" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_Specializedcharts_Predefined_TypedCharts_PrecipitationAndRunoff()
            Case "visualization.specializedcharts.predefined.typedcharts.profileintime" : If IsNothing(Documenty) = False Then Vstup = Nothing : MessageBox.Show("Error in Basic.vb dokument : VybranaFunkcia()", "")
            Case "visualization.specializedcharts.predefined.selectioncharts.annualparts" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SelectionCharts_AnnualParts()
            Case "visualization.specializedcharts.predefined.selectioncharts.selectedparts" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Visualization_SpecializedCharts_Predefined_SelectionCharts_Selectedparts()
            ' Basic statistics each add one value computed over the selected documents, giving a
            ' one-element list.
            Case "statistic.basic.min" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Basic_Min(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.basic.max" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Basic_Max(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.basic.avg" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Basic_Avg(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.basic.sum" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Basic_Sum(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.basic.count" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Basic_Count(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The annual statistics follow the same one-element pattern as the basic ones.
            Case "statistic.intime.annual.min" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Annual_Min(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.annual.max" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Annual_Max(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.annual.avg" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Annual_Avg(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.annual.sum" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Annual_Sum(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.annual.count" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Annual_Count(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' The seasonal statistics ignore the identifiers apart from the Nothing check and show
            ' no warning without a selection. They return Nothing when they run.
            Case "statistic.intime.seasonal.min" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Statistic_Seasonal_Min()
            Case "statistic.intime.seasonal.max" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Statistic_Seasonal_Max()
            Case "statistic.intime.seasonal.avg" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Statistic_Seasonal_Avg()
            Case "statistic.intime.seasonal.sum" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Statistic_Seasonal_Sum()
            Case "statistic.intime.seasonal.count" : If IsNothing(Documenty) = False Then Vstup = Nothing : Call Statistic_Seasonal_Count()
            ' Monthly statistics add a single value, unlike the monthly report commands below,
            ' which return whole lists.
            Case "statistic.intime.monthly.min" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Monthly_Min(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.monthly.max" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Monthly_Max(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.monthly.avg" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Monthly_Avg(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.monthly.sum" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Monthly_Sum(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.intime.monthly.count" : If IsNothing(Documenty) = False Then Vstup.Add(Statistic_Monthly_Count(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Each monthly report returns a list from its routine, so the number of elements
            ' depends on that routine.
            Case "statistic.specialized.reports.monthly.min" : If IsNothing(Documenty) = False Then Vstup = Statistic_Reports_Monthly_Min(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.specialized.reports.monthly.max" : If IsNothing(Documenty) = False Then Vstup = Statistic_Reports_Monthly_Max(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.specialized.reports.monthly.avg" : If IsNothing(Documenty) = False Then Vstup = Statistic_Reports_Monthly_Avg(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.specialized.reports.monthly.sum" : If IsNothing(Documenty) = False Then Vstup = Statistic_Reports_Monthly_Sum(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "statistic.specialized.reports.monthly.count" : If IsNothing(Documenty) = False Then Vstup = Statistic_Reports_Monthly_Count(Documenty) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            ' Here the routine is called without the Call keyword but does receive Documenty.
            ' There is no Else, so a missing selection returns an empty list silently.
            Case "statistic.specialized.reports.classic.annualtable" : If IsNothing(Documenty) = False Then Vstup = Nothing : Statistic_Reports_Classic_AnnualTable(Documenty)
            ' A single mass curve yields one value and warns when nothing is selected. The double
            ' mass curve and the following functions only check for a selection and take no
            ' arguments.
            Case "functions.masscurve.single" : If IsNothing(Documenty) = False Then Vstup.Add(Functions_MassCurve_Single(Documenty)) Else MessageBox.Show("For this command select document.", "Error", MessageBoxButton.OK, MessageBoxImage.Warning)
            Case "functions.masscurve.double" : If IsNothing(Documenty) = False Then Vstup = Nothing : Functions_MassCurve_Double()
            Case "functions.seriesinterpolation" : If IsNothing(Documenty) = False Then Vstup = Nothing : Functions_SeriesInterpolation()
            Case "functions.compositetable" : If IsNothing(Documenty) = False Then Vstup = Nothing : Functions_CompositeTable()
            Case "functions.uniteseries" : If IsNothing(Documenty) = False Then Vstup = Nothing : Functions_UniteSeries()
            Case "functions.profileintime" : If IsNothing(Documenty) = False Then Vstup = Nothing : Functions_ProfileInTime()
            ' The CSV and Feflow import and export commands use the silent gate. They return
            ' Nothing when a selection exists and an empty list otherwise.
            Case "cooperation.file.csv.createcsvfile" : If IsNothing(Documenty) = False Then Vstup = Nothing : Cooperation_File_CSV_CreateCSVFile()
            Case "cooperation.file.csv.readcsvfile" : If IsNothing(Documenty) = False Then Vstup = Nothing : Cooperation_File_CSV_ReadCSVFile()
            Case "cooperation.software.feflow.createfeflowtimeseries" : If IsNothing(Documenty) = False Then Vstup = Nothing : Cooperation_Software_Feflow_CreateFeflowTimeSeries()
            Case "cooperation.software.feflow.readfeflowtimeseries" : If IsNothing(Documenty) = False Then Vstup = Nothing : Cooperation_Software_Feflow_ReadFeflowTimeSeries()
        End Select
        ' Commands of the "edit.convert" family carry extra text after the prefix, so they cannot
        ' match an exact key above and are detected by prefix here. The length guard keeps
        ' Substring from throwing on shorter names such as "data.open", which has 9 characters.
        If Funkcia.Length >= 12 Then
            ' Only the first 12 characters are compared, which is exactly the length of
            ' "edit.convert". For example, "Edit.Convert.ToHourly" has 21 characters, its prefix
            ' lowercases to "edit.convert", and it matches.
            Select Case Funkcia.Substring(0, 12).ToLower
                ' Passes the original, non-lowercased command string so Edit_Convert can read its
                ' own suffix. This overwrites the empty list left by the first Select. Documenty
                ' is passed unchecked and may be Nothing.
                Case "edit.convert" : Vstup = Edit_Convert(Documenty, Funkcia)
            End Select
        End If
        ' Restores the normal arrow cursor on the main window after every command, whichever
        ' branch ran. It runs only if the chosen routine did not throw. If Application.Current or
        ' its MainWindow is Nothing, this line itself throws.
        System.Windows.Application.Current.MainWindow.Cursor = Input.Cursors.Arrow
        ' The caller receives a filled list, an empty list or Nothing. Code that uses the result
        ' must check for Nothing before reading Count or items.
        Return Vstup
    End Function

End Module

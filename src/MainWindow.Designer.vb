<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow
    Implements System.Windows.Markup.IComponentConnector
    
    
    '''<summary>
    '''The RibbonWindow object.
    '''</summary>
    Friend WithEvents RibbonWindow As Global.TS_Editor.MainWindow
    
    '''<summary>
    '''The LayoutRoot object.
    '''</summary>
    Friend WithEvents LayoutRoot As System.Windows.Controls.Grid
    
    '''<summary>
    '''The Ribbon object.
    '''</summary>
    Friend WithEvents Ribbon As Microsoft.Windows.Controls.Ribbon.Ribbon
    
    '''<summary>
    '''The Help object.
    '''</summary>
    Friend WithEvents Help As Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    
    '''<summary>
    '''The About object.
    '''</summary>
    Friend WithEvents About As Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    
    '''<summary>
    '''The ObmeVikOnline object.
    '''</summary>
    Friend WithEvents ObmeVikOnline As Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    
    '''<summary>
    '''The Settings_Ribbon object.
    '''</summary>
    Friend WithEvents Settings_Ribbon As Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    
    '''<summary>
    '''The Settings_FunctionsWindows object.
    '''</summary>
    Friend WithEvents Settings_FunctionsWindows As Microsoft.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem
    
    '''<summary>
    '''The DetachLicese object.
    '''</summary>
    Friend WithEvents DetachLicese As Microsoft.Windows.Controls.Ribbon.RibbonApplicationMenuItem
    
    '''<summary>
    '''The EndProgram object.
    '''</summary>
    Friend WithEvents EndProgram As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The r_Graph_Context object.
    '''</summary>
    Friend WithEvents r_Graph_Context As Microsoft.Windows.Controls.Ribbon.RibbonContextualTabGroup
    
    '''<summary>
    '''The rbg_Window object.
    '''</summary>
    Friend WithEvents rbg_Window As Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    '''<summary>
    '''The cmdData_Functions object.
    '''</summary>
    Friend WithEvents cmdData_Functions As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Hishory object.
    '''</summary>
    Friend WithEvents cmdData_Hishory As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Log object.
    '''</summary>
    Friend WithEvents cmdData_Log As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rbg_Data object.
    '''</summary>
    Friend WithEvents rbg_Data As Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    '''<summary>
    '''The cmdData_Open object.
    '''</summary>
    Friend WithEvents cmdData_Open As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Create object.
    '''</summary>
    Friend WithEvents cmdData_Create As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Save object.
    '''</summary>
    Friend WithEvents cmdData_Save As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rbg_Documents object.
    '''</summary>
    Friend WithEvents rbg_Documents As Microsoft.Windows.Controls.Ribbon.RibbonGroup
    
    '''<summary>
    '''The cmdData_Show object.
    '''</summary>
    Friend WithEvents cmdData_Show As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Edit object.
    '''</summary>
    Friend WithEvents cmdData_Edit As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_SelectAll object.
    '''</summary>
    Friend WithEvents cmdData_SelectAll As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_InvertSelection object.
    '''</summary>
    Friend WithEvents cmdData_InvertSelection As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Close object.
    '''</summary>
    Friend WithEvents cmdData_Close As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Rename object.
    '''</summary>
    Friend WithEvents cmdData_Rename As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_Comment object.
    '''</summary>
    Friend WithEvents cmdData_Comment As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdData_SeriesType object.
    '''</summary>
    Friend WithEvents cmdData_SeriesType As Microsoft.Windows.Controls.Ribbon.RibbonMenuButton
    
    '''<summary>
    '''The cTab_Functions_Properties object.
    '''</summary>
    Friend WithEvents cTab_Functions_Properties As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Functions_Properties_NumberOfRecords object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_NumberOfRecords As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Functions_Properties_EmptyValues object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_EmptyValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_ZeroValues object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_ZeroValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_DefinedValues object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_DefinedValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_TimeRanges object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_TimeRanges As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Functions_Properties_Gaps_Annual object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Gaps_Annual As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Gaps_Monthly object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Gaps_Monthly As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Gaps_Weelky object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Gaps_Weelky As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Gaps_Daily object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Gaps_Daily As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Gaps_Hourly object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Gaps_Hourly As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Gaps_UserDefined object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Gaps_UserDefined As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_IsContinual object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_IsContinual As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Functions_Properties_IsUniform object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_IsUniform As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Functions_Properties_ShowTimeSteps object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_ShowTimeSteps As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Functions_Properties_IncreasingSegments_AverageLenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_IncreasingSegments_AverageLenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_IncreasingSegments_Lenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_IncreasingSegments_Lenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_IncreasingSegments_TotalLenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_IncreasingSegments_TotalLenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_IncreasingSegments_Count object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_IncreasingSegments_Count As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Constant_AverageLenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Constant_AverageLenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Constant_Lenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Constant_Lenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Constant_TotalLenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Constant_TotalLenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_Constant_Count object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_Constant_Count As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_DecreasingSegments_AverageLenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_DecreasingSegments_AverageLenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_DecreasingSegments_Lenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_DecreasingSegments_Lenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_DecreasingSegments_TotalLenght object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_DecreasingSegments_TotalLenght As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Functions_Properties_DecreasingSegments_Count object.
    '''</summary>
    Friend WithEvents rb_Functions_Properties_DecreasingSegments_Count As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The cTab_Functions_Edit object.
    '''</summary>
    Friend WithEvents cTab_Functions_Edit As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Edit_Select_ByTimeRange object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByTimeRange As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ByTimeFilter object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByTimeFilter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ByValueRange object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByValueRange As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ByConditions object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByConditions As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ByCourse_Increasing object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByCourse_Increasing As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ByCourse_Constant object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByCourse_Constant As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ByCourse_Decreasing object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ByCourse_Decreasing As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_EmptyValues object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_EmptyValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Select_ZeroValues object.
    '''</summary>
    Friend WithEvents rb_Edit_Select_ZeroValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByTimeRange object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByTimeRange As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByTimefilter object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByTimefilter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByValueRange object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByValueRange As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByConditions object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByConditions As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByCourse_Increasing object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByCourse_Increasing As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByCourse_Constant object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByCourse_Constant As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ByCourse_Decreasing object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ByCourse_Decreasing As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_EmptyValues object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_EmptyValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Delete_ZeroValues object.
    '''</summary>
    Friend WithEvents rb_Edit_Delete_ZeroValues As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Gaps_Fill object.
    '''</summary>
    Friend WithEvents rb_Edit_Gaps_Fill As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_FillByComparing object.
    '''</summary>
    Friend WithEvents rb_Edit_FillByComparing As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_WeeklyToDaily object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_WeeklyToDaily As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_DailyToWeekly object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_DailyToWeekly As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_DailyToHourly object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_DailyToHourly As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_Hourly_ToDaily object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_Hourly_ToDaily As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_Hourly_ToHMS object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_Hourly_ToHMS As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_HMS_ToDaily object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_HMS_ToDaily As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_Transform_UserDefined object.
    '''</summary>
    Friend WithEvents rb_Edit_Transform_UserDefined As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Edit_ShiftInTime object.
    '''</summary>
    Friend WithEvents rb_Edit_ShiftInTime As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Edit_ShowAsTimeSpan object.
    '''</summary>
    Friend WithEvents rb_Edit_ShowAsTimeSpan As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Edit_GetTimeStructure object.
    '''</summary>
    Friend WithEvents rb_Edit_GetTimeStructure As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Edit_GetValues object.
    '''</summary>
    Friend WithEvents rb_Edit_GetValues As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Edit_Combine object.
    '''</summary>
    Friend WithEvents rb_Edit_Combine As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cTab_Functions_Functions object.
    '''</summary>
    Friend WithEvents cTab_Functions_Functions As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The Functions_MassCurve_Single object.
    '''</summary>
    Friend WithEvents Functions_MassCurve_Single As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The Functions_MassCurve_Double object.
    '''</summary>
    Friend WithEvents Functions_MassCurve_Double As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The Functions_SeriesInterpolation object.
    '''</summary>
    Friend WithEvents Functions_SeriesInterpolation As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The Functions_CompositeTable object.
    '''</summary>
    Friend WithEvents Functions_CompositeTable As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The Functions_UniteSeries object.
    '''</summary>
    Friend WithEvents Functions_UniteSeries As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The Functions_ProfileInTime object.
    '''</summary>
    Friend WithEvents Functions_ProfileInTime As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cTab_Functions_Statistic object.
    '''</summary>
    Friend WithEvents cTab_Functions_Statistic As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Statistic_Basic_Min object.
    '''</summary>
    Friend WithEvents rb_Statistic_Basic_Min As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Statistic_Basic_Max object.
    '''</summary>
    Friend WithEvents rb_Statistic_Basic_Max As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Statistic_Basic_Avg object.
    '''</summary>
    Friend WithEvents rb_Statistic_Basic_Avg As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Statistic_Basic_Sum object.
    '''</summary>
    Friend WithEvents rb_Statistic_Basic_Sum As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Statistic_Basic_Count object.
    '''</summary>
    Friend WithEvents rb_Statistic_Basic_Count As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Statistic_Annual_Min object.
    '''</summary>
    Friend WithEvents rb_Statistic_Annual_Min As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Annual_Max object.
    '''</summary>
    Friend WithEvents rb_Statistic_Annual_Max As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Annual_Avg object.
    '''</summary>
    Friend WithEvents rb_Statistic_Annual_Avg As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Annual_Sum object.
    '''</summary>
    Friend WithEvents rb_Statistic_Annual_Sum As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Annual_Count object.
    '''</summary>
    Friend WithEvents rb_Statistic_Annual_Count As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Seasonal_Min object.
    '''</summary>
    Friend WithEvents rb_Statistic_Seasonal_Min As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Seasonal_Max object.
    '''</summary>
    Friend WithEvents rb_Statistic_Seasonal_Max As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Seasonal_Avg object.
    '''</summary>
    Friend WithEvents rb_Statistic_Seasonal_Avg As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Seasonal_Sum object.
    '''</summary>
    Friend WithEvents rb_Statistic_Seasonal_Sum As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Seasonal_Count object.
    '''</summary>
    Friend WithEvents rb_Statistic_Seasonal_Count As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Monthly_Min object.
    '''</summary>
    Friend WithEvents rb_Statistic_Monthly_Min As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Monthly_Max object.
    '''</summary>
    Friend WithEvents rb_Statistic_Monthly_Max As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Monthly_Avg object.
    '''</summary>
    Friend WithEvents rb_Statistic_Monthly_Avg As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Monthly_Sum object.
    '''</summary>
    Friend WithEvents rb_Statistic_Monthly_Sum As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Statistic_Monthly_Count object.
    '''</summary>
    Friend WithEvents rb_Statistic_Monthly_Count As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Gallery_Statistic_Reports object.
    '''</summary>
    Friend WithEvents rb_Gallery_Statistic_Reports As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Statistic_Reports_Monthly_Min object.
    '''</summary>
    Friend WithEvents rb_Statistic_Reports_Monthly_Min As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Statistic_Reports_Monthly_Max object.
    '''</summary>
    Friend WithEvents rb_Statistic_Reports_Monthly_Max As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Statistic_Reports_Monthly_Avg object.
    '''</summary>
    Friend WithEvents rb_Statistic_Reports_Monthly_Avg As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Statistic_Reports_Monthly_Sum object.
    '''</summary>
    Friend WithEvents rb_Statistic_Reports_Monthly_Sum As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Statistic_Reports_Monthly_Count object.
    '''</summary>
    Friend WithEvents rb_Statistic_Reports_Monthly_Count As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Statistic_Reports_Classic_AnnualTable object.
    '''</summary>
    Friend WithEvents rb_Statistic_Reports_Classic_AnnualTable As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The cTab_Functions_Visualization object.
    '''</summary>
    Friend WithEvents cTab_Functions_Visualization As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Visualization_FastCharts_Line_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_FastCharts_Line_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_FastCharts_Line_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_FastCharts_Line_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_FastCharts_Line_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_FastCharts_Line_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_FastCharts_Point_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_FastCharts_Point_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_FastCharts_Point_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_FastCharts_Point_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_FastCharts_Point_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_FastCharts_Point_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Line_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Line_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Line_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Line_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Line_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Line_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Point_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Point_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Point_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Point_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Point_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Point_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Area_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Area_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Area_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Area_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Area_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Area_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Column_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Column_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Column_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Column_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Column_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Column_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Bar_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Bar_Standard As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Bar_InMultipleChartAreas object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Bar_InMultipleChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_Bar_InMultipleDoc object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_Bar_InMultipleDoc As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Visualization_ClassicCharts_XY_Standard object.
    '''</summary>
    Friend WithEvents rb_Visualization_ClassicCharts_XY_Standard As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Custom object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Custom As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Visualization_PredefinedChartGallery object.
    '''</summary>
    Friend WithEvents rb_Visualization_PredefinedChartGallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Range_Daily object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Range_Daily As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Range_Monthly object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Range_Monthly As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Range_Annual object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Range_Annual As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Range_FromMoreSeries object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Range_FromMoreSeries As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Range_AnnualWithLongTermRanges object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Range_AnnualWithLongTermRanges As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Sum_Area object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Sum_Area As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Sum_Area100 object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Sum_Area100 As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Sum_Column object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Sum_Column As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Sum_Column100 object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Sum_Column100 As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Selection_SelectedParts object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Selection_SelectedParts As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Selection_AnnualParts object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Selection_AnnualParts As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Typed_Precipitation object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Typed_Precipitation As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Predefined_Typed_PrecipitationAndRiunoff object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Predefined_Typed_PrecipitationAndRiunoff As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    '''<summary>
    '''The rb_Visualization_SpecializedCharts_Dynamic object.
    '''</summary>
    Friend WithEvents rb_Visualization_SpecializedCharts_Dynamic As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cTab_Functions_Cooperation object.
    '''</summary>
    Friend WithEvents cTab_Functions_Cooperation As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The Cooperation_Software_Feflow_Read object.
    '''</summary>
    Friend WithEvents Cooperation_Software_Feflow_Read As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The Cooperation_Software_FeflowCreate object.
    '''</summary>
    Friend WithEvents Cooperation_Software_FeflowCreate As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The Cooperation_File_CSV_Read object.
    '''</summary>
    Friend WithEvents Cooperation_File_CSV_Read As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The Cooperation_File_CSV_Create object.
    '''</summary>
    Friend WithEvents Cooperation_File_CSV_Create As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The cTab_Chart_Main object.
    '''</summary>
    Friend WithEvents cTab_Chart_Main As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The cmdChart_Main_CloseContext object.
    '''</summary>
    Friend WithEvents cmdChart_Main_CloseContext As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdChart_Main_ChartArea object.
    '''</summary>
    Friend WithEvents cmdChart_Main_ChartArea As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdChart_Main_Legend object.
    '''</summary>
    Friend WithEvents cmdChart_Main_Legend As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdChart_Main_Title object.
    '''</summary>
    Friend WithEvents cmdChart_Main_Title As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdChart_Main_Series object.
    '''</summary>
    Friend WithEvents cmdChart_Main_Series As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The cmdChart_Save object.
    '''</summary>
    Friend WithEvents cmdChart_Save As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Main_PrintChart object.
    '''</summary>
    Friend WithEvents rb_Main_PrintChart As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Main_ColorPalletes object.
    '''</summary>
    Friend WithEvents rb_Main_ColorPalletes As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Main_Gallery_Background object.
    '''</summary>
    Friend WithEvents rb_Main_Gallery_Background As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Main_Gallery_ChartArea object.
    '''</summary>
    Friend WithEvents rb_Main_Gallery_ChartArea As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The cTab_Chart_Background object.
    '''</summary>
    Friend WithEvents cTab_Chart_Background As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Back_Color object.
    '''</summary>
    Friend WithEvents rb_Back_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_SecondColor object.
    '''</summary>
    Friend WithEvents rb_Back_SecondColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_None object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_LeftRight object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_LeftRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_Center object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_DiagonalLeft object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_DiagonalLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_DiagonalRight object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_DiagonalRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_HorizontalCenter object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_HorizontalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_TopBottom object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_TopBottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Gradient_VerticalCenter object.
    '''</summary>
    Friend WithEvents rb_Back_Gradient_VerticalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Open object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Open As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Clear object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Clear As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_TopLeft object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_TopLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_Top object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_TopRight object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_TopRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_Right object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_BottomRight object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_BottomRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_Bottom object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_BottomLeft object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_BottomLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_Left object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Alignment_Center object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Layout_None object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Layout_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Layout_Tile object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Layout_Tile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Layout_Center object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Layout_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Layout_Stretched object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Layout_Stretched As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_Layout_Zoom object.
    '''</summary>
    Friend WithEvents rb_Back_Image_Layout_Zoom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_WrapMode_Tile object.
    '''</summary>
    Friend WithEvents rb_Back_Image_WrapMode_Tile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_WrapMode_TileFlipX object.
    '''</summary>
    Friend WithEvents rb_Back_Image_WrapMode_TileFlipX As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_WrapMode_TileFlipY object.
    '''</summary>
    Friend WithEvents rb_Back_Image_WrapMode_TileFlipY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_WrapMode_TileFlipXY object.
    '''</summary>
    Friend WithEvents rb_Back_Image_WrapMode_TileFlipXY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_WrapMode_Scaled object.
    '''</summary>
    Friend WithEvents rb_Back_Image_WrapMode_Scaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_WrapMode_Unscaled object.
    '''</summary>
    Friend WithEvents rb_Back_Image_WrapMode_Unscaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Image_TransparentColor object.
    '''</summary>
    Friend WithEvents rb_Back_Image_TransparentColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_Color object.
    '''</summary>
    Friend WithEvents rb_Back_Border_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_Back_Border_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_Back_Border_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_Back_Border_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_Back_Border_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_Back_Border_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_Back_Border_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_LineWidth_0 object.
    '''</summary>
    Friend WithEvents rb_Back_Border_LineWidth_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_LineWidth_1 object.
    '''</summary>
    Friend WithEvents rb_Back_Border_LineWidth_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_LineWidth_2 object.
    '''</summary>
    Friend WithEvents rb_Back_Border_LineWidth_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_LineWidth_3 object.
    '''</summary>
    Friend WithEvents rb_Back_Border_LineWidth_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_LineWidth_4 object.
    '''</summary>
    Friend WithEvents rb_Back_Border_LineWidth_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Back_Border_LineWidth_5 object.
    '''</summary>
    Friend WithEvents rb_Back_Border_LineWidth_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The cTab_Chart_ChartAreas object.
    '''</summary>
    Friend WithEvents cTab_Chart_ChartAreas As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_ChartAreas_ComboBox object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_ComboBox As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_ChartAreas_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_ChartAreas_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_ChartArea_IsVisible object.
    '''</summary>
    Friend WithEvents rb_ChartArea_IsVisible As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton
    
    '''<summary>
    '''The rb_ChartArea_AddNew object.
    '''</summary>
    Friend WithEvents rb_ChartArea_AddNew As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_ChartArea_Align_Orientation_None object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Orientation_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Orientation_Vertical object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Orientation_Vertical As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Orientation_Horizontal object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Orientation_Horizontal As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Orientation_All object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Orientation_All As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Style_None object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Style_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Style_Position object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Style_Position As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Style_PlotPosition object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Style_PlotPosition As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Style_AxesView object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Style_AxesView As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Style_Cursor object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Style_Cursor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Align_Style_All object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Align_Style_All As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_AlignWith_Gallery object.
    '''</summary>
    Friend WithEvents rb_ChartArea_AlignWith_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_ChartArea_AlignWith_GalleryCategory object.
    '''</summary>
    Friend WithEvents rb_ChartArea_AlignWith_GalleryCategory As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_ChartArea_BackColor object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackSecondaryColor object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackSecondaryColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_None object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_LeftRight object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_LeftRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_Center object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_DiagonalLeft object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_DiagonalLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_DiagonalRight object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_DiagonalRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_HorizontalCenter object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_HorizontalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_TopBottom object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_TopBottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackGradient_VerticalCenter object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackGradient_VerticalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Back_OpenImage object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Back_OpenImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Back_ClearImage object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Back_ClearImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_TopLeft object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_TopLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_Top object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_TopRight object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_TopRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_Right object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_BottomRight object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_BottomRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_Bottom object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_BottomLeft object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_BottomLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_Left object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_BackImage_Alignment_Center object.
    '''</summary>
    Friend WithEvents rb_ChartArea_BackImage_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_WrapMode_Tile object.
    '''</summary>
    Friend WithEvents rb_ChartArea_WrapMode_Tile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_WrapMode_TileFlipX object.
    '''</summary>
    Friend WithEvents rb_ChartArea_WrapMode_TileFlipX As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_WrapMode_TileFlipY object.
    '''</summary>
    Friend WithEvents rb_ChartArea_WrapMode_TileFlipY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_WrapMode_TileFlipXY object.
    '''</summary>
    Friend WithEvents rb_ChartArea_WrapMode_TileFlipXY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_WrapMode_Scaled object.
    '''</summary>
    Friend WithEvents rb_ChartArea_WrapMode_Scaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_WrapMode_Unscaled object.
    '''</summary>
    Friend WithEvents rb_ChartArea_WrapMode_Unscaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Image_TransparencyColor object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Image_TransparencyColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Color object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Width_0 object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Width_1 object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Width_2 object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Width_3 object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Width_4 object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Border_Width_5 object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Border_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_ChartArea_Is3D object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Settings_Panel object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Settings_Panel As Microsoft.Windows.Controls.Ribbon.RibbonControlGroup
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Inclination object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Inclination As System.Windows.Controls.TextBox
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Perspective object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Perspective As System.Windows.Controls.TextBox
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Rotation object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Rotation As System.Windows.Controls.TextBox
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Inclination_Slider object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Inclination_Slider As System.Windows.Controls.Slider
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Perspective_Slider object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Perspective_Slider As System.Windows.Controls.Slider
    
    '''<summary>
    '''The rb_ChartArea_Is3D_Rotation_Slider object.
    '''</summary>
    Friend WithEvents rb_ChartArea_Is3D_Rotation_Slider As System.Windows.Controls.Slider
    
    '''<summary>
    '''The cTab_Chart_Axis object.
    '''</summary>
    Friend WithEvents cTab_Chart_Axis As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_ChartAreas_Axis_ComboBox object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_Axis_ComboBox As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_ChartAreas_Axis_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_Axis_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_ChartAreas_Axis_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_Axis_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_ChartAreas_Axis2_ComboBox object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_Axis2_ComboBox As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_ChartAreas_Axis2_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_Axis2_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_ChartAreas_Axis2_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_Axis2_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Axis_IsVisible object.
    '''</summary>
    Friend WithEvents rb_Axis_IsVisible As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton
    
    '''<summary>
    '''The rb_Axis_AllSettings object.
    '''</summary>
    Friend WithEvents rb_Axis_AllSettings As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Axis_LineColor object.
    '''</summary>
    Friend WithEvents rb_Axis_LineColor As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Axis_Arrow_None object.
    '''</summary>
    Friend WithEvents rb_Axis_Arrow_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_Arrow_Triangle object.
    '''</summary>
    Friend WithEvents rb_Axis_Arrow_Triangle As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_Arrow_SharpTriangle object.
    '''</summary>
    Friend WithEvents rb_Axis_Arrow_SharpTriangle As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_Arrow_Lines object.
    '''</summary>
    Friend WithEvents rb_Axis_Arrow_Lines As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_Axis_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_Axis_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_Axis_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_Axis_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_Axis_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_Axis_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_LineWidth_0 object.
    '''</summary>
    Friend WithEvents rb_Axis_LineWidth_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_LineWidth_1 object.
    '''</summary>
    Friend WithEvents rb_Axis_LineWidth_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_LineWidth_2 object.
    '''</summary>
    Friend WithEvents rb_Axis_LineWidth_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_LineWidth_3 object.
    '''</summary>
    Friend WithEvents rb_Axis_LineWidth_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_LineWidth_4 object.
    '''</summary>
    Friend WithEvents rb_Axis_LineWidth_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_LineWidth_5 object.
    '''</summary>
    Friend WithEvents rb_Axis_LineWidth_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsInterelaced_True object.
    '''</summary>
    Friend WithEvents rb_Axis_IsInterelaced_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsInterelaced_False object.
    '''</summary>
    Friend WithEvents rb_Axis_IsInterelaced_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsInterelacedColor object.
    '''</summary>
    Friend WithEvents rb_Axis_IsInterelacedColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_IsEnabled_True object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_IsEnabled_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_IsEnabled_False object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_IsEnabled_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_SetInterval object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_SetInterval As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_LineColor object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_LineColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_With_0 object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_With_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_With_1 object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_With_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_With_2 object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_With_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_With_3 object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_With_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_With_4 object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_With_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_MajorGrid_With_5 object.
    '''</summary>
    Friend WithEvents rb_Axis_MajorGrid_With_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_IsEnabled_True object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_IsEnabled_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_IsEnabled_False object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_IsEnabled_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_SetInterval object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_SetInterval As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineColor object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineWidth_0 object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineWidth_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineWidth_1 object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineWidth_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineWidth_2 object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineWidth_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineWidth_3 object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineWidth_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineWidth_4 object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineWidth_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorGrid_LineWidth_5 object.
    '''</summary>
    Friend WithEvents rb_MinorGrid_LineWidth_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_IsEnabled_True object.
    '''</summary>
    Friend WithEvents rb_MajorTick_IsEnabled_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_IsEnabled_False object.
    '''</summary>
    Friend WithEvents rb_MajorTick_IsEnabled_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_SetInterval object.
    '''</summary>
    Friend WithEvents rb_MajorTick_SetInterval As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_LineColor object.
    '''</summary>
    Friend WithEvents rb_MajorTick_LineColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_MajorTick_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_MajorTick_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_MajorTick_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_MajorTick_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_MajorTick_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_MajorTick_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Width_0 object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Width_1 object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Width_2 object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Width_3 object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Width_4 object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Width_5 object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_Size object.
    '''</summary>
    Friend WithEvents rb_MajorTick_Size As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_TickMark_None object.
    '''</summary>
    Friend WithEvents rb_MajorTick_TickMark_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_TickMark_OutsideArea object.
    '''</summary>
    Friend WithEvents rb_MajorTick_TickMark_OutsideArea As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_TickMark_InsideArea object.
    '''</summary>
    Friend WithEvents rb_MajorTick_TickMark_InsideArea As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MajorTick_TickMark_AcrossArea object.
    '''</summary>
    Friend WithEvents rb_MajorTick_TickMark_AcrossArea As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Enabled_True object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Enabled_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Enabled_False object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Enabled_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_SetInterval object.
    '''</summary>
    Friend WithEvents rb_MinorTick_SetInterval As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_LineColor object.
    '''</summary>
    Friend WithEvents rb_MinorTick_LineColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_MinorTick_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_MinorTick_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_MinorTick_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_MinorTick_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_MinorTick_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_MinorTick_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Width_0 object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Width_1 object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Width_2 object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Width_3 object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Width_4 object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Width_5 object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_Size object.
    '''</summary>
    Friend WithEvents rb_MinorTick_Size As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_TickMark_None object.
    '''</summary>
    Friend WithEvents rb_MinorTick_TickMark_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_TickMark_OutsideArea object.
    '''</summary>
    Friend WithEvents rb_MinorTick_TickMark_OutsideArea As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_TickMark_InsideArea object.
    '''</summary>
    Friend WithEvents rb_MinorTick_TickMark_InsideArea As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_MinorTick_TickMark_AcrossArea object.
    '''</summary>
    Friend WithEvents rb_MinorTick_TickMark_AcrossArea As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_Enabled_True object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_Enabled_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_Enabled_False object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_Enabled_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_IsAutoFit_True object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_IsAutoFit_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_IsAutofit_False object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_IsAutofit_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_MinFontSize object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_MinFontSize As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_MaxFontSize object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_MaxFontSize As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_Angle object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_Angle As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_Font object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_Font As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisLabel_ForeColor object.
    '''</summary>
    Friend WithEvents rb_AxisLabel_ForeColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsLogarithmic_True object.
    '''</summary>
    Friend WithEvents rb_Axis_IsLogarithmic_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsLogarithmic_False object.
    '''</summary>
    Friend WithEvents rb_Axis_IsLogarithmic_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsReversed_True object.
    '''</summary>
    Friend WithEvents rb_Axis_IsReversed_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsReversed_False object.
    '''</summary>
    Friend WithEvents rb_Axis_IsReversed_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsStartedFromZero_True object.
    '''</summary>
    Friend WithEvents rb_Axis_IsStartedFromZero_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_IsStartedFromZero_False object.
    '''</summary>
    Friend WithEvents rb_Axis_IsStartedFromZero_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_Minimum object.
    '''</summary>
    Friend WithEvents rb_Axis_Minimum As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Axis_Maximum object.
    '''</summary>
    Friend WithEvents rb_Axis_Maximum As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Orientation_Auto object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Orientation_Auto As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Orientation_Horizontal object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Orientation_Horizontal As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Orientation_Rotated90 object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Orientation_Rotated90 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Orientation_Rotated270 object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Orientation_Rotated270 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Orientation_Stacked object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Orientation_Stacked As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Alignment_Near object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Alignment_Near As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Alignment_Center object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Alignment_Far object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Alignment_Far As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Font object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Font As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_Title object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_Title As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_AxisTitle_ForeColor object.
    '''</summary>
    Friend WithEvents rb_AxisTitle_ForeColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The cTab_Chart_Legend object.
    '''</summary>
    Friend WithEvents cTab_Chart_Legend As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Legends_ComboBox object.
    '''</summary>
    Friend WithEvents rb_Legends_ComboBox As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_Legends_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_Legends_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Legends_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_Legends_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Legends_IsVisible object.
    '''</summary>
    Friend WithEvents rb_Legends_IsVisible As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton
    
    '''<summary>
    '''The rb_Legends_AddNew object.
    '''</summary>
    Friend WithEvents rb_Legends_AddNew As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_ChartAreas_AlignWith_Legends object.
    '''</summary>
    Friend WithEvents rb_ChartAreas_AlignWith_Legends As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_Legends_AlignWith_Gallery object.
    '''</summary>
    Friend WithEvents rb_Legends_AlignWith_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Legends_AlignWith_GalleryCategory object.
    '''</summary>
    Friend WithEvents rb_Legends_AlignWith_GalleryCategory As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Legend_Alignment_Near object.
    '''</summary>
    Friend WithEvents rb_Legend_Alignment_Near As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Alignment_Center object.
    '''</summary>
    Friend WithEvents rb_Legend_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Alignment_Far object.
    '''</summary>
    Friend WithEvents rb_Legend_Alignment_Far As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Dock_Top object.
    '''</summary>
    Friend WithEvents rb_Legend_Dock_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Dock_Left object.
    '''</summary>
    Friend WithEvents rb_Legend_Dock_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Dock_Right object.
    '''</summary>
    Friend WithEvents rb_Legend_Dock_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Dock_Bottom object.
    '''</summary>
    Friend WithEvents rb_Legend_Dock_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_DockingInside_True object.
    '''</summary>
    Friend WithEvents rb_Legend_DockingInside_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_DockingInside_False object.
    '''</summary>
    Friend WithEvents rb_Legend_DockingInside_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackColor object.
    '''</summary>
    Friend WithEvents rb_Legend_BackColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackSecondaryColor object.
    '''</summary>
    Friend WithEvents rb_Legend_BackSecondaryColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_None object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_LeftRight object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_LeftRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_Center object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_DiagonalLeft object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_DiagonalLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_DiagonalRight object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_DiagonalRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_HorizontalCenter object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_HorizontalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_TopBottom object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_TopBottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackGradient_VerticalCenter object.
    '''</summary>
    Friend WithEvents rb_Legend_BackGradient_VerticalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Back_OpenImage object.
    '''</summary>
    Friend WithEvents rb_Legend_Back_OpenImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Back_ClearImage object.
    '''</summary>
    Friend WithEvents rb_Legend_Back_ClearImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_TopLeft object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_TopLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_Top object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_TopRight object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_TopRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_Right object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_BottomRight object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_BottomRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_Bottom object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_BottomLeft object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_BottomLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_Left object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_BackImage_Alignment_Center object.
    '''</summary>
    Friend WithEvents rb_Legend_BackImage_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_WrapMode_Tile object.
    '''</summary>
    Friend WithEvents rb_Legend_WrapMode_Tile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_WrapMode_TileFlipX object.
    '''</summary>
    Friend WithEvents rb_Legend_WrapMode_TileFlipX As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_WrapMode_TileFlipY object.
    '''</summary>
    Friend WithEvents rb_Legend_WrapMode_TileFlipY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_WrapMode_TileFlipXY object.
    '''</summary>
    Friend WithEvents rb_Legend_WrapMode_TileFlipXY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_WrapMode_Scaled object.
    '''</summary>
    Friend WithEvents rb_Legend_WrapMode_Scaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_WrapMode_Unscaled object.
    '''</summary>
    Friend WithEvents rb_Legend_WrapMode_Unscaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Image_TransparencyColor object.
    '''</summary>
    Friend WithEvents rb_Legend_Image_TransparencyColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Color object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Width_0 object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Width_1 object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Width_2 object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Width_3 object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Width_4 object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Border_Width_5 object.
    '''</summary>
    Friend WithEvents rb_Legend_Border_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleText object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleText As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleFont object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleFont As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleAlignment object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleAlignment As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleAlignment_Near object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleAlignment_Near As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleAlignment_Center object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleAlignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleAlignment_Far object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleAlignment_Far As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleBackColor object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleBackColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleForeColor object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleForeColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_None object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_Line object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_Line As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_ThickLine object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_ThickLine As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_DoubleLine object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_DoubleLine As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_DashLine object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_DashLine As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_DotLine object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_DotLine As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_GradientLine object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_GradientLine As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparator_ThickGradientLine object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparator_ThickGradientLine As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_TitleSeparatorColor object.
    '''</summary>
    Friend WithEvents rb_Legend_TitleSeparatorColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Font object.
    '''</summary>
    Friend WithEvents rb_Legend_Font As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_ForeColor object.
    '''</summary>
    Friend WithEvents rb_Legend_ForeColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Order_Auto object.
    '''</summary>
    Friend WithEvents rb_Legend_Order_Auto As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Order_SameAsSeriesOrder object.
    '''</summary>
    Friend WithEvents rb_Legend_Order_SameAsSeriesOrder As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Order_ReversedSeriesOrder object.
    '''</summary>
    Friend WithEvents rb_Legend_Order_ReversedSeriesOrder As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Style_Column object.
    '''</summary>
    Friend WithEvents rb_Legend_Style_Column As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Style_Row object.
    '''</summary>
    Friend WithEvents rb_Legend_Style_Row As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_Style_Table object.
    '''</summary>
    Friend WithEvents rb_Legend_Style_Table As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_IsTextAutofit_True object.
    '''</summary>
    Friend WithEvents rb_Legend_IsTextAutofit_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_IsTextAutofit_False object.
    '''</summary>
    Friend WithEvents rb_Legend_IsTextAutofit_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_IsEquallySpacedItems_True object.
    '''</summary>
    Friend WithEvents rb_Legend_IsEquallySpacedItems_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Legend_IsEquallySpacedItems_False object.
    '''</summary>
    Friend WithEvents rb_Legend_IsEquallySpacedItems_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The cTab_Chart_Series object.
    '''</summary>
    Friend WithEvents cTab_Chart_Series As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Series_ComboBox object.
    '''</summary>
    Friend WithEvents rb_Series_ComboBox As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_Series_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_Series_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Series_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_Series_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Series_IsVisible object.
    '''</summary>
    Friend WithEvents rb_Series_IsVisible As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton
    
    '''<summary>
    '''The rb_Series_ChartArea_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_Series_ChartArea_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Series_ChartArea_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_Series_ChartArea_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Series_Gallery_ChartType object.
    '''</summary>
    Friend WithEvents rb_Series_Gallery_ChartType As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Series_Gallery_Color object.
    '''</summary>
    Friend WithEvents rb_Series_Gallery_Color As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Series_AllColors object.
    '''</summary>
    Friend WithEvents rb_Series_AllColors As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackSecondaryColor object.
    '''</summary>
    Friend WithEvents rb_Series_BackSecondaryColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_None object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_LeftRight object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_LeftRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_Center object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_DiagonalLeft object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_DiagonalLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_DiagonalRight object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_DiagonalRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_HorizontalCenter object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_HorizontalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_TopBottom object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_TopBottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_BackGradient_VerticalCenter object.
    '''</summary>
    Friend WithEvents rb_Series_BackGradient_VerticalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBack_OpenImage object.
    '''</summary>
    Friend WithEvents rbSeriesBack_OpenImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBack_ClearImage object.
    '''</summary>
    Friend WithEvents rbSeriesBack_ClearImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_TopLeft object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_TopLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_Top object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_TopRight object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_TopRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_Right object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_BottomRight object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_BottomRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_Bottom object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_BottomLeft object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_BottomLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_Left object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesBackImage_Alignment_Center object.
    '''</summary>
    Friend WithEvents rbSeriesBackImage_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesWrapMode_Tile object.
    '''</summary>
    Friend WithEvents rbSeriesWrapMode_Tile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesWrapMode_TileFlipX object.
    '''</summary>
    Friend WithEvents rbSeriesWrapMode_TileFlipX As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesWrapMode_TileFlipY object.
    '''</summary>
    Friend WithEvents rbSeriesWrapMode_TileFlipY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesWrapMode_TileFlipXY object.
    '''</summary>
    Friend WithEvents rbSeriesWrapMode_TileFlipXY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesWrapMode_Scaled object.
    '''</summary>
    Friend WithEvents rbSeriesWrapMode_Scaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesWrapMode_Unscaled object.
    '''</summary>
    Friend WithEvents rbSeriesWrapMode_Unscaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rbSeriesImage_TransparencyColor object.
    '''</summary>
    Friend WithEvents rbSeriesImage_TransparencyColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Color object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_DashStyle_NotSet object.
    '''</summary>
    Friend WithEvents rb_Series_Border_DashStyle_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_DashStyle_Dash object.
    '''</summary>
    Friend WithEvents rb_Series_Border_DashStyle_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_DashStyle_DashDot object.
    '''</summary>
    Friend WithEvents rb_Series_Border_DashStyle_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_DashStyle_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_Series_Border_DashStyle_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_DashStyle_Dot object.
    '''</summary>
    Friend WithEvents rb_Series_Border_DashStyle_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_DashStyle_Solid object.
    '''</summary>
    Friend WithEvents rb_Series_Border_DashStyle_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Width_0 object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Width_1 object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Width_2 object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Width_3 object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Width_4 object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Border_Width_5 object.
    '''</summary>
    Friend WithEvents rb_Series_Border_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_XAxis_Primary object.
    '''</summary>
    Friend WithEvents rb_Series_XAxis_Primary As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_XAxis_Secondary object.
    '''</summary>
    Friend WithEvents rb_Series_XAxis_Secondary As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_YAxis_Primary object.
    '''</summary>
    Friend WithEvents rb_Series_YAxis_Primary As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The Rb_Series_YAxis_Secondary object.
    '''</summary>
    Friend WithEvents Rb_Series_YAxis_Secondary As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_IsInLegend_True object.
    '''</summary>
    Friend WithEvents rb_Series_IsInLegend_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_InInLegend_False object.
    '''</summary>
    Friend WithEvents rb_Series_InInLegend_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_LegendText object.
    '''</summary>
    Friend WithEvents rb_Series_LegendText As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Gallery_InLegend object.
    '''</summary>
    Friend WithEvents rb_Series_Gallery_InLegend As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Series_Gallery_InLegend_Items object.
    '''</summary>
    Friend WithEvents rb_Series_Gallery_InLegend_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Series_Marker_BorderColor object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_BorderColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Border_Width_0 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Border_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Border_Width_1 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Border_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Border_Width_2 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Border_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Border_Width_3 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Border_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Border_Width_4 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Border_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Border_Width_5 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Border_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Color object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Seres_Marker_Size object.
    '''</summary>
    Friend WithEvents rb_Seres_Marker_Size As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Step object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Step As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_None object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Square object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Square As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Circle object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Circle As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Diamond object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Diamond As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Triangle object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Triangle As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Cross object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Cross As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Star4 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Star4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Star5 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Star5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Star6 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Star6 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Series_Marker_Style_Star10 object.
    '''</summary>
    Friend WithEvents rb_Series_Marker_Style_Star10 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The cTab_Chart_Titles object.
    '''</summary>
    Friend WithEvents cTab_Chart_Titles As Microsoft.Windows.Controls.Ribbon.RibbonTab
    
    '''<summary>
    '''The rb_Titles_ComboBox object.
    '''</summary>
    Friend WithEvents rb_Titles_ComboBox As Microsoft.Windows.Controls.Ribbon.RibbonComboBox
    
    '''<summary>
    '''The rb_Titles_ComboBox_Gallery object.
    '''</summary>
    Friend WithEvents rb_Titles_ComboBox_Gallery As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Titles_ComboBox_Items object.
    '''</summary>
    Friend WithEvents rb_Titles_ComboBox_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Titles_IsVisible object.
    '''</summary>
    Friend WithEvents rb_Titles_IsVisible As Microsoft.Windows.Controls.Ribbon.RibbonToggleButton
    
    '''<summary>
    '''The rb_Titles_AddNew object.
    '''</summary>
    Friend WithEvents rb_Titles_AddNew As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Titles_TypeText object.
    '''</summary>
    Friend WithEvents rb_Titles_TypeText As Microsoft.Windows.Controls.Ribbon.RibbonButton
    
    '''<summary>
    '''The rb_Titles_Font object.
    '''</summary>
    Friend WithEvents rb_Titles_Font As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Titles_ForeColor object.
    '''</summary>
    Friend WithEvents rb_Titles_ForeColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextOrientation_Auto object.
    '''</summary>
    Friend WithEvents rb_TextOrientation_Auto As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextOrientation_Horizontal object.
    '''</summary>
    Friend WithEvents rb_TextOrientation_Horizontal As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextOrientation_Rotated90 object.
    '''</summary>
    Friend WithEvents rb_TextOrientation_Rotated90 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextOrientation_Rotated270 object.
    '''</summary>
    Friend WithEvents rb_TextOrientation_Rotated270 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextOrientation_Stacked object.
    '''</summary>
    Friend WithEvents rb_TextOrientation_Stacked As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextStyle_Default object.
    '''</summary>
    Friend WithEvents rb_TextStyle_Default As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextStyle_Shadow object.
    '''</summary>
    Friend WithEvents rb_TextStyle_Shadow As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextStyle_Emboss object.
    '''</summary>
    Friend WithEvents rb_TextStyle_Emboss As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextStyle_Embed object.
    '''</summary>
    Friend WithEvents rb_TextStyle_Embed As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_TextStyle_Frame object.
    '''</summary>
    Friend WithEvents rb_TextStyle_Frame As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_TopLeft object.
    '''</summary>
    Friend WithEvents rb_Alignment_TopLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_TopCenter object.
    '''</summary>
    Friend WithEvents rb_Alignment_TopCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_TopRight object.
    '''</summary>
    Friend WithEvents rb_Alignment_TopRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_MiddleLeft object.
    '''</summary>
    Friend WithEvents rb_Alignment_MiddleLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_MiddleCenter object.
    '''</summary>
    Friend WithEvents rb_Alignment_MiddleCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_MiddleRight object.
    '''</summary>
    Friend WithEvents rb_Alignment_MiddleRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_BottomLeft object.
    '''</summary>
    Friend WithEvents rb_Alignment_BottomLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_BottomCenter object.
    '''</summary>
    Friend WithEvents rb_Alignment_BottomCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Alignment_BottomRight object.
    '''</summary>
    Friend WithEvents rb_Alignment_BottomRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Docking_Top object.
    '''</summary>
    Friend WithEvents rb_Title_Docking_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Docking_Right object.
    '''</summary>
    Friend WithEvents rb_Title_Docking_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Docking_Bottom object.
    '''</summary>
    Friend WithEvents rb_Title_Docking_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Docking_Left object.
    '''</summary>
    Friend WithEvents rb_Title_Docking_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Docking_Offset object.
    '''</summary>
    Friend WithEvents rb_Title_Docking_Offset As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Inside_True object.
    '''</summary>
    Friend WithEvents rb_Title_Inside_True As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Inside_False object.
    '''</summary>
    Friend WithEvents rb_Title_Inside_False As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Titles_Gallery_ChartArea object.
    '''</summary>
    Friend WithEvents rb_Titles_Gallery_ChartArea As Microsoft.Windows.Controls.Ribbon.RibbonGallery
    
    '''<summary>
    '''The rb_Titles_Gallery_ChartArea_Items object.
    '''</summary>
    Friend WithEvents rb_Titles_Gallery_ChartArea_Items As Microsoft.Windows.Controls.Ribbon.RibbonGalleryCategory
    
    '''<summary>
    '''The rb_Title_BackColor object.
    '''</summary>
    Friend WithEvents rb_Title_BackColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_BackSecondColor object.
    '''</summary>
    Friend WithEvents rb_Title_BackSecondColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_None object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_None As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_LeftRight object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_LeftRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_Center object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_DiagonalLeft object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_DiagonalLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_DiagonalRight object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_DiagonalRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_HorizontalCenter object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_HorizontalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_TopBottom object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_TopBottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Gradient_VerticalCenter object.
    '''</summary>
    Friend WithEvents rb_Title_Gradient_VerticalCenter As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_OpenImage object.
    '''</summary>
    Friend WithEvents rb_Title_OpenImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_ClearImage object.
    '''</summary>
    Friend WithEvents rb_Title_ClearImage As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_TopLeft object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_TopLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_Top object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_Top As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_TopRight object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_TopRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_Right object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_Right As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_BottomRight object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_BottomRight As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_Bottom object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_Bottom As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_BottomLeft object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_BottomLeft As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_Left object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_Left As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Alignment_Center object.
    '''</summary>
    Friend WithEvents rb_Title_Alignment_Center As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Wrap_Tile object.
    '''</summary>
    Friend WithEvents rb_Title_Wrap_Tile As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Wrap_TileFlipX object.
    '''</summary>
    Friend WithEvents rb_Title_Wrap_TileFlipX As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Wrap_TileFlipY object.
    '''</summary>
    Friend WithEvents rb_Title_Wrap_TileFlipY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Wrap_TileFlipXY object.
    '''</summary>
    Friend WithEvents rb_Title_Wrap_TileFlipXY As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Wrap_Scaled object.
    '''</summary>
    Friend WithEvents rb_Title_Wrap_Scaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Wrap_Unscaled object.
    '''</summary>
    Friend WithEvents rb_Title_Wrap_Unscaled As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_ImageTransparencyColor object.
    '''</summary>
    Friend WithEvents rb_Title_ImageTransparencyColor As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Color object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Color As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Dash_NotSet object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Dash_NotSet As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Dash_Dash object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Dash_Dash As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Dash_DashDot object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Dash_DashDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Dash_DashDotDot object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Dash_DashDotDot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Dash_Dot object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Dash_Dot As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Dash_Solid object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Dash_Solid As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Width_0 object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Width_0 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Width_1 object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Width_1 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Width_2 object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Width_2 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Width_3 object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Width_3 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Width_4 object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Width_4 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The rb_Title_Border_Width_5 object.
    '''</summary>
    Friend WithEvents rb_Title_Border_Width_5 As Microsoft.Windows.Controls.Ribbon.RibbonMenuItem
    
    '''<summary>
    '''The myDockPanel object.
    '''</summary>
    Friend WithEvents myDockPanel As AvalonDock.DockingManager
    
    '''<summary>
    '''The LavyDock object.
    '''</summary>
    Friend WithEvents LavyDock As AvalonDock.DockablePane
    
    '''<summary>
    '''The wndDocuments object.
    '''</summary>
    Friend WithEvents wndDocuments As AvalonDock.DockableContent
    
    '''<summary>
    '''The DocumentList object.
    '''</summary>
    Friend WithEvents DocumentList As Global.TS_Editor.MyData
    
    '''<summary>
    '''The wndFunctionsTree object.
    '''</summary>
    Friend WithEvents wndFunctionsTree As AvalonDock.DockableContent
    
    '''<summary>
    '''The DocoumentArea object.
    '''</summary>
    Friend WithEvents DocoumentArea As AvalonDock.DocumentPane
    
    '''<summary>
    '''The DolnyDock object.
    '''</summary>
    Friend WithEvents DolnyDock As AvalonDock.DockablePane
    
    '''<summary>
    '''The wndDock_Process object.
    '''</summary>
    Friend WithEvents wndDock_Process As AvalonDock.DockableContent
    
    '''<summary>
    '''The ProcessesHistory object.
    '''</summary>
    Friend WithEvents ProcessesHistory As Global.TS_Editor.MyActualProcesses
    
    '''<summary>
    '''The wndDock_Log object.
    '''</summary>
    Friend WithEvents wndDock_Log As AvalonDock.DockableContent
    
    '''<summary>
    '''The txt_Log object.
    '''</summary>
    Friend WithEvents txt_Log As System.Windows.Controls.TextBox
    
    Private _contentLoaded As Boolean
End Class

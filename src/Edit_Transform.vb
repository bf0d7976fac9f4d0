' Opens the time-step conversion dialogs. Each routine creates a new instance of one window class
' and shows it with ShowDialog, so the call blocks until the user closes that window, and nothing
' is returned to the caller. The routines hold no state of their own and can be called in any
' order.
Partial Module Edit

#Region "Edit_Transform"

    ''' <summary>
    ''' A fresh window is built on every call rather than being kept and reused.
    ''' </summary>
    Public Sub Edit_Transform_WeeklyToDaily()
        Dim myWin_Edit_Transform_Weekly_ToDaily As New myWin_Edit_Transform_Weekly_ToDaily
        myWin_Edit_Transform_Weekly_ToDaily.ShowDialog()
    End Sub
    Public Sub Edit_Transform_DailyToWeekly()
        Dim myWin_Edit_Transform_Daily_ToWeekly As New myWin_Edit_Transform_Daily_ToWeekly
        myWin_Edit_Transform_Daily_ToWeekly.ShowDialog()
    End Sub
    Public Sub Edit_Transform_DailyToHourly()
        Dim myWin_Edit_Transform_Daily_ToHourly As New myWin_Edit_Transform_Daily_ToHourly
        myWin_Edit_Transform_Daily_ToHourly.ShowDialog()
    End Sub
    Public Sub Edit_Transform_HourlyToDaily()
        Dim myWin_Edit_Transform_Hourly_ToDaily As New myWin_Edit_Transform_Hourly_ToDaily
        myWin_Edit_Transform_Hourly_ToDaily.ShowDialog()
    End Sub
    Public Sub Edit_Transform_HourlyToHMS()
        Dim myWin_Edit_Transform_Hourly_ToHMS As New myWin_Edit_Transform_Hourly_ToHMS
        myWin_Edit_Transform_Hourly_ToHMS.ShowDialog()
    End Sub
    Public Sub Edit_Transform_HMSToHourly()
        Dim myWin_Edit_Transfer_HMS_ToDaily As New myWin_Edit_Transfer_HMS_ToDaily
        myWin_Edit_Transfer_HMS_ToDaily.ShowDialog()
    End Sub
    Public Sub Edit_Transform_UserDefined()
        Dim myWin_Edit_Transform_UserDefined As New myWin_Edit_Transform_UserDefined
        myWin_Edit_Transform_UserDefined.ShowDialog()
    End Sub

#End Region

End Module

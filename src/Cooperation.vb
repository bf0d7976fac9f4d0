''' <summary>
''' Opens the file and Feflow cooperation dialogs. Each sub creates a new window instance and shows
''' it modally with ShowDialog, so the call returns only after that window closes and leaves all
''' further work to the window.
''' </summary>
Module Cooperation

    ' Open myWin_Cooperation_File_CSV_CreateCSVFile window
    ' ----------------------------------------------------------------------
    Sub Cooperation_File_CSV_CreateCSVFile()

        Dim myWin_Cooperation_File_CSV_CreateCSVFile = New myWin_Cooperation_File_CSV_CreateCSVFile
        myWin_Cooperation_File_CSV_CreateCSVFile.ShowDialog()

    End Sub
    Sub Cooperation_File_CSV_ReadCSVFile()

        Dim myWin_Cooperation_File_CSV_ReadCSVFile = New myWin_Cooperation_File_CSV_ReadCSVFile
        myWin_Cooperation_File_CSV_ReadCSVFile.ShowDialog()


    End Sub
    ''' <summary>
    ''' A new instance is created on every call, so no window state carries over between
    ''' invocations.
    ''' </summary>
    Sub Cooperation_Software_Feflow_CreateFeflowTimeSeries()

        Dim myWin_Cooperation_Software_Feflow_CreateFeflowTimeSeries = New myWin_Cooperation_Software_Feflow_CreateFeflowTimeSeries
        myWin_Cooperation_Software_Feflow_CreateFeflowTimeSeries.ShowDialog()

    End Sub
    Sub Cooperation_Software_Feflow_ReadFeflowTimeSeries()


        Dim myWin_Cooperation_Software_Feflow_ReadFeflowTimeSeries = New myWin_Cooperation_Software_Feflow_ReadFeflowTimeSeries
        myWin_Cooperation_Software_Feflow_ReadFeflowTimeSeries.ShowDialog()

    End Sub


End Module

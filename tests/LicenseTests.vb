Imports Xunit

''' <summary>
''' run.vb against the licence-server stand-in (stubs/LicenseServer), reached through the setting
''' LicenseServerURL.
''' </summary>
Public Class LicenseTests

    ''' <summary>
    ''' Asks the system for a free port by listening on port 0, reads the number it chose, and stops
    ''' the listener at once so that LicenseServer can bind that port next.
    ''' </summary>
    <Fact>
    Public Sub CheckServer_FindsTheServerThatTheSettingNames()
        Dim Finder As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        Finder.Start()
        Dim Port As Integer = CType(Finder.LocalEndpoint, System.Net.IPEndPoint).Port
        Finder.Stop()

        Dim Settings = TS_Editor.My.MySettings.Default
        ' The setting is kept here and put back in Finally, so later tests see the URL the
        ' settings held before, even when the assertion fails.
        Dim Before As String = Settings.LicenseServerURL
        Using Server As New LicenseServer(Port)
            Settings.Item("LicenseServerURL") = "http://127.0.0.1:" & Port & "/"
            Try
                Assert.True(TS_Editor.run.CheckServer())
            Finally
                Settings.Item("LicenseServerURL") = Before
            End Try
        End Using
    End Sub

End Class

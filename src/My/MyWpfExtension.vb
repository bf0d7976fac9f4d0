' The My extension that a Visual Basic WPF project carries (MyType Custom): My.Application is this
' program's Application class, My.Computer the machine, My.Settings the settings.
Namespace My
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module MyWpfExtension
        Private ReadOnly s_Computer As New Global.Microsoft.VisualBasic.Devices.Computer

        Friend ReadOnly Property Application() As Global.TS_Editor.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.TS_Editor.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer
            End Get
        End Property
    End Module
End Namespace

Partial Class Application
    Private m_Info As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo

    Friend ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            If m_Info Is Nothing Then m_Info = New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(Application).Assembly)
            Return m_Info
        End Get
    End Property
End Class

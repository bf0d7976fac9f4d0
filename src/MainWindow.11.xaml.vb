Imports Microsoft.DwayneNeed.Win32
Imports System.Windows
Imports System.Windows.Automation
Imports System.Windows.Controls
Imports System.Windows.Interop
Imports System.Windows.Markup
Imports System.Windows.Threading
Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

End Class

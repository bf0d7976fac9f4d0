Imports System.Windows.Threading
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports Microsoft.Windows.Controls.Ribbon
Imports Microsoft.Windows.Controls
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports TS_Editor.ScriptToken

Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow

End Class

Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Annotations
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Threading
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.XPath
Imports TS_Editor.TS_Classes
Imports TS_Editor.Homemade_Classes
Imports Microsoft.Win32
Imports Microsoft.Windows.Controls.Ribbon
Imports Microsoft.Windows.Controls
Imports Microsoft.Windows.Input
Imports System.Windows.Forms

Partial Public Class MainWindow
    Inherits RibbonWindow


End Class

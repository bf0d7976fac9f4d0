Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow
    Implements System.Windows.Markup.IComponentConnector

End Class

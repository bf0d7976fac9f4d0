Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow
    
End Class

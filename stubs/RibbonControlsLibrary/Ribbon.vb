' Stand-in for the RibbonControlsLibrary assembly (namespace Microsoft.Windows.Controls.Ribbon):
' each class hands on to the .NET Framework's own System.Windows.Controls.Ribbon control of the
' same name.
Namespace Global.Microsoft.Windows.Controls.Ribbon
    Public Class RibbonWindow : Inherits Global.System.Windows.Controls.Ribbon.RibbonWindow : End Class
    Public Class Ribbon : Inherits Global.System.Windows.Controls.Ribbon.Ribbon : End Class
    Public Class RibbonTab : Inherits Global.System.Windows.Controls.Ribbon.RibbonTab : End Class
    Public Class RibbonGroup : Inherits Global.System.Windows.Controls.Ribbon.RibbonGroup : End Class
    Public Class RibbonButton : Inherits Global.System.Windows.Controls.Ribbon.RibbonButton : End Class
    Public Class RibbonMenuButton : Inherits Global.System.Windows.Controls.Ribbon.RibbonMenuButton : End Class
    Public Class RibbonMenuItem : Inherits Global.System.Windows.Controls.Ribbon.RibbonMenuItem : End Class
    Public Class RibbonToggleButton : Inherits Global.System.Windows.Controls.Ribbon.RibbonToggleButton : End Class
    Public Class RibbonComboBox : Inherits Global.System.Windows.Controls.Ribbon.RibbonComboBox : End Class
    Public Class RibbonGallery : Inherits Global.System.Windows.Controls.Ribbon.RibbonGallery : End Class
    Public Class RibbonGalleryCategory : Inherits Global.System.Windows.Controls.Ribbon.RibbonGalleryCategory : End Class
    Public Class RibbonGalleryItem : Inherits Global.System.Windows.Controls.Ribbon.RibbonGalleryItem : End Class
    Public Class RibbonApplicationMenu : Inherits Global.System.Windows.Controls.Ribbon.RibbonApplicationMenu : End Class
    Public Class RibbonApplicationMenuItem : Inherits Global.System.Windows.Controls.Ribbon.RibbonApplicationMenuItem : End Class
    Public Class RibbonApplicationSplitMenuItem : Inherits Global.System.Windows.Controls.Ribbon.RibbonApplicationSplitMenuItem : End Class
    Public Class RibbonControlGroup : Inherits Global.System.Windows.Controls.Ribbon.RibbonControlGroup : End Class
    Public Class RibbonContextualTabGroup : Inherits Global.System.Windows.Controls.Ribbon.RibbonContextualTabGroup : End Class
End Namespace

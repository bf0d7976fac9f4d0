Imports System.Windows
Imports System.Windows.Controls

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MyFunctions
    Inherits System.Windows.Controls.UserControl
    Implements System.Windows.Markup.IComponentConnector

    Friend WithEvents btn_ExpandAll As System.Windows.Controls.Button
    Friend WithEvents Image1 As System.Windows.Controls.Image
    Friend WithEvents btn_CollapseAll As System.Windows.Controls.Button
    Friend WithEvents btn_Run As System.Windows.Controls.Button
    Friend WithEvents Image2 As System.Windows.Controls.Image
    Friend WithEvents btn_ShowInfoBar As System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents btn_Code As System.Windows.Controls.Primitives.ToggleButton
    Friend WithEvents myAutoComplete As System.Windows.Controls.AutoCompleteBox
    Friend WithEvents FunctionTree As System.Windows.Controls.TreeView
    Friend WithEvents InfoPanel As System.Windows.Controls.Border
    Friend WithEvents lbl_Function As System.Windows.Controls.Label
    Friend WithEvents txt_Function As System.Windows.Controls.TextBlock
    Private _contentLoaded As Boolean

    ''' <summary>
    ''' InitializeComponent assigns the XAML elements to the WithEvents fields; until then they are
    ''' Nothing and their Handles methods receive no events.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' WPF raises Loaded each time the control enters a visual tree, so LoadAutocomplete may run
    ''' more than once.
    ''' </summary>
    Private Sub MyFunctions_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        LoadAutocomplete()

    End Sub


End Class

' Stand-in for AvalonDock 1.x (namespace AvalonDock): a small working docking manager. Documents
' show as tabs of the manager's DocumentPane, become active when selected, close through Closing,
' and raise the change events of the 1.x API. Panes neither float nor dock anew.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Media

Namespace Global.AvalonDock

    ''' <summary>A titled tab with an icon: the base of documents and dockable contents.</summary>
    Public MustInherit Class ManagedContent
        Inherits TabItem

        Private m_Title As String
        Private m_Icon As ImageSource

        Public Property Title As String
            Get
                Return m_Title
            End Get
            Set(value As String)
                m_Title = value
                UpdateHeader()
            End Set
        End Property

        Public Property Icon As ImageSource
            Get
                Return m_Icon
            End Get
            Set(value As ImageSource)
                m_Icon = value
                UpdateHeader()
            End Set
        End Property

        Protected Overridable Sub UpdateHeader()
            Dim header As New StackPanel With {.Orientation = Orientation.Horizontal}
            If m_Icon IsNot Nothing Then header.Children.Add(New Image With {.Source = m_Icon, .Width = 16, .Height = 16, .Margin = New Thickness(0, 0, 4, 0)})
            header.Children.Add(New TextBlock With {.Text = m_Title})
            Me.Header = header
        End Sub
    End Class

    ''' <summary>A document tab: Show puts it into the manager's DocumentPane and makes it active.</summary>
    Public Class DocumentContent
        Inherits ManagedContent

        Private m_Manager As DockingManager
        Private m_IsActiveDocument As Boolean

        Public Event Closing As EventHandler(Of CancelEventArgs)
        Public Event Closed As EventHandler
        Public Event IsActiveDocumentChanged As EventHandler

        Public ReadOnly Property IsActiveDocument As Boolean
            Get
                Return m_IsActiveDocument
            End Get
        End Property

        ' Documents of this stand-in never float
        Public ReadOnly Property IsFloating As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub Show(manager As DockingManager)
            m_Manager = manager
            manager.AddDocument(Me)
        End Sub

        ''' <summary>Raises Closing; unless a handler cancels, removes the tab and raises Closed.</summary>
        Public Function Close() As Boolean
            Dim e As New CancelEventArgs
            RaiseEvent Closing(Me, e)
            If e.Cancel Then Return False
            If m_Manager IsNot Nothing Then m_Manager.RemoveDocument(Me)
            RaiseEvent Closed(Me, EventArgs.Empty)
            Return True
        End Function

        Friend Sub SetActive(value As Boolean)
            If m_IsActiveDocument = value Then Return
            m_IsActiveDocument = value
            RaiseEvent IsActiveDocumentChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub UpdateHeader()
            MyBase.UpdateHeader()
            Dim closeButton As New Button With {.Content = "x", .Padding = New Thickness(3, 0, 3, 0), .Margin = New Thickness(6, 0, 0, 0), .Background = Brushes.Transparent, .BorderThickness = New Thickness(0)}
            AddHandler closeButton.Click, Sub() Close()
            CType(Me.Header, StackPanel).Children.Add(closeButton)
        End Sub
    End Class

    ''' <summary>A pane's tab: Show brings it back from auto-hide and selects it.</summary>
    Public Class DockableContent
        Inherits ManagedContent

        Public Event IsActiveContentChanged As EventHandler

        Public ReadOnly Property IsActiveContent As Boolean
            Get
                Return IsSelected
            End Get
        End Property

        Public Sub Show()
            Me.Visibility = Visibility.Visible
            Me.IsSelected = True
        End Sub

        ''' <summary>Hides the tab when shown, and shows a visible sibling in its place; shows it when hidden.</summary>
        Public Sub ToggleAutoHide()
            ' Auto-hide in this stub only collapses and reshows the tab in its pane. In AvalonDock
            ' 1.x, auto-hide moves the content to a strip at the manager's edge, from which it
            ' slides out.
            If Me.Visibility <> Visibility.Visible Then Show() : Return
            Me.Visibility = Visibility.Collapsed
            Dim pane As ItemsControl = ItemsControl.ItemsControlFromItemContainer(Me)
            If pane Is Nothing OrElse Not IsSelected Then Return
            For Each sibling As TabItem In pane.Items.OfType(Of TabItem)()
                If sibling.Visibility = Visibility.Visible Then sibling.IsSelected = True : Return
            Next
        End Sub

        Protected Overrides Sub OnSelected(e As RoutedEventArgs)
            MyBase.OnSelected(e)
            RaiseEvent IsActiveContentChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnUnselected(e As RoutedEventArgs)
            MyBase.OnUnselected(e)
            RaiseEvent IsActiveContentChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class DockablePane
        Inherits TabControl
    End Class

    ''' <summary>The tabs of the documents; selecting one makes it the manager's active document.</summary>
    Public Class DocumentPane
        Inherits TabControl

        Protected Overrides Sub OnSelectionChanged(e As SelectionChangedEventArgs)
            MyBase.OnSelectionChanged(e)
            Dim manager As DockingManager = FindManager()
            If manager IsNot Nothing Then manager.ActiveDocument = TryCast(Me.SelectedItem, DocumentContent)
        End Sub

        Private Function FindManager() As DockingManager
            Dim current As DependencyObject = Me
            While current IsNot Nothing AndAlso TypeOf current IsNot DockingManager
                current = LogicalTreeHelper.GetParent(current)
            End While
            Return CType(current, DockingManager)
        End Function
    End Class

    ''' <summary>Holds the layout (its Content) and the documents shown in its DocumentPane.</summary>
    Public Class DockingManager
        Inherits ContentControl

        Private ReadOnly m_Documents As New ObservableCollection(Of DocumentContent)
        Private m_ActiveDocument As DocumentContent

        Public Event ActiveDocumentChanged As EventHandler

        Public ReadOnly Property Documents As ObservableCollection(Of DocumentContent)
            Get
                Return m_Documents
            End Get
        End Property

        Public Property ActiveDocument As DocumentContent
            Get
                Return m_ActiveDocument
            End Get
            Set(value As DocumentContent)
                If value Is m_ActiveDocument Then Return
                Dim previous As DocumentContent = m_ActiveDocument
                m_ActiveDocument = value
                If value IsNot Nothing AndAlso Not value.IsSelected Then value.IsSelected = True
                If previous IsNot Nothing Then previous.SetActive(False)
                If value IsNot Nothing Then value.SetActive(True)
                RaiseEvent ActiveDocumentChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Sub AddDocument(document As DocumentContent)
            If Not m_Documents.Contains(document) Then
                m_Documents.Add(document)
                Dim pane As DocumentPane = FindDocumentPane(Me)
                If pane IsNot Nothing AndAlso Not pane.Items.Contains(document) Then pane.Items.Add(document)
            End If
            ActiveDocument = document
        End Sub

        Friend Sub RemoveDocument(document As DocumentContent)
            Dim pane As ItemsControl = TryCast(ItemsControl.ItemsControlFromItemContainer(document), ItemsControl)
            If pane IsNot Nothing Then pane.Items.Remove(document)
            m_Documents.Remove(document)
            If document Is m_ActiveDocument Then ActiveDocument = If(m_Documents.Count > 0, m_Documents(m_Documents.Count - 1), Nothing)
        End Sub

        Private Shared Function FindDocumentPane(parent As DependencyObject) As DocumentPane
            For Each child As Object In LogicalTreeHelper.GetChildren(parent)
                If TypeOf child Is DocumentPane Then Return CType(child, DocumentPane)
                If TypeOf child Is DependencyObject Then
                    Dim found As DocumentPane = FindDocumentPane(CType(child, DependencyObject))
                    If found IsNot Nothing Then Return found
                End If
            Next
            Return Nothing
        End Function
    End Class

End Namespace

' Drives the functions panel, whose tree shows the XML nodes of Functions.xml, along with an info
' panel and an autocomplete box that holds a dotted command path. Selecting a tree node writes its
' path into the box. The Run button, Enter in the tree, a double-click in the tree, and Enter or
' F5 in the box all hand the box's text to SpustiFunkciu, which forwards it to the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class MyFunctions
    Inherits System.Windows.Controls.UserControl


#Region " Functions Panels "

    Private Sub btn_ShowInfoBar_Click(sender As Object, e As RoutedEventArgs) Handles btn_ShowInfoBar.Click
        If btn_ShowInfoBar.IsChecked = True Then
            InfoPanel.Visibility = Windows.Visibility.Visible
        Else
            InfoPanel.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub btn_ExpandAll_Click(sender As Object, e As RoutedEventArgs) Handles btn_ExpandAll.Click
        Dim nodeMain As Object
        ' Only top-level items are handled here, and ExpandAll recurses below them;
        ' ContainerFromItem gives Nothing for items whose container has not been generated yet,
        ' and those items are skipped.
        For Each nodeMain In FunctionTree.Items
            Dim treeMain As TreeViewItem = FunctionTree.ItemContainerGenerator.ContainerFromItem(nodeMain)
            If IsNothing(treeMain) Then Continue For

            treeMain.IsExpanded = True

            If treeMain.HasItems Then ExpandAll(treeMain, True)
        Next
    End Sub

    ''' <summary>
    ''' Expands every generated descendant container depth first, setting each level expanded and
    ''' recursing with True.
    ''' </summary>
    Public Sub ExpandAll(ByVal Tree As TreeViewItem, ByVal Expandovat As Boolean)
        Dim nodeSub As Object
        For Each nodeSub In Tree.Items
            Dim treeSub As TreeViewItem = Tree.ItemContainerGenerator.ContainerFromItem(nodeSub)
            If IsNothing(treeSub) Then Continue For

            treeSub.IsExpanded = True
            If treeSub.HasItems Then ExpandAll(treeSub, True)
        Next
    End Sub

    ''' <summary>
    ''' Collapses only the top-level containers; descendants keep their own IsExpanded state, which
    ''' shows again when a parent is reopened.
    ''' </summary>
    Private Sub btn_CollapseAll_Click(sender As Object, e As RoutedEventArgs) Handles btn_CollapseAll.Click
        Dim nodeMain As Object
        For Each nodeMain In FunctionTree.Items
            Dim treeMain As TreeViewItem = FunctionTree.ItemContainerGenerator.ContainerFromItem(nodeMain)
            If IsNothing(treeMain) Then Continue For
            treeMain.IsExpanded = False

            If treeMain.HasItems Then
            End If
        Next
    End Sub

#End Region

#Region " Functions Tab "

    Public Sub LoadAutocomplete()
        myAutoComplete.ItemsSource = CommandKeys()
    End Sub

    ''' <summary>
    ''' The command keys of Functions.xml (the data of FunctionTree): for every Node without
    ''' sub-nodes, the names below the root joined by dots with spaces removed, as
    ''' FunctionTree_SelectedItemChanged builds them.
    ''' </summary>
    Public Shared Function CommandKeys() As List(Of String)
        Dim keys As New List(Of String)
        Dim doc As New Xml.XmlDocument
        doc.Load(System.Windows.Application.GetResourceStream(New Uri("pack://application:,,,/Functions.xml")).Stream)

        ' Picks every leaf Node element, wherever it sits, and each one yields one key.
        For Each command As Xml.XmlNode In doc.SelectNodes("//Node[not(Node)]")
            Dim names As New List(Of String)
            ' Names come root side first, and the outermost Node is left out because its parent is
            ' not a Node, so a leaf Add Row under Data gives Data.AddRow.
            For Each name As Xml.XmlNode In command.SelectNodes("ancestor-or-self::Node[parent::Node]/Name")
                names.Add(name.InnerText)
            Next
            keys.Add(String.Join(".", names).Replace(" ", ""))
        Next
        Return keys
    End Function

    Private Sub btn_Code_Click(sender As Object, e As RoutedEventArgs) Handles btn_Code.Click
        If btn_Code.IsChecked = True Then
            myAutoComplete.Visibility = Windows.Visibility.Visible
        Else
            myAutoComplete.Visibility = Windows.Visibility.Collapsed
        End If
    End Sub

    Private Sub FunctionTree_SelectedItemChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object)) Handles FunctionTree.SelectedItemChanged
        ' The tree items are the XML nodes themselves; the first child holds the display name and
        ' the second holds the description shown in the info panel.
        Dim current_root As Xml.XmlNode = CType(e.NewValue, Xml.XmlNode)
        Dim ComboString As String = current_root.FirstChild.InnerText

        If btn_ShowInfoBar.IsChecked = True Then
            lbl_Function.Content = ComboString
            txt_Function.Text = current_root.ChildNodes(1).InnerText
        End If

        current_root = current_root.ParentNode
        ' Climbs to the document root and prefixes each ancestor's first-child text with a dot, so
        ' names read outermost first; ancestors whose first-child text contains utf are left out.
        While Not IsNothing(current_root)
            Dim loopString As String = current_root.FirstChild.InnerText


            If Not loopString.Contains("utf") Then ComboString = loopString & "." & ComboString

            current_root = current_root.ParentNode
        End While

        ' Drops the first 12 characters of the joined path and removes spaces; a path shorter than
        ' 12 characters makes Substring throw.
        myAutoComplete.Text = ComboString.Substring(12).Replace(" ", "")

    End Sub

    Private Sub btn_Run_Click(sender As Object, e As RoutedEventArgs) Handles btn_Run.Click
        SpustiFunkciu()
    End Sub

    Private Sub FunctionTree_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles FunctionTree.KeyDown
        If e.Key = Input.Key.Enter Then SpustiFunkciu()
    End Sub
    Private Sub FunctionTree_MouseDoubleClick(sender As Object, e As Input.MouseButtonEventArgs) Handles FunctionTree.MouseDoubleClick
        SpustiFunkciu()
    End Sub

    Private Sub myAutoComplete_KeyDown(sender As Object, e As Input.KeyEventArgs) Handles myAutoComplete.KeyDown
        If e.Key = Input.Key.Enter Or e.Key = Input.Key.F5 Then SpustiFunkciu()
    End Sub

    Public Sub SpustiFunkciu()
        ' If the user chooses one of the premade things, return, as they are functions or values, but cannot be run:
        If myAutoComplete.Text.EndsWith(".") Then Exit Sub

        ' Only exact matches exit here, so a longer path such as Documents.SeriesType.X still
        ' runs.
        Select Case myAutoComplete.Text.ToString
            Case "Application"
                Exit Sub
            Case "Data"
                Exit Sub
            Case "Documents"
                Exit Sub
            Case "Documents.SeriesType"
                Exit Sub
        End Select

        ' Run selected function
        Dim funkcia As String = myAutoComplete.Text

        ' CType throws if the main window is not a MainWindow, and the text is passed on unchanged
        ' for dispatch.
        Dim main = CType(System.Windows.Application.Current.MainWindow, MainWindow) ' reference on the main window

        main.RozdelovacFunkcii(funkcia)

    End Sub

#End Region


End Class

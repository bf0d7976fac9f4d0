' Stand-in for the WPFToolkit.Extended assembly (namespace Microsoft.Windows.Controls): the date
' and time picker, the check list box, the integer up-down and the check combo box, built on the
' framework's own controls.
Imports System.Globalization
Imports System.Windows.Input

Namespace Global.Microsoft.Windows.Controls

    ''' <summary>A text box that holds a date and time in Value.</summary>
    Public Class DateTimePicker
        Inherits TextBox

        Public Shared ReadOnly ValueProperty As DependencyProperty = DependencyProperty.Register("Value", GetType(Nullable(Of DateTime)), GetType(DateTimePicker),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnValueChanged))

        Public Property Value As Nullable(Of DateTime)
            Get
                Return CType(GetValue(ValueProperty), Nullable(Of DateTime))
            End Get
            Set(value As Nullable(Of DateTime))
                SetValue(ValueProperty, value)
            End Set
        End Property

        ' Set while Text and Value are brought into line, so that neither rewrites the other
        Private m_Syncing As Boolean

        Private Shared Sub OnValueChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim picker As DateTimePicker = CType(d, DateTimePicker)
            Dim value As Nullable(Of DateTime) = CType(e.NewValue, Nullable(Of DateTime))
            If picker.m_Syncing Then Return
            picker.m_Syncing = True
            picker.Text = If(value.HasValue, value.Value.ToString("G", CultureInfo.CurrentCulture), "")
            picker.m_Syncing = False
        End Sub

        ''' <summary>Value follows the text as it changes; a text that is no date leaves Value as it was.</summary>
        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            Dim parsed As DateTime
            If m_Syncing Then Return
            m_Syncing = True
            If Text.Trim = "" Then
                Value = Nothing
            ElseIf DateTime.TryParse(Text, CultureInfo.CurrentCulture, DateTimeStyles.None, parsed) Then
                Value = parsed
            End If
            m_Syncing = False
        End Sub

        Protected Overrides Sub OnLostFocus(e As RoutedEventArgs)
            MyBase.OnLostFocus(e)
            OnValueChanged(Me, New DependencyPropertyChangedEventArgs(ValueProperty, Value, Value))
        End Sub
    End Class

    ''' <summary>A list box whose items carry check boxes; the checked items are the selected ones.</summary>
    Public Class CheckListBox
        Inherits ListBox

        Public Shared ReadOnly CheckBoxStyleProperty As DependencyProperty = DependencyProperty.Register("CheckBoxStyle", GetType(Style), GetType(CheckListBox))

        Public Property CheckForInvertedSelection As Boolean

        ''' <summary>The style of the items' check boxes (the windows' XAML sets it by resource).</summary>
        Public Property CheckBoxStyle As Style
            Get
                Return CType(GetValue(CheckBoxStyleProperty), Style)
            End Get
            Set(value As Style)
                SetValue(CheckBoxStyleProperty, value)
            End Set
        End Property

        Public Sub New()
            SelectionMode = Global.System.Windows.Controls.SelectionMode.Multiple
            Dim check As New FrameworkElementFactory(GetType(CheckBox))
            check.SetBinding(CheckBox.IsCheckedProperty, New Global.System.Windows.Data.Binding("IsSelected") With {
                .RelativeSource = New Global.System.Windows.Data.RelativeSource(Global.System.Windows.Data.RelativeSourceMode.FindAncestor, GetType(ListBoxItem), 1),
                .Mode = Global.System.Windows.Data.BindingMode.TwoWay})
            check.SetBinding(CheckBox.ContentProperty, New Global.System.Windows.Data.Binding())
            check.SetBinding(CheckBox.StyleProperty, New Global.System.Windows.Data.Binding("CheckBoxStyle") With {
                .RelativeSource = New Global.System.Windows.Data.RelativeSource(Global.System.Windows.Data.RelativeSourceMode.FindAncestor, GetType(CheckListBox), 1)})
            ItemTemplate = New DataTemplate With {.VisualTree = check}
        End Sub

        Public ReadOnly Property CheckedItems As IList
            Get
                Return SelectedItems
            End Get
        End Property
    End Class

    ''' <summary>A text box holding a whole number between Minimum and Maximum; arrow keys step it.</summary>
    Public Class IntegerUpDown
        Inherits TextBox

        Public Shared ReadOnly ValueProperty As DependencyProperty = DependencyProperty.Register("Value", GetType(Nullable(Of Integer)), GetType(IntegerUpDown),
            New FrameworkPropertyMetadata(Nothing, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnValueChanged, AddressOf CoerceToRange))
        Public Shared ReadOnly ValueChangedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("ValueChanged", RoutingStrategy.Bubble, GetType(RoutedPropertyChangedEventHandler(Of Object)), GetType(IntegerUpDown))

        Public Property Minimum As Integer = Integer.MinValue
        Public Property Maximum As Integer = Integer.MaxValue

        Public Property Value As Nullable(Of Integer)
            Get
                Return CType(GetValue(ValueProperty), Nullable(Of Integer))
            End Get
            Set(value As Nullable(Of Integer))
                SetValue(ValueProperty, value)
            End Set
        End Property

        Public Custom Event ValueChanged As RoutedPropertyChangedEventHandler(Of Object)
            AddHandler(handler As RoutedPropertyChangedEventHandler(Of Object))
                [AddHandler](ValueChangedEvent, handler)
            End AddHandler
            RemoveHandler(handler As RoutedPropertyChangedEventHandler(Of Object))
                [RemoveHandler](ValueChangedEvent, handler)
            End RemoveHandler
            RaiseEvent(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object))
                CType(sender, UIElement).RaiseEvent(e)
            End RaiseEvent
        End Event

        Private Shared Function CoerceToRange(d As DependencyObject, value As Object) As Object
            Dim box As IntegerUpDown = CType(d, IntegerUpDown)
            If value Is Nothing Then Return Nothing
            Return Math.Max(box.Minimum, Math.Min(box.Maximum, CInt(value)))
        End Function

        ' Set while the text is read into Value, so that Value does not rewrite the text being typed
        Private m_Typing As Boolean

        Private Shared Sub OnValueChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
            Dim box As IntegerUpDown = CType(d, IntegerUpDown)
            If Not box.m_Typing Then box.Text = If(e.NewValue Is Nothing, "", e.NewValue.ToString)
            box.RaiseEvent(New RoutedPropertyChangedEventArgs(Of Object)(e.OldValue, e.NewValue, ValueChangedEvent))
        End Sub

        Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
            MyBase.OnPreviewKeyDown(e)
            If e.Key = Key.Up Then Value = If(Value, 0) + 1 : e.Handled = True
            If e.Key = Key.Down Then Value = If(Value, 0) - 1 : e.Handled = True
        End Sub

        ''' <summary>Value follows the text as it changes; a text that is no whole number leaves Value as it was.</summary>
        Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
            MyBase.OnTextChanged(e)
            Dim parsed As Integer
            m_Typing = True
            If Integer.TryParse(Text, parsed) Then Value = parsed
            m_Typing = False
        End Sub

        Protected Overrides Sub OnLostFocus(e As RoutedEventArgs)
            MyBase.OnLostFocus(e)
            Text = If(Value.HasValue, Value.ToString, "")
        End Sub
    End Class

    ''' <summary>A combo box for picking several items (a style target of the windows).</summary>
    Public Class CheckComboBox
        Inherits ComboBox
    End Class

End Namespace

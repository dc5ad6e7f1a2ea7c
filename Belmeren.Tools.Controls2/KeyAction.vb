Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' 何も指定しないか、押されたキーでフォーカスを次のコントロールへ移すかです。
''' </summary>
Public Enum KeyActionType
    ''' <summary>
    ''' The default, which leaves Enter to the element.
    ''' </summary>
    None = 0
    ''' <summary>次のコントロールへフォーカスを移します。</summary>
    TabForward = 1
End Enum

''' <summary>
''' WPF の要素に付けて、Enter キーが押されたときの動作を決める添付プロパティです。
''' TabForward では Enter キーで次のコントロールへフォーカスを移します。
''' </summary>
Public NotInheritable Class KeyAction

    ''' <summary>
    ''' Only shared members are used, so no instance can be created.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The default None attaches no handler; every change of value goes through OnEnterChanged.
    ''' </summary>
    Public Shared ReadOnly EnterProperty As DependencyProperty =
        DependencyProperty.RegisterAttached("Enter", GetType(KeyActionType), GetType(KeyAction),
                                            New PropertyMetadata(KeyActionType.None, AddressOf OnEnterChanged))

    ''' <summary>
    ''' XAML resolves the attached property "Enter" through this GetEnter/SetEnter pair.
    ''' </summary>
    Public Shared Function GetEnter(element As DependencyObject) As KeyActionType
        Return CType(element.GetValue(EnterProperty), KeyActionType)
    End Function

    Public Shared Sub SetEnter(element As DependencyObject, value As KeyActionType)
        element.SetValue(EnterProperty, value)
    End Sub

    Private Shared Sub OnEnterChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        ' Only UIElements have PreviewKeyDown and MoveFocus; other objects keep the value without
        ' any effect.
        Dim element = TryCast(d, UIElement)
        If element Is Nothing Then
            Return
        End If
        ' Removing first keeps the handler from being attached twice when the value changes
        ' between two non-None values.
        RemoveHandler element.PreviewKeyDown, AddressOf OnPreviewKeyDown
        If CType(e.NewValue, KeyActionType) <> KeyActionType.None Then
            AddHandler element.PreviewKeyDown, AddressOf OnPreviewKeyDown
        End If
    End Sub

    Private Shared Sub OnPreviewKeyDown(sender As Object, e As KeyEventArgs)
        If e.Key <> Key.Enter Then
            Return
        End If
        Dim element = TryCast(sender, UIElement)
        ' The value is read again on each key press, because the handler stays attached for any
        ' non-None value.
        If element IsNot Nothing AndAlso GetEnter(element) = KeyActionType.TabForward Then
            ' Moves focus to the next element in tab order, the same as pressing Tab.
            element.MoveFocus(New TraversalRequest(FocusNavigationDirection.Next))
            ' Marking the key handled stops the element itself from processing Enter.
            e.Handled = True
        End If
    End Sub

End Class

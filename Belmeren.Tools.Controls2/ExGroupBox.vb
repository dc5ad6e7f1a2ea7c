Imports System.ComponentModel

''' <summary>
''' 中の ExRadioButton の選択値 (CheckedValue) と、その変更通知を持つグループボックスです。
''' </summary>
Public Class ExGroupBox
    Inherits GroupBox

    ''' <summary>
    ''' The group object gets this box and a callback; that callback is the only path by which
    ''' CheckedValueChanged is raised.
    ''' </summary>
    Private ReadOnly _group As CheckedValueGroup

    ''' <summary>
    ''' 中の ExRadioButton の選択が変わったときに発生します。
    ''' </summary>
    Public Event CheckedValueChanged As EventHandler

    Public Sub New()
        MyBase.New()
        ' The lambda routes change notifications through OnCheckedValueChanged.
        _group = New CheckedValueGroup(Me, Sub() OnCheckedValueChanged(EventArgs.Empty))
    End Sub

    Public Sub New(ByVal container As IContainer)
        Me.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    ''' <summary>
    ''' 選択中の ExRadioButton の CheckedValue を取得します。設定すると値の一致するボタンを選択します。
    ''' </summary>
    <Browsable(True)>
    Public Property CheckedValue As Object
        Get
            ' Reading and writing are fully delegated to the group object; the box keeps no value
            ' of its own.
            Return _group.Value
        End Get
        Set(ByVal value As Object)
            _group.Value = value
        End Set
    End Property

    Private Sub OnCheckedValueChanged(ByVal e As EventArgs)
        ' The sender is the group box, so handlers see the control rather than the group object.
        RaiseEvent CheckedValueChanged(Me, e)
    End Sub

End Class

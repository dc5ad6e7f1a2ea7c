' Represents one node of a place-name tree bound to WPF through Livet change notifications. A
' node's parent link is set only when a Children collection is assigned to it, and FullName joins
' the names along that parent chain from the root down. IsChecked is three-state: a definite value
' is pushed down through all descendants, then each ancestor recomputes its own state from its
' children.
Imports Livet
Imports System.Collections.ObjectModel

Public NotInheritable Class Address
    Inherits NotificationObject

#Region " Variables "

    Private _Children As ObservableCollection(Of Address)
    Private _FullName As String
    Private _IsChecked As Boolean? = False
    Private _IsExpnaded As Boolean
    Private _Name As String
    Private _Parent As Address

#End Region

#Region " Constructors "

    Public Sub New(ByVal name As String)
        Me.Name = name
        Me.Children = New ObservableCollection(Of Address)
    End Sub

#End Region

#Region " Properties "

    Public Property Children As ObservableCollection(Of Address)
        Get
            Return _Children
        End Get
        Set(ByVal value As ObservableCollection(Of Address))
            ' Assigning a collection links its current items to this node through Initialize;
            ' items added to the collection later get no parent.
            If Not Object.Equals(_Children, value) Then
                _Children = value
                Me.RaisePropertyChanged("Children")
                Me.Initialize()
            End If
        End Set
    End Property

    Public ReadOnly Property FullName As String
        Get
            ' Computed on first read and then cached, so it keeps the parent chain as it stood at
            ' that time.
            If String.IsNullOrEmpty(_FullName) Then
                _FullName = Me.GetFullName(Me, _FullName)
            End If
            Return _FullName
        End Get
    End Property

    Public Property IsChecked As Boolean?
        Get
            Return _IsChecked
        End Get
        Set(ByVal value As Boolean?)
            Me.SetIsChecked(value, True, True)
        End Set
    End Property

    Public Property IsExpnaded As Boolean
        Get
            Return _IsExpnaded
        End Get
        Set(ByVal value As Boolean)
            _IsExpnaded = value
            Me.RaisePropertyChanged("IsExpnaded")
        End Set
    End Property

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Public ReadOnly Property Parent As Address
        Get
            Return _Parent
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Prepends each ancestor's name to the accumulated name; for "京都市" under the root "京都府" the
    ''' result is "京都府京都市".
    ''' </summary>
    Private Function GetFullName(ByVal address As Address, ByRef name As String) As String
        Dim result As String = ""
        If String.IsNullOrEmpty(name) Then
            name = Me.Name
        End If

        If address._Parent Is Nothing Then
            result = name
        Else
            name = address._Parent.Name & name
            result = Me.GetFullName(address._Parent, name)
        End If

        Return result
    End Function

    Private Sub Initialize()
        If _Children IsNot Nothing Then
            For Each child In _Children
                child._Parent = Me
            Next
        End If
    End Sub

    Private Sub SetIsChecked(ByVal value As Boolean?, ByVal updateChildren As Boolean, ByVal updateParent As Boolean)
        ' For Boolean?, = gives Nothing when either side is Nothing, and If treats that as false,
        ' so only equal non-null values return early.
        If _IsChecked = value Then Return

        _IsChecked = value

        If updateChildren AndAlso _IsChecked.HasValue Then
            For Each child In Me.Children
                child.SetIsChecked(_IsChecked, True, False)
            Next
        End If

        If updateParent AndAlso _Parent IsNot Nothing Then
            _Parent.VerifyCheckState()
        End If

        Me.RaisePropertyChanged("IsChecked")
    End Sub

    Private Sub VerifyCheckState()
        ' Takes the children's shared value, or Nothing if any differ or there are none; children
        ' True and False make the parent Nothing. The result moves upward only.
        Dim state As Boolean? = Nothing
        For index As Integer = 0 To Me.Children.Count - 1
            Dim current As Boolean? = Me.Children(index).IsChecked
            If index = 0 Then
                state = current
            ElseIf Not state.Equals(current) Then
                state = Nothing
                Exit For
            End If
        Next
        Me.SetIsChecked(state, False, True)
    End Sub

#End Region

End Class

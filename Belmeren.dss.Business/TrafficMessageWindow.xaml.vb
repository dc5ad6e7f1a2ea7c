' Pairs a window that adds nothing to System.Windows.Window with a view model holding a post's
' bindable data: pattern, requirement and transport-type lists plus the Post itself. Each setter
' raises its change notification only when the new value differs from the stored one. The window
' title is derived from the operator info held by the base class.
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class TrafficMessageWindow
    Inherits System.Windows.Window

End Class

Public NotInheritable Class TrafficMessageViewModel
    Inherits BaseViewModel
    Private _Patterns As System.Collections.ObjectModel.ObservableCollection(Of PatternInfo)
    Private _Post As Post
    Private _Requireds As System.Collections.ObjectModel.ObservableCollection(Of Required)
    Private _TransportTypes As System.Collections.ObjectModel.ObservableCollection(Of TransportType)

    Public Property Patterns() As System.Collections.ObjectModel.ObservableCollection(Of PatternInfo)
        Get
            Return _Patterns
        End Get
        Set(value As System.Collections.ObjectModel.ObservableCollection(Of PatternInfo))
            ' ObservableCollection does not override Equals, so this compares references.
            ' Assigning a new collection with identical items still notifies.
            If Not Object.Equals(_Patterns, value) Then
                _Patterns = value
                RaisePropertyChanged("Patterns")
            End If
        End Set
    End Property

    Public Property Post() As Post
        Get
            Return _Post
        End Get
        Set(value As Post)
            If Not Object.Equals(_Post, value) Then
                _Post = value
                RaisePropertyChanged("Post")
            End If
        End Set
    End Property

    Public Property Requireds() As System.Collections.ObjectModel.ObservableCollection(Of Required)
        Get
            Return _Requireds
        End Get
        Set(value As System.Collections.ObjectModel.ObservableCollection(Of Required))
            If Not Object.Equals(_Requireds, value) Then
                _Requireds = value
                RaisePropertyChanged("Requireds")
            End If
        End Set
    End Property

    Public Property TransportTypes() As System.Collections.ObjectModel.ObservableCollection(Of TransportType)
        Get
            Return _TransportTypes
        End Get
        Set(value As System.Collections.ObjectModel.ObservableCollection(Of TransportType))
            If Not Object.Equals(_TransportTypes, value) Then
                _TransportTypes = value
                RaisePropertyChanged("TransportTypes")
            End If
        End Set
    End Property

    Protected Overrides Sub SetTitle()
        ' While no operator is set, the title stays unchanged. For division "Sales" and operator
        ' "Kim", the title becomes "投稿情報 - [Sales - Kim]".
        If (_OperatorInfo IsNot Nothing) Then
            Title = String.Format("投稿情報 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    Public Sub Initialize()

    End Sub

End Class

Imports System.Collections.ObjectModel
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 車番連絡書の画面のデータ: 宛先 (依頼主)、発信元、発行日と、伝票ごとの車番・ドライバーの一覧 (CarNumberContacts)。
''' 受注一覧がチェックした伝票から作って画面を開きます。
''' </summary>
Public NotInheritable Class CarNumberContactViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' The two text fields start as empty strings and the issue date as the default Date value,
    ''' until a caller sets them.
    ''' </summary>
    Private _ClientInfo As String = String.Empty
    Private _SenderInfo As String = String.Empty
    Private _IssueDate As Date
    ''' <summary>
    ''' The list starts empty, so Contacts is not Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private _Contacts As New ObservableCollection(Of CarNumberContact)

    ''' <summary>宛先 (依頼主の名前と FAX)</summary>
    Public Property ClientInfo As String
        Get
            Return _ClientInfo
        End Get
        Set(value As String)
            ' VB's string <> treats Nothing and an empty string as equal, so assigning Nothing
            ' over an empty value changes nothing and raises no event.
            If _ClientInfo <> value Then
                _ClientInfo = value
                RaisePropertyChanged("ClientInfo")
            End If
        End Set
    End Property

    ''' <summary>発信元 (操作者の差出人)</summary>
    Public Property SenderInfo As String
        Get
            Return _SenderInfo
        End Get
        Set(value As String)
            If _SenderInfo <> value Then
                _SenderInfo = value
                RaisePropertyChanged("SenderInfo")
            End If
        End Set
    End Property

    ''' <summary>発行日</summary>
    Public Property IssueDate As Date
        Get
            Return _IssueDate
        End Get
        Set(value As Date)
            If _IssueDate <> value Then
                _IssueDate = value
                RaisePropertyChanged("IssueDate")
            End If
        End Set
    End Property

    ''' <summary>伝票ごとの車番・ドライバー</summary>
    Public Property Contacts As ObservableCollection(Of CarNumberContact)
        Get
            Return _Contacts
        End Get
        Set(value As ObservableCollection(Of CarNumberContact))
            ' Object.Equals on the collection compares references, so only a different instance
            ' raises the event; items added or removed are reported by the collection itself.
            If Not Object.Equals(_Contacts, value) Then
                _Contacts = value
                RaisePropertyChanged("Contacts")
            End If
        End Set
    End Property

    Protected Overrides Sub SetTitle()
        ' With no operator info the title is left as it was; otherwise it reads like "車番連絡書 -
        ' [division - operator]".
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("車番連絡書 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

End Class

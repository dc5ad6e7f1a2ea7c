' Backs a print dialog that holds a subcontractor name and a submit date that starts as today.
' PrintCommand sets Result to True and then sends a Close window message under the key "Close".
' Result therefore stays False if the window is closed any other way, and the entered values
' remain on the view model after closing.
Imports Livet.Commands
Imports Livet.Messaging.Windows
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class BacthPrintViewModel
    Inherits BaseViewModel

    Private _SubcontractorName As String
    Private _PrintCommand As ViewModelCommand

#Region "Properties"

#Region "Result"
    Public Property Result As Boolean
#End Region

#Region "SubcontractorName"
    Public Property SubcontractorName As String
        Get
            Return _SubcontractorName
        End Get
        Set(value As String)
            _SubcontractorName = value
            RaisePropertyChanged("SubcontractorName")
        End Set
    End Property
#End Region

#Region "SubmitDate"
    Public Property SubmitDate As Date
#End Region

#End Region

#Region "Constructor"
    Public Sub New()
        SubmitDate = Date.Today

    End Sub
#End Region

#Region "PrintCommand"
    Public ReadOnly Property PrintCommand() As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then
                ' No CanExecute delegate is given, so Print is always enabled.
                _PrintCommand = New ViewModelCommand(AddressOf Print)
            End If
            Return _PrintCommand
        End Get
    End Property
#End Region

#Region "PrintCommand-Print"
    Private Sub Print()
        Result = True
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub
#End Region

#Region "RaiseCanExecuteChanged override"
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
    End Sub
#End Region

End Class

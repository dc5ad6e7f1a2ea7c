' Provides the view model behind the slip state change window. It offers Cancel, Change, Delete
' and Finish commands to the view. Cancel closes the window through a messenger message, and the
' title shows the operator's division and name.
Imports Belmeren.Mivetia.Windows
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.Windows
Imports System.Windows
Public NotInheritable Class OrderSpotStateViewModel
    Inherits BaseViewModel

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub


    Private _CancelCommand As ViewModelCommand

    Public ReadOnly Property CancelCommand() As ViewModelCommand
        Get
            ' Each command is created on first read and then reused, so the view always binds to
            ' the same instance.
            If _CancelCommand Is Nothing Then
                _CancelCommand = New ViewModelCommand(AddressOf Cancel, AddressOf CanCancel)
            End If
            Return _CancelCommand
        End Get
    End Property

    Private Function CanCancel() As Boolean
        ' Returns True on every call, so the command is never disabled.
        Return True
    End Function

    Private Sub Cancel()
        ' Closes the window only if the view has a messenger action listening for the "Close"
        ' message key.
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

    Private _ChangeCommand As ViewModelCommand

    Public ReadOnly Property ChangeCommand() As ViewModelCommand
        Get
            If _ChangeCommand Is Nothing Then
                _ChangeCommand = New ViewModelCommand(AddressOf Change, AddressOf CanChange)
            End If
            Return _ChangeCommand
        End Get
    End Property

    Private Function CanChange() As Boolean
        Return True
    End Function

    Private Sub Change()

    End Sub

    Private _DeleteCommand As ViewModelCommand

    Public ReadOnly Property DeleteCommand() As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        Return True
    End Function

    Private Sub Delete()

    End Sub

    Private _FinishCommand As ViewModelCommand

    Public ReadOnly Property FinishCommand() As ViewModelCommand
        Get
            If _FinishCommand Is Nothing Then
                _FinishCommand = New ViewModelCommand(AddressOf Finish, AddressOf CanFinish)
            End If
            Return _FinishCommand
        End Get
    End Property

    Private Function CanFinish() As Boolean
        Return True
    End Function

    Private Sub Finish()

    End Sub


    Public Sub Initialize()

    End Sub


    Protected Overrides Sub SetTitle()
        ' With no operator info, the title is left as it was rather than showing blanks.
        If (Not _OperatorInfo Is Nothing) Then
            Me.Title = String.Format("伝票状態変更 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

End Class

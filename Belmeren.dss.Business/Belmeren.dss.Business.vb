' Backs a driver-picking dialog. Assigning OperatorInfo loads the active drivers into Drivers.
' Choosing an entry through Driver copies its code and name into DriverCode and DriverName and
' re-checks whether AcceptCommand may run. Accept sets IsSelect to True and then asks the bound
' window to close, so IsSelect and DriverId carry the outcome once the dialog is gone.
Option Explicit On
Option Strict On

Public NotInheritable Class DriverSelectViewModel
    Inherits Belmeren.Mivetia.Windows.BaseViewModel
    Private _Driver As Driver
    Private _DriverCode As String
    Private _DriverName As String
    Private _Drivers As System.Collections.ObjectModel.ObservableCollection(Of Driver)
    Private _IsSelect As Boolean

    Public Property Driver() As Driver
        Get
            Return _Driver
        End Get
        Set(value As Driver)
            ' The equality check means picking the driver that is already selected raises no
            ' notifications and recopies nothing.
            If Not Object.Equals(_Driver, value) Then
                _Driver = value
                RaisePropertyChanged("Driver")
                If _Driver IsNot Nothing Then
                    Me.DriverCode = _Driver.DriverCode
                    Me.DriverName = _Driver.Name
                Else
                    Me.DriverCode = Nothing
                    Me.DriverName = Nothing
                End If
                ' CanAcceptCommand reads _Driver, so this runs after the field is updated. The
                ' button's enabled state then matches the new selection.
                AcceptCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Public Property DriverCode() As String
        Get
            Return _DriverCode
        End Get
        Set(value As String)
            If Not Object.Equals(_DriverCode, value) Then
                _DriverCode = value
                RaisePropertyChanged("DriverCode")
            End If
        End Set
    End Property

    Public ReadOnly Property DriverId As Integer
        Get
            ' Zero stands for "no driver selected".
            If Me.Driver Is Nothing Then
                Return 0
            Else
                Return _Driver.DriverId
            End If
        End Get
    End Property

    Public Property DriverName() As String
        Get
            Return _DriverName
        End Get
        Set(value As String)
            If Not Object.Equals(_DriverName, value) Then
                _DriverName = value
                RaisePropertyChanged("DriverName")
            End If
        End Set
    End Property

    Public Property Drivers() As System.Collections.ObjectModel.ObservableCollection(Of Driver)
        Get
            Return _Drivers
        End Get
        Set(value As System.Collections.ObjectModel.ObservableCollection(Of Driver))
            ' Unlike the other setters there is no equality check, so assigning the same
            ' collection again still raises Drivers.
            _Drivers = value
            RaisePropertyChanged("Drivers")
        End Set
    End Property

    Public Property IsSelect() As Boolean
        Get
            Return _IsSelect
        End Get
        Set(value As Boolean)
            If _IsSelect <> value Then
                _IsSelect = value
                RaisePropertyChanged("IsSelect")
            End If
        End Set
    End Property

    Public Overrides Property OperatorInfo() As Belmeren.dss.Forms2.OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As Belmeren.dss.Forms2.OperatorInfo)
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                RaisePropertyChanged("OperatorInfo")
                ' The list reloads only when the operator actually changes. The current Driver
                ' selection is not cleared here, even if it is missing from the new list.
                Me.Drivers = Global.Belmeren.dss.Business.Drivers.Create(_OperatorInfo, DriverAciveType.Active, True, False)
            End If
        End Set
    End Property

    Private _AcceptCommand As Livet.Commands.ViewModelCommand

    Public ReadOnly Property AcceptCommand As Livet.Commands.ViewModelCommand
        Get
            ' The command is created on first access and then reused. The Driver setter reaches it
            ' through this getter, so it may be built there first.
            If _AcceptCommand Is Nothing Then
                _AcceptCommand = New Livet.Commands.ViewModelCommand(
                                        AddressOf Accept,
                                        AddressOf CanAcceptCommand)

            End If
            Return _AcceptCommand
        End Get
    End Property

    Public Function CanAcceptCommand() As Boolean
        Return (_Driver IsNot Nothing)
    End Function

    Private Sub Accept()
        ' IsSelect is set before the close request, so it already holds True when the window
        ' closes. Closing by any other route leaves it unchanged.
        IsSelect = True
        ' The view needs a messenger trigger listening for the key "Close" to carry out this
        ' window action.
        Me.Messenger.Raise(New Livet.Messaging.Windows.WindowActionMessage(Livet.Messaging.Windows.WindowAction.Close, "Close"))
    End Sub
End Class

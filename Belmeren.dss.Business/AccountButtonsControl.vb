' A bar of five radio-style buttons lets the user pick an account type and reports each user
' choice through the AccountClick event. The AccountType property and SetAccountOther check the
' matching button in code, and the shared CheckedChanged handler then highlights it and, unless
' m_lockEvent is set, raises AccountClick. OnLoad fills m_buttons and disables every button, so
' SetActiveState must be called afterwards to enable the buttons that a customer state allows.
Imports Belmeren.Tools.Controls2

Public NotInheritable Class AccountButtonsControl

    ''' <summary>
    ''' Holds the last chosen type; it is updated before AccountClick is raised, so handlers that
    ''' read AccountType see the new value.
    ''' </summary>
    Private m_accountType As AccountStatus = AccountStatus.Client
    Private ReadOnly m_buttons As New List(Of ExRadioButton)()
    ''' <summary>
    ''' While True, checking a button still updates its highlight but raises no AccountClick.
    ''' </summary>
    Private m_lockEvent As Boolean = False

    Public Delegate Sub AccountClickEventHandler(sender As Object, e As AccountClickEventArgs)
    Public Event AccountClick As AccountClickEventHandler

    Public Sub New()
        MyBase.New()
        SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.UserPaint Or _
        ControlStyles.AllPaintingInWmPaint, True)

        InitializeComponent()

    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AccountType As AccountStatus
        Get
            Return m_accountType
        End Get
        Set(value As AccountStatus)
            ' Setting the same value does nothing, so no button is re-checked and no event fires.
            If m_accountType <> value Then
                m_accountType = value
                ' m_lockEvent is not set here, so checking the button raises AccountClick just as
                ' a user click would.
                SetAccountType()
            End If
        End Set
    End Property

    Private Sub CheckedChanged(sender As Object, e As EventArgs) Handles btnClient.CheckedChanged, btnReceipt.CheckedChanged, btnDeliver.CheckedChanged, btnAccount.CheckedChanged, btnOther.CheckedChanged
        Dim btn As ExRadioButton = CType(sender, ExRadioButton)

        ' Checking one radio button also unchecks the previous one, which raises this handler with
        ' Checked False; only the newly checked button is handled.
        If btn.Checked Then
            ' Every button is reset to the normal color first, so only the selected button keeps
            ' the highlight.
            m_buttons.ForEach(New Action(Of ExRadioButton)(AddressOf ButtonBackColorAction))
            btn.BackColor = SystemColors.InactiveCaptionText

            '自動クリックの場合はイベント抑止
            If Not m_lockEvent Then
                Dim eventArgs As New AccountClickEventArgs()
                If btn Is btnClient Then
                    eventArgs.AccountType = AccountStatus.Client
                ElseIf btn Is btnReceipt Then
                    eventArgs.AccountType = AccountStatus.Receipt
                ElseIf btn Is btnDeliver Then
                    eventArgs.AccountType = AccountStatus.Deliver
                ElseIf btn Is btnAccount Then
                    eventArgs.AccountType = AccountStatus.Account
                ElseIf btn Is btnOther Then
                    eventArgs.AccountType = AccountStatus.Other
                End If

                ' The field is written directly rather than through the property, so
                ' SetAccountType is not run again from inside the handler.
                m_accountType = eventArgs.AccountType

                RaiseEvent AccountClick(Me, eventArgs)
            End If
        End If

    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)

        ' Until this runs, m_buttons is empty, so any ForEach over it, such as in SetActiveState,
        ' affects no button.
        m_buttons.Add(btnClient)
        m_buttons.Add(btnReceipt)
        m_buttons.Add(btnDeliver)
        m_buttons.Add(btnAccount)
        m_buttons.Add(btnOther)

        m_buttons.ForEach(New Action(Of ExRadioButton)(AddressOf ButtonDisableAction))
    End Sub

    Private Sub ButtonBackColorAction(btn As ExRadioButton)
        btn.BackColor = SystemColors.Control
    End Sub

    Private Sub ButtonDisableAction(btn As ExRadioButton)
        btn.Checked = False
        btn.Enabled = False
    End Sub

    Private Sub ButtonEnableAction(btn As ExRadioButton)
        btn.Enabled = True
    End Sub

    Public Sub SetAccountOther()

        m_lockEvent = True

        Try
            m_accountType = AccountStatus.Other
            ' Checking btnOther raises CheckedChanged, but m_lockEvent suppresses AccountClick;
            ' Finally clears the lock even if an exception is thrown.
            SetAccountType()
        Finally
            m_lockEvent = False
        End Try

    End Sub

    Private Sub SetAccountType()
        Select Case m_accountType
            Case AccountStatus.Client
                btnClient.Checked = True
                Exit Select
            Case AccountStatus.Receipt
                btnReceipt.Checked = True
                Exit Select
            Case AccountStatus.Deliver
                btnDeliver.Checked = True
                Exit Select
            Case AccountStatus.Account
                btnAccount.Checked = True
                Exit Select
            Case AccountStatus.Other
                btnOther.Checked = True
                Exit Select
        End Select
    End Sub

    Public Sub SetActiveState(state As CustomerActiveStatus)
        Try
            Me.SuspendLayout()
            Select Case state
                Case CustomerActiveStatus.None
                    ' Disabling also unchecks every button, so no selection remains.
                    m_buttons.ForEach(New Action(Of ExRadioButton)(AddressOf ButtonDisableAction))
                    Exit Select
                Case CustomerActiveStatus.Client
                    m_buttons.ForEach(New Action(Of ExRadioButton)(AddressOf ButtonDisableAction))
                    ' The buttons were all just unchecked, so this check raises CheckedChanged
                    ' and, with no lock set, AccountClick with Account.
                    btnAccount.Checked = True
                    btnClient.Enabled = True
                    btnAccount.Enabled = True
                    btnOther.Enabled = True
                    Exit Select
                Case CustomerActiveStatus.Receipt
                    m_buttons.ForEach(New Action(Of ExRadioButton)(AddressOf ButtonEnableAction))
                    btnDeliver.Enabled = False
                    Exit Select
                Case CustomerActiveStatus.Deliver
                    m_buttons.ForEach(New Action(Of ExRadioButton)(AddressOf ButtonEnableAction))
                    Exit Select
                Case CustomerActiveStatus.Change_Client
                    ' Change_ states disable only one button and leave the others as an earlier
                    ' call set them.
                    btnClient.Enabled = False
                    Exit Select
                Case CustomerActiveStatus.Change_Receipt
                    btnReceipt.Enabled = False
                    Exit Select
                Case CustomerActiveStatus.Change_Deliver
                    btnDeliver.Enabled = False
                    Exit Select
            End Select
        Catch ex As Exception
        Finally
            Me.ResumeLayout()
        End Try
    End Sub

End Class

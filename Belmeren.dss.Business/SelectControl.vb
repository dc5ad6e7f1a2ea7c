''' <summary>
''' A user control with five check boxes whose combined state is kept as a bit mask: Client 1,
''' Receipt 2, Deliver 4, StopAt 8, Account 16. Setting either CustomerType or SelectMode redraws
''' the boxes through SetSelectCondition, which holds m_lock so that those programmatic changes
''' neither rebuild the mask nor raise CheckChanged. Clicks by the user go through OnCheckedChanged,
''' which rebuilds the mask and then raises CheckChanged.
''' </summary>
Public NotInheritable Class SelectControl
    Inherits System.Windows.Forms.UserControl

    Public Event CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Drives the boxes only while m_selectMode is still -1.
    ''' </summary>
    Private m_customerType As CustomerType = CustomerType.Client

    <ComponentModel.Category("TEN'Zカスタム情報"), ComponentModel.DefaultValue(GetType(CustomerType), "Client") _
        , ComponentModel.Description("顧客の種別を取得または設定します。")> Public Property CustomerType() As CustomerType
        <System.Diagnostics.DebuggerHidden()> Get
            Return Me.m_customerType
        End Get
        Set(ByVal Value As CustomerType)
            Me.m_customerType = Value

            Me.SetSelectCondition()
        End Set
    End Property

    Private m_lock As Boolean

    ''' <summary>
    ''' A value of -1 means no mask yet; for example, Client plus Deliver gives 1 + 4 = 5.
    ''' </summary>
    Private m_selectMode As Integer = -1

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property SelectMode() As Integer
        <System.Diagnostics.DebuggerStepThrough()> Get
            Return Me.m_selectMode
        End Get
        Set(ByVal Value As Integer)
            Me.m_selectMode = Value

            Me.SetSelectCondition()
        End Set
    End Property

    ''' <summary>
    ''' Box changes made while SetSelectCondition holds the lock are ignored here.
    ''' </summary>
    Private Sub OnCheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkClient.CheckedChanged, chkReceipt.CheckedChanged, chkDeliver.CheckedChanged, chkStopAt.CheckedChanged, chkAccount.CheckedChanged
        If Me.m_lock = True Then
            Exit Sub
        End If

        Me.SetSelectMode()

        RaiseEvent CheckChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Each assignment fires the target's own handler only where the value changes, so the target
    ''' rebuilds its mask and raises its own CheckChanged.
    ''' </summary>
    Public Sub Copy(ByRef target As Belmeren.dss.Business.SelectControl)
        target.chkClient.Checked = Me.chkClient.Checked
        target.chkReceipt.Checked = Me.chkReceipt.Checked
        target.chkDeliver.Checked = Me.chkDeliver.Checked
        target.chkStopAt.Checked = Me.chkStopAt.Checked
        target.chkAccount.Checked = Me.chkAccount.Checked
    End Sub

    ''' <summary>
    ''' With no box checked the result is 0, not -1, so a later SetSelectCondition follows the mask
    ''' instead of CustomerType.
    ''' </summary>
    Private Sub SetSelectMode()
        Me.m_selectMode = 0

        If Me.chkClient.Checked = True Then Me.m_selectMode += 1
        If Me.chkReceipt.Checked = True Then Me.m_selectMode += 2
        If Me.chkDeliver.Checked = True Then Me.m_selectMode += 4
        If Me.chkStopAt.Checked = True Then Me.m_selectMode += 8
        If Me.chkAccount.Checked = True Then Me.m_selectMode += 16
    End Sub

    Public Sub SetSelectCondition()
        Me.m_lock = True

        Try
            ' A mask of 10, for example, checks Receipt (2) and StopAt (8).
            If Me.m_selectMode > -1 Then
                Me.chkClient.Checked = (Me.m_selectMode And 1) = 1
                Me.chkReceipt.Checked = (Me.m_selectMode And 2) = 2
                Me.chkDeliver.Checked = (Me.m_selectMode And 4) = 4
                Me.chkStopAt.Checked = (Me.m_selectMode And 8) = 8
                Me.chkAccount.Checked = (Me.m_selectMode And 16) = 16

            ElseIf Me.m_customerType = CustomerType.All Then
                Me.chkClient.Checked = True
                Me.chkReceipt.Checked = True
                Me.chkDeliver.Checked = True
                Me.chkStopAt.Checked = True
                Me.chkAccount.Checked = True

            Else
                Me.chkClient.Checked = Me.m_customerType = CustomerType.Client
                Me.chkReceipt.Checked = Me.m_customerType = CustomerType.Receipt
                Me.chkDeliver.Checked = Me.m_customerType = CustomerType.Deliver
                Me.chkStopAt.Checked = Me.m_customerType = CustomerType.StopAt
                Me.chkAccount.Checked = Me.m_customerType = CustomerType.Account

                ' Stores that single bit, for example Deliver gives 4, so CustomerType stops
                ' driving the boxes until SelectMode is set back to -1.
                Me.SetSelectMode()
            End If
        Finally
            Me.m_lock = False
        End Try
    End Sub
End Class

' Builds a customer edit form around a given customer: the constructor records the customer's
' starting account id and code, creates an Account from the customer id, and starts the account
' control in an edit state. The properties carry flags for closing after update, blocking delete,
' and whether an update happened.
Partial Public NotInheritable Class CustomerEditForm
    Inherits BaseMasterEditForm

    Private WithEvents lblSalesPerson As Label
    Private WithEvents ToolTip1 As ToolTip
    Private WithEvents btnCopy As Button
    Private WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents ShapeContainer3 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Private WithEvents ExLabel2 As Belmeren.Tools.Controls2.ExLabel
    Private WithEvents cdtHistorySearchBegin As Belmeren.Tools.Controls2.ExGcDate

#Region "Constructor"
    Public Sub New(ByVal customer As Customer)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The kana format is applied only when the shared system info instance exists, so the form
        ' can still be built without it.
        If Belmeren.dss.Forms2.SystemInfo.HasInstance Then
            Me.txtCustomerKana.Format = Belmeren.dss.Forms2.SystemInfo.GcTextKanaFormat
        End If

        With Me.grpPayWay
            '!-- #10136
            .Cursor = System.Windows.Forms.Cursors.Default
        End With

        _customer = customer
        ' Captured before any editing, so these keep the values the customer had when the form
        ' opened.
        _originAccountId = customer.AccountId
        _originCustomerCode = customer.Code
        ' The Account is created from the customer id, not from the account id captured above.
        _account = New Account(_customer.Id)

        Me.CloseCancel = False

        Me.customerAccount.SetEditState(Belmeren.dss.Forms2.EditState.Started)
    End Sub
#End Region

#Region "Properties"
    Public Property IsCloseAfterUpdate As Boolean

    Public Property IsDisableDelete As Boolean
        Get
            Return _isDisableDelete
        End Get
        Set(value As Boolean)
            _isDisableDelete = value

            ' Setting true disables the delete button, but setting false leaves it disabled.
            If _isDisableDelete Then
                Me.cbtnDelete.Enabled = False
            End If
        End Set
    End Property

    Public Property IsUpdated As Boolean
        Get
            Return Me._IsUpdated
        End Get
        Private Set(value As Boolean)
            ' The setter is private, so only this class can mark the form as updated.
            If Me._IsUpdated <> value Then
                Me._IsUpdated = value
            End If
        End Set
    End Property
#End Region

End Class

' Shows a yes/no dialog that, on load, reads the cancel price for the form's _patternId from
' m_ryoukin_kihon and puts it in cnumCancelPrice for editing. When Yes is clicked, the edited
' amount is stored and the sales tax on it is computed from the rate for the server date. The
' dialog then closes with DialogResult.Yes, and callers read CancelPrice, SalesTax and TotalPrice.
' No hands DialogResult.No to CloseMe and sets neither field. Database and tax errors are shown in
' message boxes rather than thrown.
Imports System.Text
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities

Public NotInheritable Class CancelForm
    Inherits BaseDeliveryForm

#Region "Members"

    ''' <summary>
    ''' Filled by cbtnYes_Click. _CancelPrice is set before the tax lookup, so it can hold a value
    ''' even when that lookup fails and the dialog stays open.
    ''' </summary>
    Private _CancelPrice As Decimal = 0D
    Private _SalesTax As Decimal = 0D

#End Region

#Region "Properties"

    ''' <summary>
    ''' キャンセル金額を取得します
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property CancelPrice() As Decimal
        Get
            Return _CancelPrice
        End Get
    End Property

    ''' <summary>
    ''' 消費税額を取得します
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property SalesTax() As Decimal
        Get
            Return _SalesTax
        End Get
    End Property

    ''' <summary>
    ''' 全金額を取得します
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TotalPrice() As Decimal
        Get
            ' For example, a cancel price of 1000 with a tax of 100 gives 1100.
            Return (_CancelPrice + _SalesTax)
        End Get
    End Property

#End Region

#Region "Events"

    Private Sub cbtnNo_Click(sender As Object, e As System.EventArgs) Handles cbtnNo.Click
        CloseMe(False, System.Windows.Forms.DialogResult.No)
    End Sub

    Private Sub cbtnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbtnYes.Click
        ' An empty field yields 0, and tax is then computed on 0.
        _CancelPrice = cnumCancelPrice.Value.GetValueOrDefault(0D) ' Keep the cancel price.

        ' Load the sales tax.
        Try
            _SalesTax = GetSalesTax(_CancelPrice)
        Catch ex As Exception
            MessageBox.Show(Me, $"消費税額の読み込みに失敗しました。{vbCrLf}{vbCrLf}{ex.Message}", Belmeren.Tools.Utilities.Message.Caption.ErrorDatabase, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try

        ' Only reached when the tax lookup succeeds; a failure keeps the dialog open.
        CloseMe(False, System.Windows.Forms.DialogResult.Yes)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' The field is cleared and then filled with the read price. That price is 0 when the query
        ' fails.
        cnumCancelPrice.Clear()
        cnumCancelPrice.Value = GetCancelPrice()

        ' Set the active control.
        Me.ActiveControl = cbtnYes
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Runs GetSelectQuery's command through a MySqlFacade that the Using block disposes, and
    ''' converts the scalar with CDec. On any exception the error is shown and the starting value of
    ''' 0 is returned, so the dialog still opens, showing 0.
    ''' </summary>
    Private Function GetCancelPrice() As Decimal?
        Dim readPrice As Decimal? = New Decimal?(0D)
        Try
            Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                readPrice = New Decimal?(CDec(facade.ExecuteScalar(GetSelectQuery(_patternId))))
            End Using
        Catch ex As Exception
            MessageBox.Show(Me, "キャンセル料金の読み込みに失敗しました。" & vbCrLf & vbCrLf & ex.Message, Belmeren.Tools.Utilities.Message.Caption.ErrorDatabase, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        If Not readPrice.HasValue Then
            readPrice = New Decimal?(0D)
        End If

        Return readPrice
    End Function

    Private Function GetSalesTax(price As Decimal) As Decimal
        ' The rate comes from Tax.Create for the server's current date rather than the local
        ' clock, and Tax.Calculate applies it to the price. Exceptions propagate to cbtnYes_Click,
        ' which reports them.
        Dim taxInfo As Tax = Tax.Create(ServerDate.Now())
        Return Tax.Calculate(price, taxInfo.Rate)
    End Function

    ''' <summary>
    ''' Builds a parameterized command with no connection attached. SetMethodAndDatabaseName writes
    ''' to the builder before any SQL, so its text comes first. coalesce turns a NULL price into 0,
    ''' and the row is chosen by the pattern id and PriceTypes.Cancel.
    ''' </summary>
    Private Function GetSelectQuery(ByVal patternId As Integer) As MySql.Data.MySqlClient.MySqlCommand
        Dim builder As New StringBuilder
        Belmeren.Database.DbModule.SetMethodAndDatabaseName(builder, System.Reflection.MethodBase.GetCurrentMethod())
        builder.AppendLine("select ")
        builder.AppendLine("    coalesce(price, 0) as price ")
        builder.AppendLine("from ")
        builder.AppendLine("    m_ryoukin_kihon ")
        builder.AppendLine("where ")
        builder.AppendLine("    pattern_id = @pattern_id and ryoukin_kbn_id = @ryoukin_kbn_id ")

        Dim cm As New MySql.Data.MySqlClient.MySqlCommand(builder.ToString)
        cm.Parameters.AddWithValue("@pattern_id", patternId)
        cm.Parameters.AddWithValue("@ryoukin_kbn_id", PriceTypes.Cancel)

        Return cm
    End Function

#End Region

End Class

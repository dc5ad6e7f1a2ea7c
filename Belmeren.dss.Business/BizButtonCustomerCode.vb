' A button that, on each click, opens a modal customer-code search window and copies the code
' picked there into the control held in ClientControl, then raises EndSearch. The search window
' receives whatever OperatorInfo holds at click time, so it must be assigned before the user can
' press the button.
Imports System.ComponentModel
Imports Belmeren.Tools.Controls2
Imports Belmeren.dss.Forms2

Public NotInheritable Class BizButtonCustomerCode
    Inherits ExButton

    Public Event EndSearch(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Backing field for ClientControl; its Text is overwritten with the chosen code.
    ''' </summary>
    Private _control As Control

    ''' <summary>
    ''' 顧客コードコントロールを設定します。
    ''' </summary>
    <Category("TEN'Zカスタム情報")>
    <DefaultValue(GetType(Control), "(なし)")>
    <Description("顧客コードコントロールを設定します。")>
    Public Property ClientControl As Control
        Get
            Return _control
        End Get
        Set(ByVal value As Control)
            _control = value
        End Set
    End Property

    Private _operatorInfo As OperatorInfo
    Public Property OperatorInfo As OperatorInfo
        Get
            Return _operatorInfo
        End Get
        Set(value As OperatorInfo)
            _operatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ボタンを押下した場合の処理をします。
    ''' </summary>
    ''' <param name="e">
    ''' イベント データを格納している <see cref="System.EventArgs" />
    ''' </param>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        ' The base OnClick runs first, so ordinary Click handlers finish before the modal search
        ' window opens.
        MyBase.OnClick(e)
        Call ShowCustomerCodeSearchForm()
    End Sub

    ''' <summary>
    ''' 顧客検索フォームを表示する
    ''' </summary>
    Private Sub ShowCustomerCodeSearchForm()
        ' A new window is created on every click; ShowDialog blocks until it closes.
        Dim customerSearch As New CustomerCodeSearchWindow With {.OperatorInfo = OperatorInfo}
        Call customerSearch.ShowDialog()
        ' A Nothing or empty code leaves the target control unchanged and raises no EndSearch.
        If String.IsNullOrEmpty(customerSearch.CustomerCode) = False Then
            _control.Text = customerSearch.CustomerCode
            ' EndSearch fires only after the text is written, so handlers can read the new code
            ' from ClientControl.
            RaiseEvent EndSearch(Me, System.EventArgs.Empty)
        End If
    End Sub
End Class

' Coordinates one order screen by holding references to controls that the form supplies through
' the Add* methods, then acting on them together. F1–F12 presses go through ExecuteKeyDown to the
' matching FunctionButton, whose Eventer comes from an EventFactory. MoveNext and MovePrevious
' step through the form's FilteredInOrders and call SetPageInfo to refresh the page buttons. Route
' searches on the map use the receipt address as the start, stop-at addresses in between and the
' deliver address as the goal. The Add* methods must run before the other methods, which use these
' fields without null checks.
Imports System.Windows.Forms


Public NotInheritable Class OrderMediator
    Implements IDisposable

    Dim WithEvents _orderForm As BaseOrderForm = Nothing
    Dim WithEvents _tablePanel As TableLayoutPanel = Nothing
    Private WithEvents m_client As CustomerControl
    Private WithEvents m_receipt As CustomerControl
    Private WithEvents m_deliver As CustomerControl
    Private WithEvents m_account As CustomerControl
    Private WithEvents m_stopAt As StopAtControl
    Private WithEvents m_stopAtInfirm As StopAtInformControl
    Private WithEvents m_payment As PaymentControl
    Private WithEvents m_btn01 As FunctionButton = Nothing
    Private WithEvents m_btn02 As FunctionButton = Nothing
    Private WithEvents m_btn03 As FunctionButton = Nothing
    Private WithEvents m_btn04 As FunctionButton = Nothing
    Private WithEvents m_btn05 As FunctionButton = Nothing
    Private WithEvents m_btn06 As FunctionButton = Nothing
    Private WithEvents m_btn07 As FunctionButton = Nothing
    Private WithEvents m_btn08 As FunctionButton = Nothing
    Private WithEvents m_btn09 As FunctionButton = Nothing
    Private WithEvents m_btn10 As FunctionButton = Nothing
    Private WithEvents m_btn11 As FunctionButton = Nothing
    Private WithEvents m_btn12 As FunctionButton = Nothing
    Private WithEvents m_btnCount As Button = Nothing
    Private WithEvents m_btnNext As Button = Nothing
    Private WithEvents m_btnPrev As Button = Nothing
    Private WithEvents m_btnMap As Button = Nothing
    ''' <summary>
    ''' The map's SearchClick is wired by hand in AddMap rather than through a Handles clause, so
    ''' that AddMap and Dispose can detach it.
    ''' </summary>
    Private WithEvents m_map As Map.MapControl = Nothing
    ''' <summary>
    ''' Set after the first Dispose so that later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' Only detaches the map's SearchClick handler. The controls passed in are only referenced here
    ''' and are not disposed.
    ''' </summary>
    Protected Sub Dispose(disposing As Boolean)

        If Not disposedValue Then
            If disposing Then
                If m_map IsNot Nothing Then
                    RemoveHandler m_map.SearchClick, AddressOf m_map_SearchClick
                End If
            End If
        End If
        disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Does nothing unless both the receipt and deliver addresses are non-empty. The wait cursor is
    ''' cleared in Finally even if a map call throws.
    ''' </summary>
    Protected Sub m_map_SearchClick(sender As Object, e As EventArgs)
        If String.IsNullOrEmpty(m_receipt.FullAddress) OrElse String.IsNullOrEmpty(m_deliver.FullAddress) Then
            Exit Sub
        End If
        Application.UseWaitCursor = True
        Try
            m_map.SetStartPoint(m_receipt.FullAddress)
            ' m_stopAt is checked first. StopAtInformControl addresses are used only when it is
            ' Nothing.
            If m_stopAt IsNot Nothing Then
                m_map.SetStopAtPoint(m_stopAt.GetAddresses)
            ElseIf m_stopAtInfirm IsNot Nothing Then
                m_map.SetStopAtPoint(m_stopAtInfirm.GetAddresses)
            End If
            ' Search runs only when SetGoalPoint returns True.
            If m_map.SetGoalPoint(m_deliver.FullAddress) Then
                m_map.Search()
            End If
        Finally
            Application.UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' client and receipt are used by SwapClientRecipt, receipt and deliver by routing and
    ''' SwapReciptDeliver, and account and payment by SetAccountControl.
    ''' </summary>
    Public Sub AddCustomers(ByVal client As CustomerControl, ByVal receipt As CustomerControl, ByVal deliver As CustomerControl, ByVal account As CustomerControl, ByVal payment As PaymentControl)
        m_client = client
        m_receipt = receipt
        m_deliver = deliver
        m_account = account
        m_payment = payment
    End Sub

    Public Sub AddContainer(ByVal tblPanel As TableLayoutPanel)
        _tablePanel = tblPanel
    End Sub

    Public Sub AddForm(ByVal orderForm As BaseOrderForm)

        _orderForm = orderForm

    End Sub

    Public Sub AddFunctionButtons(ByVal btn01 As FunctionButton, ByVal btn02 As FunctionButton, ByVal btn03 As FunctionButton, ByVal btn04 As FunctionButton, ByVal btn05 As FunctionButton, ByVal btn06 As FunctionButton, ByVal btn07 As FunctionButton, ByVal btn08 As FunctionButton, ByVal btn09 As FunctionButton, ByVal btn10 As FunctionButton, ByVal btn11 As FunctionButton, ByVal btn12 As FunctionButton)


        m_btn01 = btn01
        m_btn02 = btn02
        m_btn03 = btn03
        m_btn04 = btn04
        m_btn05 = btn05
        m_btn06 = btn06
        m_btn07 = btn07
        m_btn08 = btn08
        m_btn09 = btn09
        m_btn10 = btn10
        m_btn11 = btn11
        m_btn12 = btn12

    End Sub

    Public Sub AddPageButtons(ByVal btnCount As Button, ByVal btnPrev As Button, ByVal btnNext As Button)
        m_btnCount = btnCount
        m_btnPrev = btnPrev
        m_btnNext = btnNext
    End Sub

    Public Sub AddMapButton(ByVal btnMap As Button)
        m_btnMap = btnMap
    End Sub

    ''' <summary>
    ''' Stores the control that m_map_SearchClick uses as its fallback and that SearchRoute always
    ''' uses.
    ''' </summary>
    Public Sub AddStopAt(ByVal stopAt As StopAtInformControl)
        m_stopAtInfirm = stopAt
    End Sub

    ''' <summary>地図を受け取り、その検索ボタンで経路を検索します (Dispose で外します)。</summary>
    Public Sub AddMap(ByVal map As Map.MapControl)
        ' Detaching from the previous map first means a second call doesn't leave the old map
        ' still triggering searches. Passing Nothing only detaches.
        If m_map IsNot Nothing Then
            RemoveHandler m_map.SearchClick, AddressOf m_map_SearchClick
        End If
        m_map = map
        If m_map IsNot Nothing Then
            AddHandler m_map.SearchClick, AddressOf m_map_SearchClick
        End If
    End Sub

    ''' <summary>地図と請求先を切り替えるボタン (AddMapButton で受け取ったもの)</summary>
    Friend ReadOnly Property MapButton As Button
        Get
            Return m_btnMap
        End Get
    End Property
    ''' <summary>
    ''' F1 to F12 map to buttons 1 to 12 in order, and any other key is ignored. Needs
    ''' AddFunctionButtons first.
    ''' </summary>
    Public Sub ExecuteKeyDown(keyCode As Keys)
        Select Case keyCode
            Case Keys.F1
                m_btn01.Execute()

            Case Keys.F2

                m_btn02.Execute()

            Case Keys.F3

                m_btn03.Execute()

            Case Keys.F4

                m_btn04.Execute()

            Case Keys.F5

                m_btn05.Execute()

            Case Keys.F6

                m_btn06.Execute()

            Case Keys.F7

                m_btn07.Execute()

            Case Keys.F8

                m_btn08.Execute()

            Case Keys.F9

                m_btn09.Execute()

            Case Keys.F10

                m_btn10.Execute()

            Case Keys.F11

                m_btn11.Execute()

            Case Keys.F12

                m_btn12.Execute()

        End Select

    End Sub
    ''' <summary>
    ''' Example: with 5 filtered orders and Current at index 4, 4 &lt; 4 is false, so nothing moves.
    ''' If IndexOf gives -1, the first order becomes current.
    ''' </summary>
    Public Sub MoveNext()
        If _orderForm.Current Is Nothing OrElse _orderForm.FilteredInOrders Is Nothing Then Return

        Dim pos As Integer = _orderForm.FilteredInOrders.IndexOf(_orderForm.Current)
        If pos < _orderForm.FilteredInOrders.Count - 1 Then
            _orderForm.Current = _orderForm.FilteredInOrders(pos + 1)
            SetPageInfo()
        End If

    End Sub

    ''' <summary>
    ''' An index of 0 stays put, and so does an IndexOf result of -1.
    ''' </summary>
    Public Sub MovePrevious()
        If _orderForm.Current Is Nothing OrElse _orderForm.FilteredInOrders Is Nothing Then Return

        Dim pos As Integer = _orderForm.FilteredInOrders.IndexOf(_orderForm.Current)
        If pos > 0 Then
            _orderForm.Current = _orderForm.FilteredInOrders(pos - 1)
            SetPageInfo()
        End If

    End Sub

    ''' <summary>
    ''' Swaps the map out for the account and payment controls. They take the map's tab slot,
    ''' account at the map's TabIndex and payment one after it. Layout is suspended so the hide and
    ''' show happen in one relayout, and it is resumed in Finally.
    ''' </summary>
    Public Sub SetAccountControl(ByVal caption As String)
        Try

            _orderForm.SuspendLayout()
            If m_map IsNot Nothing AndAlso Not m_map.IsDisposed Then

                m_map.Hide()

                m_account.TabIndex = m_map.TabIndex
                m_payment.TabIndex = m_map.TabIndex + 1
            End If
            m_account.Show()

            m_payment.Show()

            m_btnMap.Text = caption
        Finally
            _orderForm.ResumeLayout()
        End Try

    End Sub
    ''' <summary>
    ''' Unlike m_map_SearchClick, this has no empty-address check and no wait cursor. Centering is
    ''' off while points are set and the search runs, and it is turned back on in Finally even on
    ''' error.
    ''' </summary>
    Public Sub SearchRoute()
        If m_map IsNot Nothing AndAlso Not m_map.IsDisposed Then

            m_map.Centering = False
            Try
                m_map.SetStartPoint(m_receipt.FullAddress)
                m_map.SetStopAtPoint(m_stopAtInfirm.GetAddresses)
                If m_map.SetGoalPoint(m_deliver.FullAddress) Then
                    m_map.Search()
                End If
            Finally
                m_map.Centering = True
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Replaces every button's Eventer with a fresh factory product, and ExecuteKeyDown relies on
    ''' these for the buttons' actions.
    ''' </summary>
    Public Sub SetEventerToFunctionButtons(factory As EventFactory)

        m_btn01.Eventer = factory.CreateF01()
        m_btn02.Eventer = factory.CreateF02()
        m_btn03.Eventer = factory.CreateF03()
        m_btn04.Eventer = factory.CreateF04()
        m_btn05.Eventer = factory.CreateF05()
        m_btn06.Eventer = factory.CreateF06()
        m_btn07.Eventer = factory.CreateF07()
        m_btn08.Eventer = factory.CreateF08()
        m_btn09.Eventer = factory.CreateF09()
        m_btn10.Eventer = factory.CreateF10()
        m_btn11.Eventer = factory.CreateF11()
        m_btn12.Eventer = factory.CreateF12()

    End Sub

    ''' <summary>
    ''' Refreshes navigation state after Current changes. Example: with 3 orders and Current at
    ''' index 1, Prev and Next are both enabled; at index 2 only Prev is.
    ''' </summary>
    Public Sub SetPageInfo()

        Try
            _orderForm.ChangeToSelect()
            Dim pos As Integer = _orderForm.FilteredInOrders.IndexOf(_orderForm.Current)

            ' F1 is disabled for orders whose 削除フラグ is set.
            m_btn01.Enabled = Not _orderForm.Current.削除フラグ


            m_btnPrev.Enabled = (0 < pos)

            m_btnCount.Text = _orderForm.CurrentIndexString

            m_btnNext.Enabled = (pos < _orderForm.FilteredInOrders.Count - 1)


        Catch ex As Exception
            ' A temporary topmost form is used as the owner so the box appears above other
            ' windows. Using disposes it once the box closes.
            Using owner As New Form With {.TopMost = True}
                MessageBox.Show(owner, ex.Message, "OrderMediator.SetPageInfo")
            End Using
        End Try
    End Sub

    Public Sub SwapClientRecipt()
        ' The exchange itself is done by CustomerControl.Swap.
        m_client.Swap(m_receipt)
    End Sub

    Public Sub SwapReciptDeliver()
        m_receipt.Swap(m_deliver)
    End Sub


End Class

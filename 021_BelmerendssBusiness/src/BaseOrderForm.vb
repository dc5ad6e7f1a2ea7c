Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common

''' <summary>
''' 伝票画面の基本クラスです。伝票の一覧 (絞り込み後) と表示中の伝票を持ち、
''' ファンクションキーの処理 (Eventer) が呼ぶ操作を用意します。操作の中身は派生クラスが決めます。
''' </summary>
Public Class BaseOrderForm
    Inherits BaseForm

    ''' <summary>依頼主・荷受先・荷届先・請求先の顧客コントロールと支払情報 (SetControls で設定)</summary>
    Protected m_client As CustomerControl
    Protected m_receipt As CustomerControl
    Protected m_deliver As CustomerControl
    Protected m_account As CustomerControl
    Protected m_payment As PaymentControl

    ''' <summary>表示中の伝票の内容</summary>
    Protected _order As New Order()

    ''' <summary>入力前の伝票の一覧</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OriginOrders As ObservableCollection(Of OrderRow)

    ''' <summary>絞り込み後の伝票の一覧</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FilteredInOrders As ObservableCollection(Of OrderRow)

    ''' <summary>表示する伝票</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Current As OrderRow

    ''' <summary>表示中の伝票の絞り込み後の一覧での位置 ("03 / 12")。一覧がなければ空です。</summary>
    <Browsable(False)>
    Public ReadOnly Property CurrentIndexString As String
        Get
            If Current Is Nothing OrElse FilteredInOrders Is Nothing Then
                Return ""
            End If
            Return String.Format("{0:D2} / {1:D2}", FilteredInOrders.IndexOf(Current) + 1, FilteredInOrders.Count)
        End Get
    End Property

    ''' <summary>先頭の伝票かどうか</summary>
    <Browsable(False)>
    Public ReadOnly Property First As Boolean
        Get
            Return Current IsNot Nothing AndAlso FilteredInOrders IsNot Nothing AndAlso FilteredInOrders.IndexOf(Current) = 0
        End Get
    End Property

    ''' <summary>最後の伝票かどうか</summary>
    <Browsable(False)>
    Public ReadOnly Property Last As Boolean
        Get
            Return Current IsNot Nothing AndAlso FilteredInOrders IsNot Nothing AndAlso FilteredInOrders.IndexOf(Current) = FilteredInOrders.Count - 1
        End Get
    End Property

    ''' <summary>地図を表示しているかどうか (地図を持たない画面では常に False)</summary>
    <Browsable(False)>
    Public Overridable ReadOnly Property IsShowMap As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>表示中の伝票の状態</summary>
    <Browsable(False)>
    Public ReadOnly Property Status As SlipStatus
        Get
            Return _order.Status
        End Get
    End Property

    ''' <summary>顧客コントロールと支払情報を設定します。</summary>
    Protected Overridable Sub SetControls(ByVal account As CustomerControl, ByVal client As CustomerControl, ByVal deliver As CustomerControl, ByVal payment As PaymentControl, ByVal receipt As CustomerControl)
        m_account = account
        m_client = client
        m_deliver = deliver
        m_payment = payment
        m_receipt = receipt
    End Sub

    ''' <summary>確認してから変更を取り消し、選択状態に戻します。</summary>
    Public Sub Cancel()
        If MessageBox.Show(Me, "変更を取り消して入力前の状態に戻します。よろしいですか?", "変更取消確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ChangeToSelect()
        End If
    End Sub

    ''' <summary>受付 (登録できる) 状態にします。</summary>
    Public Overridable Sub ChangeToAccept()
    End Sub

    ''' <summary>変更入力状態にします。</summary>
    Public Overridable Sub ChangeToModify()
    End Sub

    ''' <summary>選択状態にします。</summary>
    Public Overridable Sub ChangeToSelect()
    End Sub

    ''' <summary>入力待ち状態にします。</summary>
    Public Overridable Sub ChangeToWait()
    End Sub

    ''' <summary>入力を初期状態に戻します。</summary>
    Public Overridable Sub Clear()
    End Sub

    ''' <summary>表示中の伝票を削除します。</summary>
    Public Overridable Sub DeleteOrder()
    End Sub

    ''' <summary>一覧の次の伝票を表示します。</summary>
    Public Sub MoveNext()
        If Current Is Nothing OrElse FilteredInOrders Is Nothing Then
            Return
        End If
        Dim index = FilteredInOrders.IndexOf(Current)
        If index >= FilteredInOrders.Count - 1 Then
            Return
        End If
        Current = FilteredInOrders(index + 1)
        SetPageInfo()
    End Sub

    ''' <summary>一覧の前の伝票を表示します。</summary>
    Public Sub MovePrevious()
        If Current Is Nothing OrElse FilteredInOrders Is Nothing Then
            Return
        End If
        Dim index = FilteredInOrders.IndexOf(Current)
        If index <= 0 Then
            Return
        End If
        Current = FilteredInOrders(index - 1)
        SetPageInfo()
    End Sub

    ''' <summary>伝票を移ったときに表示を選択状態に戻します。</summary>
    Protected Overridable Sub SetPageInfo()
        ChangeToSelect()
    End Sub

    ''' <summary>伝票の請求書 (都度請求) を印刷します。</summary>
    Public Overridable Sub PrintBill()
    End Sub

    ''' <summary>新しい伝票を登録します。</summary>
    Public Overridable Sub Regist()
    End Sub

    ''' <summary>配車指示 (手配依頼) の画面を開きます。</summary>
    Public Overridable Sub RequestTranport()
    End Sub

    ''' <summary>荷受先から荷届先への道順を Google マップで調べます。</summary>
    Public Sub SearchHand()
        Belmeren.dss.Map.GoogleMaps.SearchRoute(m_receipt.FullAddress, m_deliver.FullAddress)
    End Sub

    ''' <summary>地図に替えて請求先と支払情報を表示します。</summary>
    Public Sub SetAccountControl(ByVal caption As String)
        SuspendLayout()
        Try
            m_account.Show()
            m_payment.Show()
        Finally
            ResumeLayout()
        End Try
    End Sub

    ''' <summary>依頼主の配送履歴を表示します。</summary>
    Public Overridable Sub SetHistoryControl()
    End Sub

    ''' <summary>地図を表示します (地図を持つ画面が実装します)。</summary>
    Public Overridable Sub SetMapControl(ByVal caption As String)
    End Sub

    ''' <summary>依頼主と荷受先を入れ替えます。</summary>
    Public Overridable Sub SwapClientRecipt()
        m_client.Swap(m_receipt)
    End Sub

    ''' <summary>荷受先と荷届先を入れ替えます。</summary>
    Public Overridable Sub SwapReciptDeliver()
        m_receipt.Swap(m_deliver)
    End Sub

    ''' <summary>伝票を更新します。isFix が True なら確定します。</summary>
    Public Overridable Sub UpdateData(Optional ByVal isFix As Boolean = True)
    End Sub

End Class

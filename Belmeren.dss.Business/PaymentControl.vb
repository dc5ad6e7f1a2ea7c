' A UserControl that shows and edits an account's payment settings: five payment-way radio
' buttons, plus cut-off day, payment day, site, discount and monthly price fields. A SetAccont
' overload builds the Account held in m_account, copies its values into the controls, then calls
' SetButtonEnabled to limit which monthly buttons can be chosen. SetEditState switches between
' reference mode, where the radio panel is swapped for a read-only name box, and the other modes.
' m_account stays Nothing until a SetAccont overload runs, so Clear and SetButtonEnabled,
' including through SetEditState outside reference mode, need SetAccont to have run first.
Imports Belmeren.Tools.Controls2
Imports Belmeren.dss.Forms2
Imports System.ComponentModel

Public NotInheritable Class PaymentControl
    Inherits UserControl

    ' 口座宣言 
    Private m_account As Account

    ' ユーザフォームのTextBox
    Private m_peymentName As ExGcTextBox
    ' 読み取り専用フラグ
    Private m_readOnly As Boolean

    ''' <summary>
    ''' InitializeComponent creates the designer controls (the rdo buttons, numeric fields,
    ''' tlpPaymentWay, tblBase); m_account and m_peymentName remain Nothing here.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#Region "口座構造体への参照"
    ''' <summary>
    ''' Hidden from the designer and its serializer; returns Nothing until a SetAccont overload has
    ''' run.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Account() As Account
        Get
            Return m_account
        End Get
    End Property
#End Region

#Region "支払方法の参照・設定"
    ''' <summary>
    ''' Reads the radio buttons rather than m_account, so it reflects what the user picked; setting
    ''' it changes only the buttons and name box, never m_account.PaymentWay.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PaymentWay() As PaymentWay
        Get
            Return GetPaymentWay()
        End Get
        Set(ByVal peymentType As PaymentWay)
            SetPaymentWay(peymentType)
        End Set
    End Property
#End Region

#Region "読み取り専用"

    ''' <summary>
    ''' コントロールを読み取り専用にするかどうかを示すの値を設定または取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns>true の場合はコントロールを読み取り専用にします。それ以外の場合は false</returns>
    ''' <remarks></remarks>
    <CategoryAttribute("Contosoカスタム情報 動作")> _
    <DescriptionAttribute("コントロールを読み取り専用にするかどうかを示すの値を設定または取得します。")> _
    <DefaultValue(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return m_readOnly
        End Get
        Set(ByVal value As Boolean)
            m_readOnly = value
            ' Pushes the flag to all five radio buttons at once, so a designer-set value also
            ' takes effect as soon as it is assigned.
            SetReadOnly()
        End Set
    End Property

#End Region

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   口座および支払方法設定のクリア
    ''' </summary>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Public Sub Clear()
        ' Resets the account object, then the controls to cash, cut-off 1, payment 1, site "1",
        ' discount 0 and price 0; the name box text and the buttons' enabled state are left as
        ' they were.
        m_account.Clear()
        Me.rdoCash.Checked = True
        Me.numCutOff.Value = 1
        Me.numPayment.Value = 1
        Me.txtSite.Text = "1"
        Me.numDiscount.Value = 0
        Me.numPrice.Value = 0
    End Sub

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   画面上の状況から支払方法を取得する
    ''' </summary>
    ''' <returns>取得した支払方法</returns>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Public Function GetPaymentWay() As PaymentWay

        ' 選択されたコントロールから支払方法類別を取得し返す
        If rdoCash.Checked Then
            ' The buttons are tested in this order and the first checked one wins.
            Return PaymentWay.Cash
        ElseIf rdoMonthlyCharge.Checked Then
            Return PaymentWay.MonthlyCharge
        ElseIf rdoMonthlyCollect.Checked Then
            Return PaymentWay.MonthlyCollect
        ElseIf rdoCredit.Checked Then
            Return PaymentWay.Credit
        ElseIf rdoDeferredCharge.Checked Then
            Return PaymentWay.DeferredCharge
        End If
        ' 初期化時用に現金を返す
        Return PaymentWay.Cash
    End Function

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   口座構造体へ値を設定する
    ''' </summary>
    ''' <param name="accountId">口座ID</param>
    ''' <param name="patternId">割引率パターンId</param>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Public Sub SetAccont(ByVal accountId As Integer, ByVal patternId As Integer)
        ' 口座
        m_account = New Account(accountId)
        ' 割引率
        m_account.SetDiscount(patternId)
        ' 支払方法
        SetPaymentWay(m_account.PaymentWay)
        ' 支払方法名称
        If Not Me.m_peymentName Is Nothing Then
            ' SetPaymentWay has just written the radio button's caption into the name box; this
            ' overwrites it with the account's own name, so the order of these two steps matters.
            Me.m_peymentName.Text = m_account.PaymentName
        End If
        ' 締日
        Me.numCutOff.Value = m_account.CutOff
        ' 支払日
        Me.numPayment.Value = m_account.Payment
        ' 支払サイト
        Me.txtSite.Text = m_account.Site.ToString()
        ' 値引額
        Me.numDiscount.Value = m_account.Ratio
        ' 月極金額
        Me.numPrice.Value = m_account.Price
        ' ボタン処理
        SetButtonEnabled()
    End Sub

    ''' <summary>
    ''' 口座構造体へ値を設定する
    ''' </summary>
    ''' <param name="accountId">口座ID</param>
    ''' <param name="patternId">割引率パターンId</param>
    ''' <param name="db">データベース接続</param>
    ''' <remarks></remarks>
    Public Sub SetAccont(ByVal accountId As Integer, ByVal patternId As Integer, ByVal db As MySqlFacade)
        ' 口座
        m_account = New Account(accountId, db)
        ' 割引率
        m_account.SetDiscount(patternId, db)
        ' 支払方法
        SetPaymentWay(m_account.PaymentWay)
        ' 支払方法名称
        If Not Me.m_peymentName Is Nothing Then
            ' Same steps as the overload above, but the account and its discount pattern are
            ' loaded through the given connection.
            Me.m_peymentName.Text = m_account.PaymentName
        End If
        ' 締日
        Me.numCutOff.Value = m_account.CutOff
        ' 支払日
        Me.numPayment.Value = m_account.Payment
        ' 支払サイト
        Me.txtSite.Text = m_account.Site.ToString()
        ' 値引額
        Me.numDiscount.Value = m_account.Ratio
        ' 月極金額
        Me.numPrice.Value = m_account.Price
        ' ボタン処理
        SetButtonEnabled()
    End Sub

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   口座構造体へ値を設定する
    ''' </summary>
    ''' <param name="accountId">口座ID</param>
    ''' <param name="patternId">割引率パターンId</param>
    ''' <param name="paymentType">支払方法</param>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Public Sub SetAccont(ByVal accountId As Integer, ByVal patternId As Integer, ByVal paymentType As PaymentWay)
        ' 口座
        m_account = New Account(accountId)
        ' 割引率
        m_account.SetDiscount(patternId)
        ' 支払方法
        SetPaymentWay(paymentType)
        ' 支払方法名称
        If Not Me.m_peymentName Is Nothing Then
            ' The checked button follows paymentType, but SetButtonEnabled below still reads
            ' m_account.PaymentWay; for example, with an account stored as Cash and paymentType
            ' MonthlyCharge, rdoMonthlyCharge ends up checked yet disabled.
            Me.m_peymentName.Text = m_account.PaymentName
        End If
        ' 締日
        Me.numCutOff.Value = m_account.CutOff
        ' 支払日
        Me.numPayment.Value = m_account.Payment
        ' 支払サイト
        Me.txtSite.Text = m_account.Site.ToString()
        ' 値引額
        Me.numDiscount.Value = m_account.Ratio
        ' 月極金額
        Me.numPrice.Value = m_account.Price

        ' ボタン処理
        SetButtonEnabled()

    End Sub

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   支払方法によってボタンの使用可能状態を制御する
    ''' </summary>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Private Sub SetButtonEnabled()
        ' 月極ボタン制御
        If m_account.PaymentWay = PaymentWay.Cash Then
            ' 現金の場合
            ' 月極請求ボタンを無効にする
            rdoMonthlyCharge.Enabled = False
            ' 月極集金ボタンを無効にする
            rdoMonthlyCollect.Enabled = False
        Else
            ' 月極請求ボタンによって決定
            rdoMonthlyCharge.Enabled = (m_account.PaymentWay = PaymentWay.MonthlyCharge)
            ' For a non-cash account only the matching monthly button stays enabled: MonthlyCharge
            ' enables charge and disables collect, while Credit or DeferredCharge disables both;
            ' the cash, credit and deferred buttons are never touched here.
            rdoMonthlyCollect.Enabled = (m_account.PaymentWay = PaymentWay.MonthlyCollect)
        End If
    End Sub

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   操作モードによるコントロールの表示制御
    ''' </summary>
    ''' <param name="state">操作モード</param>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Public Sub SetEditState(ByVal state As EditState)
        ' Reference mode hides the radio panel and adds a fresh read-only text box, so each call
        ' in this mode adds another box. SetAccont and SetPaymentWay fill the name only when the
        ' box already exists, so this should run before SetAccont for the name to appear.
        If state = EditState.Reference Then
            ' 表示モードのの場合

            ' 支払い名称
            Me.tlpPaymentWay.Visible = False
            Me.m_peymentName = New ExGcTextBox
            With Me.m_peymentName
                .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                .Dock = DockStyle.Left
                .Height = 18
                .Margin = New Padding(0, 0, 6, 6)
                .ReadOnly = True
                .Width = 100
            End With
            ' Placed in column 1, row 1 of tblBase, where it shows in place of the hidden radio
            ' panel.
            tblBase.Controls.Add(Me.m_peymentName, 1, 1)
        Else
            ' その他の場合

            ' ボタンの制御
            SetButtonEnabled()
            ' Only controls whose exact type is ExRadioButton are changed; subclasses are skipped.
            ' ReadOnly becomes True only in Edit mode and False in every other mode, overriding
            ' what the ReadOnly property set, while m_readOnly itself stays unchanged.
            For Each ctl As Control In Me.tlpPaymentWay.Controls
                If ctl.GetType Is GetType(ExRadioButton) Then
                    ' 読み取り専用プロパティを設定 
                    ' ※ 設定画面の場合に変更が入らないようにするため
                    DirectCast(ctl, ExRadioButton).ReadOnly = state = EditState.Edit
                End If
            Next
        End If
    End Sub

    '''----------------------------------------------------------------------------
    ''' <summary>
    '''   支払方法を変更する
    ''' </summary>
    ''' <param name="peymentType">支払方法</param>
    ''' <remarks></remarks>
    '''----------------------------------------------------------------------------
    Public Sub SetPaymentWay(ByVal peymentType As PaymentWay)
        ' Checks the button for the given way and mirrors its caption into the name box when
        ' reference mode has created one.
        Select Case peymentType
            Case PaymentWay.Cash
                Me.rdoCash.Checked = True
                If Not Me.m_peymentName Is Nothing Then
                    Me.m_peymentName.Text = Me.rdoCash.Text
                End If
            Case PaymentWay.MonthlyCharge
                Me.rdoMonthlyCharge.Checked = True
                If Not Me.m_peymentName Is Nothing Then
                    Me.m_peymentName.Text = Me.rdoMonthlyCharge.Text
                End If
            Case PaymentWay.MonthlyCollect
                Me.rdoMonthlyCollect.Checked = True
                If Not Me.m_peymentName Is Nothing Then
                    Me.m_peymentName.Text = Me.rdoMonthlyCollect.Text
                End If
            Case PaymentWay.Credit
                Me.rdoCredit.Checked = True
                If Not Me.m_peymentName Is Nothing Then
                    Me.m_peymentName.Text = Me.rdoCredit.Text
                End If
            Case PaymentWay.DeferredCharge
                Me.rdoDeferredCharge.Checked = True
                If Not Me.m_peymentName Is Nothing Then
                    Me.m_peymentName.Text = Me.rdoDeferredCharge.Text
                End If
            Case Else
                ' An unlisted value falls back to cash, but unlike the Cash case the name box text
                ' is left unchanged.
                Me.rdoCash.Checked = True  ' デフォルト値
        End Select
    End Sub

    ''' <summary>
    ''' 読み取り専用プロパティのコントロールへの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetReadOnly()
        ' Applies the stored flag to each payment button; SetEditState may later overwrite these
        ' values.
        rdoCash.ReadOnly = m_readOnly
        rdoMonthlyCharge.ReadOnly = m_readOnly
        rdoMonthlyCollect.ReadOnly = m_readOnly
        rdoCredit.ReadOnly = m_readOnly
        rdoDeferredCharge.ReadOnly = m_readOnly
    End Sub

End Class

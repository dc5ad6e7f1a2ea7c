''' <summary>
'''　キャンセル料コントロール
''' </summary>
Public NotInheritable Class CancelControl
    Inherits UserControl

    ''' <summary>
    ''' Styles are set before InitializeComponent so they apply before the designer builds the child
    ''' inputs; double buffering together with painting only in WM_PAINT reduces flicker when the
    ''' control redraws.
    ''' </summary>
    Sub New()

        ' Double Buffering
        SetStyle(ControlStyles.DoubleBuffer, True)
        ' User Paint
        SetStyle(ControlStyles.UserPaint, True)
        ' Paint Method
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
    End Sub
    ''' <summary>
    '''　立替金額
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Advance() As Decimal?
        Get
            ' Passes straight through to the priceAdvance input with no validation or conversion;
            ' the attributes keep it out of the designer and its serialized code.
            Return priceAdvance.Value
        End Get
        Set(ByVal Value As Decimal?)
            priceAdvance.Value = Value
        End Set
    End Property
    ''' <summary>
    '''　キャンセル料金額
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Cancel() As Decimal?
        Get
            Return priceCancel.Value
        End Get
        Set(ByVal Value As Decimal?)
            priceCancel.Value = Value
        End Set
    End Property
    ''' <summary>
    '''　料金オブジェクト
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Charge() As Charge
    ''' <summary>
    '''　編集可能フラグ
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property IsEditable() As Boolean
        Get
            Return _IsEditable
        End Get
        Set(ByVal Value As Boolean)
            ' The comparison means only a real change touches the inputs. Because the backing
            ' field starts as False, assigning False before any True leaves priceCancel and
            ' priceTax exactly as the designer configured them.
            If _IsEditable <> Value Then
                _IsEditable = Value

                ' ReadOnly here also turns off the write-back in both ValueChanged handlers, since
                ' each handler checks ReadOnly before touching Charge.
                priceCancel.ReadOnly = Not _IsEditable
                priceTax.ReadOnly = Not _IsEditable
                priceTax.AllowDrop = _IsEditable

                If _IsEditable Then
                    priceCancel.BackColor = System.Drawing.SystemColors.Window
                    priceTax.BackColor = System.Drawing.SystemColors.Window
                Else
                    ' AliceBlue marks the two inputs as locked; Window restores the normal
                    ' editable look.
                    priceCancel.BackColor = System.Drawing.Color.AliceBlue
                    priceTax.BackColor = System.Drawing.Color.AliceBlue
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field for IsEditable; it defaults to False.
    ''' </summary>
    Private _IsEditable As Boolean

    ''' <summary>
    '''　消費税金額
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Tax() As Decimal?
        Get
            Return priceTax.Value
        End Get
        Set(ByVal Value As Decimal?)
            priceTax.Value = Value
        End Set
    End Property
    ''' <summary>
    '''　合計金額
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> Public Property Total() As Decimal?
        Get
            Return priceTotal.Value
        End Get
        Set(ByVal Value As Decimal?)
            priceTotal.Value = Value
        End Set
    End Property
    ''' <summary>
    ''' キャンセル料入力欄の値が変わった時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub priceCancel_ValueChanged(sender As Object, e As EventArgs) Handles priceCancel.ValueChanged

        ' A read-only input never pushes into Charge, so values written through the Cancel
        ' property while locked only change the display. A blank input is stored as 0 by
        ' GetValueOrDefault. Charge.PriceCancel is set first so the tax, advance and total read
        ' back afterwards reflect the new amount.
        If priceCancel.ReadOnly = False Then
            If Charge IsNot Nothing Then
                ' オブジェクトに値を設定
                Charge.PriceCancel = priceCancel.Value.GetValueOrDefault()
                ' 再表示
                priceTax.Value = Charge.PriceTax
                ' Advance is refreshed only here, because only a cancellation-fee change can alter
                ' it.
                priceAdvance.Value = Charge.PriceAdvance
                priceTotal.Value = Charge.PriceTotal
            End If
        End If

    End Sub
    ''' <summary>
    ''' 消費税額入力欄の値が変わった時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub priceTax_ValueChanged(sender As Object, e As EventArgs) Handles priceTax.ValueChanged

        ' A manually entered tax overrides the value derived from the fee; a blank input becomes
        ' 0, and only the total is re-read, leaving the advance as it was.
        If priceTax.ReadOnly = False Then
            If Charge IsNot Nothing Then
                ' オブジェクトに値を設定
                Charge.PriceTax = priceTax.Value.GetValueOrDefault()
                ' 再表示
                priceTotal.Value = Charge.PriceTotal
            End If
        End If

    End Sub

End Class

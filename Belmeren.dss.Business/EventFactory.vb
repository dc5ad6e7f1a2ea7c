''' <summary>
''' Declares an abstract factory that supplies one Eventer for each function key, F1 through F12, of
''' an order form. The protected constructor stores the form in m_orderForm, so each concrete
''' subclass can hand that same form to every eventer it builds.
''' </summary>
Public MustInherit Class EventFactory
    Protected m_orderForm As BaseOrderForm

    Public MustOverride Function CreateF01() As Eventer
    Public MustOverride Function CreateF02() As Eventer
    Public MustOverride Function CreateF03() As Eventer
    Public MustOverride Function CreateF04() As Eventer
    Public MustOverride Function CreateF05() As Eventer
    Public MustOverride Function CreateF06() As Eventer
    Public MustOverride Function CreateF07() As Eventer
    Public MustOverride Function CreateF08() As Eventer
    Public MustOverride Function CreateF09() As Eventer
    Public MustOverride Function CreateF10() As Eventer
    Public MustOverride Function CreateF11() As Eventer
    Public MustOverride Function CreateF12() As Eventer

    Protected Sub New(ByVal orderForm As BaseOrderForm)
        m_orderForm = orderForm
    End Sub
End Class

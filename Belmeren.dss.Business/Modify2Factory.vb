''' <summary>
''' Supplies the function-key eventers for an order edit form, and passes each one the form given to
''' the constructor along with its key's caption. F1, F4, F7, F8 and F10 get a NullEventer. The
''' other keys get the history, map, client-swap, receipt-swap, hand-search, update and close
''' eventers.
''' </summary>
Public NotInheritable Class Modify2Factory
    Inherits EventFactory

    Public Sub New(ByVal orderForm As OrderEditForm)
        MyBase.New(orderForm)
    End Sub

    Public Overrides Function CreateF01() As Eventer
        Return New NullEventer(m_orderForm)
    End Function

    Public Overrides Function CreateF02() As Eventer
        Return New HistoryEventer(m_orderForm, "履 歴(F2)")
    End Function


    Public Overrides Function CreateF03() As Eventer
        ' The caption is picked from IsShowMap as it stands when this method runs, so calling it
        ' again after the form's state changes can yield the other label.
        Dim text = If(m_orderForm.IsShowMap, "請求先(F3)", "地 図(F3)")
        Return New MapEventer(m_orderForm, text)
    End Function


    Public Overrides Function CreateF04() As Eventer
        Return New NullEventer(m_orderForm)
    End Function

    Public Overrides Function CreateF05() As Eventer
      Return New SwapClientEventer(m_orderForm, "依頼⇔荷受(F5)")
    End Function

    Public Overrides Function CreateF06() As Eventer
        Return New SwapReceiptEventer(m_orderForm, "荷受⇔荷届(F6)")
    End Function

    Public Overrides Function CreateF07() As Eventer
        Return New NullEventer(m_orderForm)
    End Function

    Public Overrides Function CreateF08() As Eventer
        Return New NullEventer(m_orderForm)
    End Function

    Public Overrides Function CreateF09() As Eventer
        Return New SearchHandEventer(m_orderForm, "ハンド(F9)")
    End Function


    Public Overrides Function CreateF10() As Eventer
        Return New NullEventer(m_orderForm)
    End Function

    Public Overrides Function CreateF11() As Eventer
        Dim eventer As Eventer = New UpdateEventer(m_orderForm, "更 新(F11)", False)
        ' Only F11 and F12 set BackColor and ForeColor, so every other key keeps the Eventer
        ' defaults.
        eventer.BackColor = Color.LightCyan
        eventer.ForeColor = Color.Navy
        Return eventer
    End Function


    Public Overrides Function CreateF12() As Eventer
        Dim eventer As Eventer = CType(New CloseEventer(m_orderForm, "閉じる(F12)"), Eventer)
        eventer.BackColor = Color.MistyRose
        eventer.ForeColor = Color.DarkRed
        Return eventer
    End Function
End Class

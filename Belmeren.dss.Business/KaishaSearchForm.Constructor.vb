''' <summary>顧客グループ検索の生成と一覧の住所表示</summary>
Partial Public Class KaishaSearchForm

    ''' <summary>一覧の住所から省く都道府県名 (既定の都道府県)</summary>
    Private ReadOnly m_prefecture As String = If(Belmeren.dss.Forms2.SystemInfo.HasInstance, Belmeren.dss.Forms2.SystemInfo.DefaultPrefecture, "")

    Public Sub New()
        InitializeComponent()
        ' Some runtimes drop a binding source's data member when its data source (here another
        ' binding source) is set after it, as the designer does; the list is the group table.
        If MkaishacodeBindingSource.DataMember <> "m_kaisha_code" Then
            MkaishacodeBindingSource.DataMember = "m_kaisha_code"
        End If
    End Sub

End Class

''' <summary>顧客グループ検索の一覧の住所表示</summary>
Partial Public Class KaishaSearchForm

    ''' <summary>一覧の住所から省く都道府県名 (既定の都道府県)</summary>
    Private ReadOnly m_prefecture As String = If(Belmeren.dss.Forms2.SystemInfo.HasInstance, Belmeren.dss.Forms2.SystemInfo.DefaultPrefecture, "")

End Class

Imports System.Globalization

''' <summary>
''' 画面に表示する値・画面から受け取る値の書式を整えます。
''' </summary>
Public NotInheritable Class ExFormat

    Private Sub New()
    End Sub

    ''' <summary>
    ''' 期間を「開始 ～ 終了」の文字列にします。日付のない側は空欄です。
    ''' </summary>
    Public Shared Function RangeDateString(ByVal beginDate As Date?, ByVal endDate As Date?, ByVal format As String) As String
        ' Example: with no end date the result is the begin text followed by " ～ "; with neither
        ' date it is just " ～ ".
        Dim beginText = If(beginDate.HasValue, beginDate.Value.ToString(format), "")
        Dim endText = If(endDate.HasValue, endDate.Value.ToString(format), "")
        Return beginText & " ～ " & endText
    End Function

    ''' <summary>
    ''' 入力された文字列を整数にします。空欄や数値でない文字列は Nothing (データベースの NULL) です。
    ''' 全角の数字も受け付けます。
    ''' </summary>
    Public Shared Function NlInteger(ByVal text As String) As Integer?
        If String.IsNullOrWhiteSpace(text) Then
            Return Nothing
        End If
        ' FormKC turns full-width digits and commas into ASCII. Example: "１，２３４" becomes "1,234",
        ' which parses as 1234 with the group separator allowed, where the culture's separator is
        ' a comma.
        Dim normalized = text.Trim().Normalize(System.Text.NormalizationForm.FormKC)
        Dim value As Integer
        ' A leading sign is accepted. Text that does not parse, or a number outside Integer's
        ' range, gives Nothing rather than an error.
        If Integer.TryParse(normalized, NumberStyles.Integer Or NumberStyles.AllowThousands, CultureInfo.CurrentCulture, value) Then
            Return value
        End If
        Return Nothing
    End Function

End Class

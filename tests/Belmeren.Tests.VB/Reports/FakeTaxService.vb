' Test double for the consumption-tax web service the tax class asks: 10% on every date.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Answers the requests the tax class sends to its service host, so that reports run without
''' the network: the rate is 10, and for a price the tax included in it (price × 10 / 110, cut).
''' </summary>
Friend NotInheritable Class FakeTaxService
    Implements IWebRequestCreate

    Private Shared _registered As Boolean

    Public Shared Sub Register()
        If _registered Then Return
        WebRequest.RegisterPrefix("http://tax-service.example/", New FakeTaxService())
        _registered = True
    End Sub

    Public Shared Function Inclusive(price As Decimal) As Decimal
        Return Math.Floor(price * 10D / 110D)
    End Function

    Private Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        Return New TaxRequest(uri)
    End Function

    Private NotInheritable Class TaxRequest
        Inherits WebRequest

        Private ReadOnly _uri As Uri

        Public Sub New(uri As Uri)
            _uri = uri
        End Sub

        Public Overrides ReadOnly Property RequestUri As Uri
            Get
                Return _uri
            End Get
        End Property

        Public Overrides Property Timeout As Integer

        Public Overrides Property Proxy As IWebProxy

        Public Overrides Function GetResponse() As WebResponse
            Dim match = Regex.Match(_uri.Query, "price=(-?[0-9.]+)")
            Dim price = If(match.Success, Decimal.Parse(match.Groups(1).Value, Globalization.CultureInfo.InvariantCulture), 0D)
            Dim tax = Inclusive(price)
            Dim xml = String.Format(Globalization.CultureInfo.InvariantCulture,
                "<Tax><Inclusive>{0}</Inclusive><Rate>10</Rate><Result>true</Result><Sales>{1}</Sales></Tax>", tax, price - tax)
            Return New TaxResponse(Encoding.UTF8.GetBytes(xml))
        End Function
    End Class

    Private NotInheritable Class TaxResponse
        Inherits WebResponse

        Private ReadOnly _body As Byte()

        Public Sub New(body As Byte())
            _body = body
        End Sub

        Public Overrides Function GetResponseStream() As Stream
            Return New MemoryStream(_body)
        End Function

        Public Overrides Sub Close()
        End Sub
    End Class

End Class

' Holds the delivery screen's saved layout as a configuration section: grid column strings, window
' position and size, font and splitter position. Each property reads and writes the section's
' indexer under its own key. Several getters replace an out-of-range stored value with a fixed
' default when read, and leave the stored value as it is.
Imports System.Configuration

''' <summary>
''' 配達関連のフォーム情報設定ファイル
''' </summary>
''' <remarks>共用</remarks>
Public NotInheritable Class GridsColumnsSection
    Inherits ConfigurationSection

    ''' <summary>
    ''' 配達運賃
    ''' </summary>
    <ConfigurationProperty("DeliveryCharter", DefaultValue:="")> _
     <StringValidator(InvalidCharacters:="~!@#$%^&*()[]{}/;'\\", _
          MinLength:=0, MaxLength:=1024)> _
    Public Property DeliveryCharter() As String
        Get
            ' With DefaultValue "" an absent attribute reads as "". The validator rejects the
            ' listed symbol characters and anything longer than 1024 characters.
            Return Me("DeliveryCharter").ToString()
        End Get

        Set(ByVal value As String)
            Me("DeliveryCharter") = value
        End Set
    End Property

    ''' <summary>
    ''' 配達日報
    ''' </summary>
    <ConfigurationProperty("DeliveryDriver", DefaultValue:="")> _
     <StringValidator(InvalidCharacters:="~!@#$%^&*()[]{}/;'\\", _
          MinLength:=0, MaxLength:=1024)> _
    Public Property DeliveryDriver() As String
        Get
            Return Me("DeliveryDriver").ToString()
        End Get

        Set(ByVal value As String)
            Me("DeliveryDriver") = value
        End Set
    End Property

    <ConfigurationProperty("DeliveryFormLocationX", DefaultValue:=0)>
    Public Property DeliveryFormLocationX() As Integer
        Get
            ' No range check: a negative or off-screen position is returned as stored.
            Return CInt(Me("DeliveryFormLocationX"))
        End Get

        Set(ByVal value As Integer)
            Me("DeliveryFormLocationX") = value
        End Set
    End Property

    <ConfigurationProperty("DeliveryFormLocationY", DefaultValue:=0)>
    Public Property DeliveryFormLocationY() As Integer
        Get
            Return CInt(Me("DeliveryFormLocationY"))
        End Get

        Set(ByVal value As Integer)
            Me("DeliveryFormLocationY") = value
        End Set
    End Property


    <ConfigurationProperty("DeliveryFormHeight", DefaultValue:=980)>
    Public Property DeliveryFormHeight() As Integer
        Get
            Dim ret As Integer = CInt(Me("DeliveryFormHeight"))
            ' Any height of 200 or less reads as 980. A stored 150 returns 980, while 201 returns
            ' 201. The stored value is not rewritten.
            If ret <= 200 Then
                ret = 980
            End If

            Return ret
        End Get

        Set(ByVal value As Integer)
            Me("DeliveryFormHeight") = value
        End Set
    End Property


    <ConfigurationProperty("DeliveryFormWidth", DefaultValue:=1280)>
    Public Property DeliveryFormWidth() As Integer
        Get
            Dim ret As Integer = CInt(Me("DeliveryFormWidth"))
            ' Same rule as the height: 200 or less reads as 1280, for example 0 returns 1280.
            If ret <= 200 Then
                ret = 1280
            End If

            Return ret
        End Get

        Set(ByVal value As Integer)
            Me("DeliveryFormWidth") = value
        End Set
    End Property

    <ConfigurationProperty("DeliveryFont")>
    Public Property DeliveryFont() As System.Drawing.Font
        Get
            Dim ret As System.Drawing.Font = DirectCast(Me("DeliveryFont"), System.Drawing.Font)
            ' There is no DefaultValue, so an unset font reads as Nothing. Each such read then
            ' builds a new 9-point regular MS UI Gothic font.
            If ret Is Nothing Then
                ret = New System.Drawing.Font("MS UI Gothic", 9, System.Drawing.FontStyle.Regular)
            End If

            Return ret
        End Get

        Set(ByVal value As System.Drawing.Font)
            Me("DeliveryFont") = value
        End Set
    End Property


    ''' <summary>
    ''' 配達関連席の上下位置
    ''' </summary>
    <ConfigurationProperty("DeliverySplitterDistance", DefaultValue:=922)>
    Public Property DeliverySplitterDistance() As Integer
        Get
            Dim ret As Integer = CInt(Me("DeliverySplitterDistance"))
            ' The cut-off is strict: 699 reads as 922 and 700 stays 700, unlike the ≤ 200 rule for
            ' the size.
            If ret < 700 Then
                ret = 922
            End If

            Return ret
        End Get

        Set(ByVal value As Integer)
            Me("DeliverySplitterDistance") = value
        End Set
    End Property

    ''' <summary>
    ''' 配達
    ''' </summary>
    <ConfigurationProperty("DeliverySpot", DefaultValue:="")> _
     <StringValidator(InvalidCharacters:="~!@#$%^&*()[]{}/;'\\", _
          MinLength:=0, MaxLength:=1024)> _
    Public Property DeliverySpot() As String
        Get
            ' Same validation and "" default as the other column strings.
            Return Me("DeliverySpot").ToString()
        End Get
        Set(ByVal value As String)
            Me("DeliverySpot") = value
        End Set
    End Property

End Class

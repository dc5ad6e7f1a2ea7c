' Declares a configuration section that holds one flag, stored as text, for disabling hardware
' acceleration.
Imports System.Configuration

''' <summary>
''' クライアント設定ユーティリティ
''' </summary>
Public NotInheritable Class OptionSection

    Inherits System.Configuration.ConfigurationSection
    ' ハードウェアアクセラレーション
    <ConfigurationProperty("DisableHWAcceleration", DefaultValue:="false")> _
    <StringValidator(InvalidCharacters:="~!@#$%^&*()[]{}/;'\\", MinLength:=0, MaxLength:=1024)> _
    Public Property DisableHWAcceleration() As String
        Get
            Return Me("DisableHWAcceleration").ToString()
        End Get
        Set(ByVal value As String)

            Dim val As Boolean

            ' Text that does not parse leaves val False, so "yes" is stored as "False"; only
            ' true/false spellings survive.
            Boolean.TryParse(value, val)

            Me("DisableHWAcceleration") = val.ToString()

        End Set

    End Property

End Class

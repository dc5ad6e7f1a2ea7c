Imports System.Reflection
Imports System.Runtime.Serialization
Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class AddressValidatorTests

        ''' <summary>
        ''' The constructor first turns on keyboard interop for WPF hosts (WindowsFormsHost), which
        ''' Mono does not have. The validator is made without it and set up by Initialize, which is
        ''' the rest of the constructor.
        ''' </summary>
        Private Shared Function CreateValidator() As AddressValidator
            Dim type = GetType(AddressValidator)
            Dim validator = DirectCast(FormatterServices.GetUninitializedObject(type), AddressValidator)
            Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
            type.GetField("m_operatorInfo", flags).SetValue(validator, CreateOperator())
            type.GetField("_justifyAddress", flags).SetValue(validator, "")
            type.GetField("_town", flags).SetValue(validator, "")
            validator.Initialize()
            Return validator
        End Function

        <Fact>
        Public Sub KnownAddressIsValidAndJustified()
            Using validator = CreateValidator()
                Assert.True(validator.Validate("東京都千代田区丸の内１－９－１"))
                Assert.Equal("東京都千代田区丸の内", validator.Town)
                Assert.Equal("東京都千代田区丸の内1-9-1", validator.JustifyAddress)
            End Using
        End Sub

        ''' <summary>
        ''' A town the server does not know fails, and so does an address without its prefecture:
        ''' the server completes it, and the first three characters no longer match.
        ''' </summary>
        <Theory>
        <InlineData("東京都千代田区架空町1-2")>
        <InlineData("千代田区丸の内1-9-1")>
        Public Sub UnknownTownOrMissingPrefectureIsInvalid(address As String)
            Using validator = CreateValidator()
                Assert.False(validator.Validate(address))
            End Using
        End Sub

        ''' <summary>
        ''' The town is everything before the first digit, and a 条 right after that digit is kept
        ''' up to the next digit.
        ''' </summary>
        <Theory>
        <InlineData("東京都港区六本木6-10-1", "東京都港区六本木")>
        <InlineData("北海道札幌市中央区北1条西3丁目", "北海道札幌市中央区北1条西")>
        <InlineData("北海道札幌市中央区北10条西", "北海道札幌市中央区北")>
        <InlineData("東京都港区六本木", "東京都港区六本木")>
        Public Sub TownIsTheAddressBeforeItsNumbers(address As String, town As String)
            Assert.Equal(town, AddressValidator.GetTown(address))
        End Sub

    End Class

End Namespace

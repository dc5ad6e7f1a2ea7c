Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Order

    ''' <summary>The customer panels' check of the required details (CustomerValidator), as the stop-at list uses it.</summary>
    <Collection("Database")>
    Public Class CustomerValidatorTests

        Public Sub New()
            FormTesting.Prepare()
        End Sub

        ''' <summary>A stop-at's message names its number once however often it is read, and a passing check leaves none.</summary>
        <Fact>
        Public Sub AStopAtsMessageNamesItsNumberOnceAndAPassLeavesNone()
            Dim validator As New CustomerValidator(New Customer With {.CustomerType = CustomerType.StopAt, .OrderNo = DeliveryOrderNo.StopAt02}) With {.EditType = EditType.Modify}
            SystemInfo.SetValue("IsValidateDeliverInfo", "0")
            Assert.True(validator.Validate())
            Assert.Equal("", validator.ErrorMessage)

            SystemInfo.SetValue("IsValidateDeliverInfo", "1")
            Try
                Assert.False(validator.Validate())
                Assert.StartsWith("2番目の", validator.ErrorMessage)
                Assert.DoesNotContain("2番目の2番目の", validator.ErrorMessage)
            Finally
                SystemInfo.SetValue("IsValidateDeliverInfo", "")
            End Try
        End Sub

    End Class

End Namespace

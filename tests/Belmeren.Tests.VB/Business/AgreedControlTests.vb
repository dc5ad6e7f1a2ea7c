Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Xunit

''' <summary>The agreed amount box of the order screen's driver place.</summary>
Public Class AgreedControlTests

    ''' <summary>
    ''' The inner amount box is found by name. The Edit state leaves it writable, and the Started
    ''' state makes it read-only.
    ''' </summary>
    <Fact>
    Public Sub TheAmountCanBeTypedOnlyWhileTheOrderIsEdited()
        Using control As New AgreedControl()
            Dim box = DirectCast(control.Controls.Find("numAgreed", True)(0), ExGcNumber)

            control.SetEditState(EditState.Edit)
            Assert.False(box.ReadOnly)

            control.SetEditState(EditState.Started)
            Assert.True(box.ReadOnly)
        End Using
    End Sub

End Class

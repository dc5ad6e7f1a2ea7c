Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Navigator
Imports Belmeren.Mivetia.Order2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class MenuScreenTests

        Public Sub New()
            Prepare()
        End Sub

        ''' <summary>Each Windows Forms screen's menu code gives that screen from OperatableFactory.Create. A screen's two numberings share one Case there, so one code of each Case is enough.</summary>
        <Theory>
        <InlineData("5062", GetType(OptionPriceSearchForm))>
        <InlineData("1010", GetType(OrderForm))>
        <InlineData("3080", GetType(OrderForm))>
        <InlineData("99901", GetType(OrderForm2))>
        <InlineData("2010", GetType(DeliveryForm))>
        <InlineData("3010", GetType(BillSearchForm))>
        <InlineData("3020", GetType(BillHistorySearchForm))>
        <InlineData("3030", GetType(BillTotalSearchForm))>
        Public Sub TheMenuCodeGivesItsScreen(ByVal code As String, ByVal screenType As Type)
            Using screen = OperatableFactory.Create(SignedIn, code)
                Assert.IsType(screenType, screen)
            End Using
        End Sub

        ''' <summary>
        ''' A Windows Forms screen opened from the menu stays open until it is closed: the navigator's
        ''' ShowWindow returns only then, and its Using disposes a closed screen. (The screen is the one
        ''' OperatableFactory.Create gives for 3010.)
        ''' </summary>
        <Fact>
        Public Sub AScreenFromTheMenuStaysOpenUntilItIsClosed()
            Dim returned = False
            Dim usedBeforeReturn = False
            Using screen As New BillSearchForm With {.OperatorInfo = SignedIn}
                AddHandler screen.Shown,
                    Sub() screen.BeginInvoke(
                        Sub()
                            usedBeforeReturn = Not returned
                            screen.Close()
                        End Sub)

                screen.ShowWindow(Nothing)
                returned = True
                Windows.Forms.Application.DoEvents()
            End Using

            Assert.True(usedBeforeReturn)
        End Sub

    End Class

End Namespace

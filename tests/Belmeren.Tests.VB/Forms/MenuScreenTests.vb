Imports Belmeren.dss.Business
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class MenuScreenTests

        Public Sub New()
            Prepare()
        End Sub

        ''' <summary>
        ''' A Windows Forms screen opened from the menu stays open until it is closed: the navigator's
        ''' ShowWindow returns only then, and its Using disposes a closed screen. (The screen is the one
        ''' OperatableFactory.Create gives for 3010; Create itself names WPF windows, which Mono can't load.)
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

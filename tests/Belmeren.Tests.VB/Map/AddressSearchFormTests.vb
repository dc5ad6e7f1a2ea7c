Imports System.Windows.Forms
Imports Belmeren.dss.Map
Imports Xunit

Namespace Map

    <Collection("Map")>
    Public Class AddressSearchFormTests

        ''' <summary>
        ''' The form opens on an address, finds it on the map server, selects it in the tree, and
        ''' on Accept gives it back split into prefecture and the rest, as the customer form reads it.
        ''' </summary>
        <Fact>
        Public Sub FindsTheAddressAndReturnsIt()
            Using form As New AddressSearchForm(CreateOperator(), "東京都千代田区丸の内")
                Dim accept = DirectCast(form.Controls.Find("btnAccept", True).Single(), Button)
                Dim result As DialogResult
                Dim ticks = 0
                Using timer As New Timer With {.Interval = 100}
                    AddHandler timer.Tick,
                        Sub()
                            ticks += 1
                            If accept.Enabled Then
                                timer.Stop()
                                accept.PerformClick()
                            ElseIf ticks > 150 Then
                                timer.Stop()
                                form.Close()
                            End If
                        End Sub
                    timer.Start()
                    result = form.ShowDialog()
                End Using

                Assert.Equal(DialogResult.OK, result)
                Assert.Equal("東京都", form.Prefecture)
                Assert.Equal("千代田区丸の内", form.Address)
            End Using
        End Sub

    End Class

End Namespace

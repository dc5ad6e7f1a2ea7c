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

        ''' <summary>
        ''' Double-clicking a node loads the names below it and leaves the form laying out: a wider form
        ''' still stretches the table docked over it.
        ''' </summary>
        <Fact>
        Public Sub TheFormStillLaysOutAfterANodeIsDoubleClicked()
            Using form As New AddressSearchForm(CreateOperator(), "東京都千代田区丸の内")
                form.Show()
                Application.DoEvents()
                Dim tree = DirectCast(form.Controls.Find("treeAddress", True).Single(), TreeView)
                Dim node = tree.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "東京都")
                GetType(TreeView).GetMethod("OnNodeMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                    Invoke(tree, {New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 2, 0, 0)})
                Assert.NotEmpty(node.Nodes)

                form.Width += 100

                Assert.Equal(form.ClientSize.Width, form.Controls("tableBase").Width)
            End Using
        End Sub

    End Class

End Namespace

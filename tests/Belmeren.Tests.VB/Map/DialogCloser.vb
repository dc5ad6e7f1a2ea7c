Imports System.Windows.Forms

Namespace Map

    ''' <summary>
    ''' Closes the message boxes that the code under test shows on this thread and keeps their
    ''' captions, so a test can run code that reports through message boxes. Mono draws a message
    ''' box as a form of its own (MessageBox+MessageBoxForm), which is what this looks for.
    ''' </summary>
    Friend NotInheritable Class DialogCloser
        Implements IDisposable

        Private ReadOnly _timer As New Timer With {.Interval = 100}

        Public Sub New()
            AddHandler _timer.Tick, AddressOf OnTick
            _timer.Start()
        End Sub

        ''' <summary>Captions of the message boxes closed so far.</summary>
        Public ReadOnly Property Captions As New List(Of String)

        Public Sub Dispose() Implements IDisposable.Dispose
            _timer.Dispose()
        End Sub

        Private Sub OnTick(sender As Object, e As EventArgs)
            For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                If form.GetType().FullName.Contains("MessageBox") AndAlso form.Visible Then
                    Captions.Add(form.Text)
                    form.Close()
                End If
            Next
        End Sub

    End Class

End Namespace

' Binds a button to an Eventer that supplies its colors, caption, enabled state and tooltip, and
' runs that Eventer when the button is clicked. Assigning Eventer styles the button, OnClick
' executes the Eventer and refreshes the tooltip, and Execute drives the same path from code.
Imports System.ComponentModel

Public NotInheritable Class FunctionButton
    Inherits Button

    Private _eventer As Eventer
    Private _toolTip As New ToolTip()


    Public Sub New()
        MyBase.New()
        With _toolTip
            ' The tooltip stays for 12 seconds, appears with no delay and shows even when the form
            ' is inactive.
            .AutoPopDelay = 12000
            .IsBalloon = True
            .InitialDelay = 0
            .ShowAlways = True
        End With
    End Sub


    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            _eventer = Nothing
            ' Disposing and clearing the tooltip here lets a repeated Dispose skip it.
            If _toolTip IsNot Nothing Then
                _toolTip.Dispose()
                _toolTip = Nothing
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub


    ''' <summary>
    ''' OnClick イベントをオーバーライドします。
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnClick(e As EventArgs)
        ' MyBase.OnClick is not called, so handlers of the Click event do not run and a click goes
        ' only to the Eventer.
        If _eventer IsNot Nothing Then
            _eventer.Execute()
            If _eventer IsNot Nothing Then  ' 処理中に null になってるかもしれないのでチェック
                _toolTip.SetToolTip(Me, _eventer.ToolTip)
            End If
        End If
    End Sub


    ''' <summary>
    ''' イベントハンドラを設定します。
    ''' </summary>
    ''' <remarks></remarks>
    <Browsable(False),
     DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Eventer() As Business.Eventer
        Get
            Return _eventer
        End Get
        Set(value As Business.Eventer)
            ' Nothing is ignored, so the button keeps its previous Eventer and look.
            If value IsNot Nothing Then
                _eventer = value

                Me.BackColor = _eventer.BackColor
                Me.ForeColor = _eventer.ForeColor
                ' An empty caption disables the button even when Disabled is False.
                If String.IsNullOrEmpty(_eventer.Caption) Then
                    Me.Enabled = False
                Else
                    Me.Enabled = Not _eventer.Disabled
                End If
                Me.Text = _eventer.Caption
                _toolTip.SetToolTip(Me, _eventer.ToolTip)
            End If
        End Set
    End Property


    ''' <summary>
    ''' コマンドを実行します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Execute()
        ' Calling OnClick directly does not check Enabled, so the Eventer runs even on a disabled
        ' button.
        Me.OnClick(EventArgs.Empty)
    End Sub
End Class

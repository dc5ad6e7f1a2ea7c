Imports System.Windows.Forms
Imports Belmeren.dss.Forms2

''' <summary>
''' 請求画面 (請求書発行、合算請求、請求明細) の基本クラスです。
''' 読み込み時にハンドラを設定して入力欄をクリアし、F4 でクリア、F12 で閉じます。
''' </summary>
Public Class BaseBillingForm
    Inherits BaseForm

    ''' <summary>
    ''' The base OnLoad runs first. In the designer, or when no SystemInfo instance exists, the form
    ''' stops there, so neither the double-click handler nor the field reset is applied.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        If DesignMode OrElse Not SystemInfo.HasInstance Then
            Return
        End If
        SetHandler()
        ClearFields()
    End Sub

    ''' <summary>グリッドの行のダブルクリックで MultiRowSelected を呼びます。</summary>
    Protected Overrides Sub SetHandler()
        MyBase.SetHandler()
        ' _multiRow can be Nothing on screens without a grid. In that case a double-click cannot
        ' choose a row, and MultiRowSelected is never reached from here.
        If _multiRow IsNot Nothing Then
            AddHandler _multiRow.CellDoubleClick, AddressOf MultiRow_CellDoubleClick
        End If
    End Sub

    Private Sub MultiRow_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEventArgs)
        ' A negative row index means the click was not on a data row, so the click is ignored.
        If e.RowIndex < 0 Then
            Return
        End If
        ' Only the sender is passed on. The cell arguments are not.
        MultiRowSelected(sender)
    End Sub

    ''' <summary>グリッドの行が選ばれたときの処理</summary>
    Protected Overridable Sub MultiRowSelected(ByVal sender As Object)
    End Sub

    ''' <summary>入力欄を初期状態に戻します。</summary>
    Protected Overridable Sub ClearFields()
    End Sub

    ''' <summary>検索条件を検証します。</summary>
    Protected Overridable Function ValidateInput() As Boolean
        ' The defaults accept the input, so screens without their own checks go on.
        Return True
    End Function

    ''' <summary>印刷できるかどうかを検証します。</summary>
    Protected Overridable Function ValidatePrint() As Boolean
        Return True
    End Function

    ''' <summary>表示中のデータを CSV に保存します。</summary>
    Protected Overridable Sub ExportCsv()
    End Sub

    ''' <summary>F4: 確認してから入力欄をクリアします。</summary>
    Protected Overrides Sub KeyF04()
        ConfirmClear()
    End Sub

    ''' <summary>クリアボタン: 派生クラスの KeyF04 を通らずに、確認してから入力欄をクリアします。</summary>
    Protected Overrides Sub KeyF04(ByVal sender As Object, ByVal e As EventArgs)
        ConfirmClear()
    End Sub

    ''' <summary>F12: 画面を閉じます。</summary>
    Protected Overrides Sub KeyF12()
        CloseCancel = False
        Close()
    End Sub

    Private Sub ConfirmClear()
        ' The second button (No) is the default, so pressing Enter keeps the input. Only Yes
        ' clears it.
        If MessageBox.Show(Me, "入力された情報をクリアします。よろしいですか?", "クリア確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ClearFields()
        End If
    End Sub

End Class

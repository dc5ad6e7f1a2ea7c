' Searches billing totals for one customer group over a submit-date range and opens a detail
' screen for the rows the user picks. A search, from F3 or the search button, checks the period
' and group, reads summary rows through MySqlFacade and BillSelector, and refills the grid with
' three values per row. Grid column 3 is a check cell: the detail button's state follows how many
' rows are checked. F11 copies the checked rows into a DataTable that is handed to
' BillTotalDetailForm. SetHandler wires the footer buttons to the same routines as the function
' keys.
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Controls2
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Database.MySql

Public NotInheritable Class BillTotalSearchForm

    ''' <summary>
    ''' 会社コード選択ボタンクリック時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCompanyCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGroupCode.Click
        ' The picker opens in refer mode, and the combo text changes only when the dialog closes
        ' with OK.
        Using f As KaishaSearchForm = New KaishaSearchForm
            f.EditModeType = BaseMasterForm.eEditModeType.Refer
            If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Me.cboGroupCode.Text = f.KaishaCode
            End If
        End Using
    End Sub

    ''' <summary>
    ''' 顧客グループコード選択後処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboGroupCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroupCode.SelectedIndexChanged
        ' Search is allowed only while a group code is present, so SetData is never reached from
        ' the button with an empty code.
        Me.btnSearch.Enabled = Not String.IsNullOrEmpty(Me.cboGroupCode.Text)
    End Sub

    ''' <summary>
    ''' 選択トラック更新時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cMultiRow_CellMouseUp(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellMouseEventArgs) Handles cMultiRow.CellMouseUp
        '選択トラック数チェック
        If e.CellIndex = 3 Then
            ' Only clicks on the check column (index 3) recount. EditedFormattedValue is read so
            ' that a check still being edited counts. For example, two checked rows out of five
            ' give a count of 2, which enables the detail button.
            Me.cMultiRow.Update()
            Dim CheckedCount As Integer = _
                 Aggregate Row As GrapeCity.Win.MultiRow.Row In Me.cMultiRow.Rows _
                 Where CBool(Row.Cells(3).EditedFormattedValue) _
                Into Count()
            Me.btnDetail.Enabled = CheckedCount > 0
        End If
    End Sub

    ''' <summary>
    ''' MultiRowに行追加時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cMultiRow_RowsAdded(ByVal sender As Object, ByVal e As System.EventArgs) Handles cMultiRow.RowsAdded
        '明細存在チェック
        Me.btnDetail.Enabled = Me.cMultiRow.Rows.Any(Function(r) CBool(r.Cells(3).EditedFormattedValue))
    End Sub

    ''' <summary>
    ''' MultiRowに行削除時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cMultiRow_RowsRemoved(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.RowsRemovedEventArgs) Handles cMultiRow.RowsRemoved
        '明細存在チェック
        Me.btnDetail.Enabled = Me.cMultiRow.Rows.Any
    End Sub

#Region " OnLoad処理 "

    ''' <summary>
    ''' OnLoad時の処理
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me.CloseCancel = False

        '読込専用プロパティの設定
        Me.cMultiRow.ReadOnly = False

        '合算金額詳細表示ボタンを不許可に設定
        Me.btnDetail.Enabled = False

        ' Both date fields are rebuilt with the year/month/day pattern, so month and day appear
        ' without leading zeros.
        Me.cdtSubmitBeginDate.Fields.Clear()
        Me.cdtSubmitBeginDate.Fields.AddRange("yyyy/M/d")

        Me.cdtSubmitEndDate.Fields.Clear()
        Me.cdtSubmitEndDate.Fields.AddRange("yyyy/M/d")

        If SystemInfo.HasInstance Then
            ' The label's designer text acts as a format string, and the current charge name is
            ' filled into its placeholder when SystemInfo exists.
            lblMessage.Text = String.Format(lblMessage.Text, SystemInfo.PresentChargeName)
        End If
    End Sub

#End Region

#Region " 検証処理 "

    ''' <summary>
    ''' 入力検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ValidateInput() As Boolean
        '期間チェック
        If Not ExGcDate.CheckInputPariodDate(Me.cdtSubmitBeginDate, Me.cdtSubmitEndDate) Then
            ' CheckInputPariodDate handles the period check, so no message is shown here.
            Return False
        End If

        '顧客グループコード未選択チェック
        If String.IsNullOrEmpty(Me.cboGroupCode.Text) Then
            ' The warning names the combo's FieldName, so the user sees which field is missing.
            MessageBox.Show(Me, String.Format(Message.MessageText.WarnNotSelected, cboGroupCode.FieldName), Message.Caption.WarnSelect)
            Return False
        End If

        Return True

    End Function

#End Region

#Region " 関連メソッドを上書き "

    ''' <summary>
    ''' フィールドクリアの関連処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub ClearFields()
        MyBase.ClearFields()

        ' The default period runs from one month before today to today. DateAdd clamps the day, so
        ' starting from the 31st before a shorter month lands on that month's last day.
        Me.cdtSubmitBeginDate.Value = DateAdd(DateInterval.Month, -1, Today)
        Me.cdtSubmitEndDate.Value = Today
        ' When the index actually changes, this raises SelectedIndexChanged, which resets the
        ' search button's state.
        Me.cboGroupCode.SelectedIndex = 0

        'フォーカス移動
        MyBase.ActiveControl = cdtSubmitBeginDate
    End Sub

    ''' <summary>
    ''' F3キー押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub KeyF03()
        Me.btnSearch.Focus()
        SetData()
    End Sub

    ''' <summary>
    ''' F4キー押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub KeyF04()
        ' Emptying the grid raises RowsRemoved, which disables the detail button.
        Me.cMultiRow.Rows.Clear()
    End Sub

    ''' <summary>
    ''' F11キー押下処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub KeyF11()
        ShowDetailForm()
    End Sub

#End Region

#Region " データ取得し設定 "

    ''' <summary>
    ''' 該当データの読込設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetData()
        '入力検証チェック
        If ValidateInput() Then
            Try
                Me.Cursor = Cursors.WaitCursor

                ' Any exception from the query or from filling the grid ends up in the Catch
                ' below, and the cursor is restored in Finally either way.
                SetBillingCompanyTotal()

                '履歴存在チェック
                If Me.cMultiRow.RowCount = 0 Then
                    ' The no-data warning is based on the grid after the refill, not on the
                    ' DataTable.
                    MessageBox.Show(Me, String.Format(Message.MessageText.WarnNotExisted, "条件に一致する履歴データ"), Message.Caption.WarnNomal)
                End If

            Catch ex As Exception
                LogMessage.Show(String.Format(Message.MessageText.ErrorRead, "履歴データ"), Message.Caption.ErrorDatabase, ex, MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' 合計一覧データセット処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetBillingCompanyTotal()
        Dim dt As DataTable = Nothing

        '合算データテーブル取得
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            dt = db.GetDataTable(BillSelector.GetBillingCompanyTotal(Me.cboGroupCode.Text, Me.cdtSubmitBeginDate.Value, Me.cdtSubmitEndDate.Value))
        End Using

        ' The grid is cleared first, so a repeated search replaces rows instead of appending. Only
        ' result columns 0 to 2 are copied, and the check cell keeps its default.
        Me.cMultiRow.Rows.Clear()
        For Each dr As DataRow In dt?.Rows
            Dim index As Integer = Me.cMultiRow.Rows.Add
            Dim row As GrapeCity.Win.MultiRow.Row = Me.cMultiRow.Rows(index)
            row.Cells(0).Value = dr(0)
            row.Cells(1).Value = dr(1)
            row.Cells(2).Value = dr(2)
        Next

        'リリース処理
        If dt IsNot Nothing Then dt.Reset()

    End Sub

#End Region

#Region " 各コントロールイベントハンドラ登録 "

    Protected Overrides Sub SetHandler()
        ' The base handlers are registered first. The footer buttons then call the same routines
        ' as F3, F4, F11 and F12.
        MyBase.SetHandler()

        'フッター部ボタン上のマウスイベント登録
        AddHandler Me.btnSearch.Click, AddressOf KeyF03
        ' This button calls the base KeyF04 directly, not this class's override that clears the
        ' grid.
        AddHandler Me.cbtnClear.Click, AddressOf MyBase.KeyF04
        AddHandler Me.btnDetail.Click, AddressOf KeyF11
        AddHandler Me.btnClose.Click, AddressOf KeyF12

    End Sub

#End Region

#Region " F11押下時　詳細データレイアウト起動処理 "

    ''' <summary>
    ''' 詳細データ表示の別レイアウトの処理を起動
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowDetailForm()
        Dim dt As DataTable = Nothing
        Dim company As String = ""

        'データテーブル生成
        Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' The query receives a literal text instead of the selected group code, while the
            ' company name below comes from the selected code. The checked grid rows are then
            ' appended to whatever table this returns.
            dt = db.GetDataTable(BillSelector.GetBillingCompanyTotal("会社コードを指定しないでわざと空テーブルを取得する", Me.cdtSubmitBeginDate.Value, Me.cdtSubmitEndDate.Value))
            company = db.ExecuteScalar(OrderSelector.GetCompanyName(Me.cboGroupCode.Text)).ToString
        End Using

        ' Only rows whose check cell is true are taken, and the first three cells of each are
        ' copied in grid order.
        For Each Cells As GrapeCity.Win.MultiRow.CellCollection In From r As GrapeCity.Win.MultiRow.Row In Me.cMultiRow.Rows Where CBool(r.Cells(3).EditedFormattedValue) Select rowCells = r.Cells

            'データセット
            Dim NewRow As DataRow = dt.Rows.Add()
            NewRow(0) = Cells(0).Value
            NewRow(1) = Cells(1).Value
            NewRow(2) = Cells(2).Value

        Next

        '明細画面起動
        If dt.Rows.Count <> 0 Then
            ' GetValueOrDefault passes the default Date value when a date field is empty, because
            ' this path does not call ValidateInput.
            Using f = New BillTotalDetailForm(Me.cboGroupCode.Text, company, _
                Me.cdtSubmitBeginDate.Value.GetValueOrDefault, Me.cdtSubmitEndDate.Value.GetValueOrDefault, dt) With {.OperatorInfo = Me.OperatorInfo}

                ' This form stays hidden while the detail dialog is open. It comes back for every
                ' result except Abort, so a detail form returning Abort leaves it hidden.
                Me.Hide()
                If f.ShowDialog(Me) <> Windows.Forms.DialogResult.Abort Then
                    Me.Show()
                End If

            End Using

            'リリース処理
            dt.Reset()
        End If

    End Sub

#End Region

End Class

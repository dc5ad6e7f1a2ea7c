' Provides a base search screen that lists records in a MultiRow grid and opens an edit form for
' the chosen row, or for a new entry. Double-click, Enter and F11 all lead through
' SetTargetKeyValue to either ShowEditForm or CloseReferMe. In Refer mode, CloseReferMe returns
' the row to the caller through SetReferData. In every other mode, ShowEditForm opens the form
' from SetEditForm modally with TargetKeyValues and _editType, then searches again. The grid is
' held in _multiRow, which must be set before SetHandler attaches the grid events.
Imports GrapeCity.Win.MultiRow
Imports Belmeren.Tools.Controls2
Imports Belmeren.dss.Forms2

''' <summary>
''' 基底フォーム　検索（抽象）
''' </summary>
''' <remarks></remarks>
Public Class BaseMasterSearchForm

    '''--------------------------------
    ''' モジュール変数定義
    '''--------------------------------
    Private _currentRecord As Boolean = True
    ''' <summary>
    ''' Holds the mode that ShowEditForm passes to a BaseMasterEditForm. KeyF01 sets it to NewEntry,
    ''' while mRow_Select and KeyF11 choose Edit or Refer from _currentRecord.
    ''' </summary>
    Private _editType As eEditModeType = eEditModeType.NewEntry

    '''--------------------------------
    ''' プロパティー定義
    '''--------------------------------
    ' 検索表最終レコード判定
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Protected Friend Property CurrentRecord() As Boolean
        Get
            ' _currentRecord starts True. When it is False, a selected row opens in Refer mode
            ' instead of Edit.
            Return _currentRecord
        End Get
        Set(ByVal value As Boolean)
            _currentRecord = value
        End Set
    End Property

    '''-------------------------------------------------------------------------------
    ''' <summary>
    '''     フォームのロードを行います。 </summary>
    ''' <param name="e">イベント情報を格納している<see cref="EventArgs" />。</param>
    ''' <remarks>
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' SetHandler attaches the grid events to _multiRow, so the field must already hold the
        ' grid before that method runs.
        _multiRow = MultiRow

        MyBase.OnLoad(e)

        ' The detail button starts disabled here. A later ReLayout can enable it again once rows
        ' exist.
        If SystemInfo.HasInstance = True Then
            cbtnDetail.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' マルチロウダブルクリック時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="CellEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub GcMultiRow_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEventArgs)
        ' A RowIndex of -1 means the click was not on a data row (for example a header), so
        ' nothing is selected.
        If e.RowIndex = -1 Then Return

        mRow_CellDoubleClick(sender)
    End Sub

    ''' <summary>
    ''' マルチロウダブルクリック時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <remarks></remarks>
    Protected Friend Overridable Sub mRow_CellDoubleClick(ByVal sender As Object)
        mRow_Select(sender)
    End Sub

    ''' <summary>
    ''' マルチロウEnter時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="KeyEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub GcMultiRow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Only Tab and Enter are handled here. Other keys keep the grid's own behaviour.
        Select Case e.KeyCode
            Case Keys.Tab
                ' フォーカスコントロール移動
                If (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
                    ' With Shift held, focus goes to the previous control instead of the next.
                    SelectNextControl(DirectCast(sender, Belmeren.Tools.Controls2.ExGcMultiRow), False, True, True, True)
                Else
                    SelectNextControl(DirectCast(sender, Belmeren.Tools.Controls2.ExGcMultiRow), True, True, True, True)
                End If

                ' Marking the key handled stops the grid from also acting on Tab, so the key moves
                ' focus off the grid rather than between its cells.
                e.Handled = True

            Case Keys.Enter
                ' The row is selected before focus leaves the grid, so the selection still refers
                ' to the grid's current cell.
                mRow_KeyDown_Enter(sender, e)

                ' フォーカスコントロール移動
                SelectNextControl(DirectCast(sender, Belmeren.Tools.Controls2.ExGcMultiRow), True, True, True, True)

                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' マルチロウEnter時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="KeyEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Protected Friend Overridable Sub mRow_KeyDown_Enter(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Derived forms can override this to change what Enter does before focus moves on.
        mRow_Select(sender)
    End Sub

    ''' <summary>
    ''' マルチロウ行選択時の処理
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <remarks></remarks>
    Private Sub mRow_Select(ByVal sender As Object)
        'ダブルクリックなら選択行チェック
        If DirectCast(sender, Belmeren.Tools.Controls2.ExGcMultiRow).CurrentCellPosition.RowIndex = -1 Then Return

        ' キー詳細[KeyMaser]取得
        SetTargetKeyValue()

        'データを呼び出し元に返し、編集用オブジェクトを閉じる
        If Me.EditModeType = eEditModeType.Refer Then
            ' Return skips the edit form, because in Refer mode the chosen row goes back to the
            ' caller instead.
            Me.CloseReferMe()
            Return
        End If

        '編集画面呼び出し
        If _currentRecord Then
            ' Example: with _currentRecord False, the same selection opens the edit form in Refer
            ' mode rather than Edit.
            _editType = eEditModeType.Edit
        Else
            _editType = eEditModeType.Refer
        End If
        ShowEditForm()
    End Sub

    ''' <summary>
    ''' データを呼び出し元に返し、編集用オブジェクトを閉じる
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseReferMe()
        ' If SetReferData returns False, the form stays open. The base version always returns
        ' False.
        If SetReferData() = False Then Exit Sub
        ' Setting OK lets the caller of ShowDialog see that a row was chosen.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.CloseCancel = False
        Me.Close()
    End Sub

    '''-------------------------------------------------------------------------------
    ''' <summary>
    '''     画面フォームの再描画を行います。 </summary>
    ''' <returns>
    '''     再描画が行われた場合は<c>True</c>、行われなかった場合は<c>False</c>が返ります。 </returns>
    ''' <remarks>
    '''     事前に再描画が必要な操作かどうか、処理の再描画内部フラグをチェックし、
    '''     行う必要があるときのみ再描画を行います。
    '''     再描画をする最小処理単位として、フォームごとに定義します。
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Protected Overrides Function ReLayout() As Boolean
        ' The detail button is only updated when the base ReLayout reports that a redraw was done.
        Dim wRet As Boolean = MyBase.ReLayout()

        If wRet = True Then
            If _multiRow IsNot Nothing Then
                ' Example: a search that returns 0 rows disables the detail button, and 3 rows
                ' enable it.
                cbtnDetail.Enabled = _multiRow.RowCount > 0

            Else
                '再描画フラグが消えているが、再描画が行われた場合の対処
                cbtnDetail.Enabled = True
            End If
        End If
        ' The base result is passed on unchanged, so callers see whether a redraw happened.
        Return wRet
    End Function

    ''' <summary>
    ''' 検索用データの取得処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub DBSearchString()
    End Sub

    '''-------------------------------------------------------------------------------
    ''' <summary>
    '''     ファンクションキー[F01]が押された時の処理を実行します。 </summary>
    ''' <remarks>
    '''     新規作成処理(検索)を実行します。
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Protected Overrides Sub KeyF01()
        ' In Refer mode a new entry is not started. The screen is only choosing a record for its
        ' caller.
        MyBase.KeyF01()
        '参照状態での新規処理は行わない
        If EditModeType <> eEditModeType.Refer Then
            ' Clearing the keys and setting NewEntry means the edit form receives no selected
            ' record.
            TargetKeyValues.Clear()
            _currentRecord = True
            _editType = eEditModeType.NewEntry
            ShowEditForm()
        End If
    End Sub

    '''-------------------------------------------------------------------------------
    ''' <summary>
    '''     ファンクションキー[F03]が押された時の処理を実行します。 </summary>
    ''' <remarks>
    '''     検索処理を実行します。
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Protected Overrides Sub KeyF03()
        ' The base DBSearchString does nothing. The following ReLayout then updates the detail
        ' button from the resulting row count.
        MyBase.KeyF03()

        ' 検索処理
        DBSearchString()

        ' 再検索
        ReLayout()
    End Sub

    '''-------------------------------------------------------------------------------
    ''' <summary>
    '''     ファンクションキー[F11]が押された時の処理を実行します。 </summary>
    ''' <remarks>
    '''     詳細表示を実行します。
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Protected Overrides Sub KeyF11()
        ' This follows the same path as mRow_Select. The difference is that a missing selection
        ' produces a message instead of being silently ignored.
        MyBase.KeyF11()
        ' When there is no grid, the row check is skipped and SetTargetKeyValue runs directly.
        If _multiRow IsNot Nothing Then
            'ダブルクリックなら選択行チェック
            If _multiRow.CurrentCellPosition.RowIndex = -1 Then
                MessageBox.Show(Me, "詳細表示を行うデータを、表から選択してください。", Me.Text)
                Return
            End If
        End If

        ' キー詳細[KeyMaser]取得
        SetTargetKeyValue()

        'データを呼び出し元に返し、編集用オブジェクトを閉じる
        If Me.EditModeType = eEditModeType.Refer Then
            Me.CloseReferMe()
            Return
        End If

        '編集画面呼び出し
        If _currentRecord Then
            _editType = eEditModeType.Edit
        Else
            _editType = eEditModeType.Refer
        End If
        ShowEditForm()

    End Sub

    ''' <summary>
    ''' 編集画面の設定
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Function SetEditForm() As Form
        ' The base version returns Nothing. The form that ShowEditForm opens comes from an
        ' override.
        Return Nothing
    End Function

    '''-------------------------------------------------------------------------------
    ''' <summary>
    '''     ハンドラー設定処理を行います。 </summary>
    ''' <remarks>
    ''' </remarks>
    '''-------------------------------------------------------------------------------
    Protected Overrides Sub SetHandler()
        'ボタンのイベント設定
        AddHandler cbtnNew.Click, AddressOf KeyF01
        ' The buttons call the same procedures as their function keys, so a click and a key press
        ' behave identically.
        AddHandler btnSearch.Click, AddressOf KeyF03
        AddHandler cbtnClear.Click, AddressOf KeyF04
        AddHandler cbtnDetail.Click, AddressOf KeyF11
        AddHandler cbtnClose.Click, AddressOf KeyF12
        'テーブルのイベント設定
        AddHandler _multiRow.CellDoubleClick, AddressOf GcMultiRow_CellDoubleClick
        ' The grid handlers are attached to _multiRow, which OnLoad set before the base load.
        AddHandler _multiRow.KeyDown, AddressOf GcMultiRow_KeyDown
    End Sub

    ''' <summary>
    ''' マルチロウ行選択時のデータ設定
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Function SetReferData() As Boolean
        ' A derived form returns True once it has stored the selected row's data for the caller.
        Return False
    End Function

    ''' <summary>
    ''' 編集画面の表示
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overridable Sub ShowEditForm()

        ' The cursor is reset in the outer Finally, whether the edit form succeeds or fails.
        Me.Cursor = Cursors.AppStarting
        Try
            ' Using disposes the edit form once the dialog has closed and the grid has been
            ' refreshed.
            Using fEditForm As BaseForm = TryCast(SetEditForm(), BaseForm)
                fEditForm.OperatorInfo = OperatorInfo
                Dim fEditMaster As BaseMasterEditForm = TryCast(fEditForm, BaseMasterEditForm)
                If fEditMaster IsNot Nothing Then
                    ' The edit settings are passed only when the form is a BaseMasterEditForm. Any
                    ' other BaseForm receives only OperatorInfo.
                    fEditMaster.TargetKeyValues = TargetKeyValues
                    fEditMaster.EditModeType = DirectCast(_editType, eEditModeType)
                End If
                Try
                    ' The search form is hidden while the dialog is open. The Finally shows it
                    ' again even if ShowDialog throws.
                    Visible = False
                    ' 視認性を考慮し、モーダルダイアログ表示する 
                    fEditForm.ShowDialog(Me)
                Finally
                    Visible = True
                End Try

                ' 現在位置の一時記憶
                Dim wPosition As New CellPosition()
                ' The grid's current position is remembered so the user returns to the same place
                ' after the refresh.
                If MultiRow IsNot Nothing Then
                    wPosition = MultiRow.CurrentCellPosition
                End If

                ' 再検索
                DBSearchString()
                ' The search runs again after editing, so the grid shows what the edit form saved.
                ReLayout()

                ' 現在位置の再設定
                If MultiRow IsNot Nothing Then
                    Try
                        ' Example: if row 10 was current but the new search returns only 5 rows,
                        ' this assignment can be rejected.
                        MultiRow.CurrentCellPosition = wPosition
                    Catch ex As ArgumentException
                        ' An ArgumentException whose message mentions CellPosition is ignored,
                        ' leaving the grid where it is. Any other one goes to the outer handler.
                        If ex.Message.IndexOf("CellPosition") = -1 Then Throw
                    End Try
                End If

            End Using
        Catch ex As Exception
            ' Any error from opening, showing or refreshing is reported, and then the search form
            ' itself is closed.
            MessageBox.Show(Me, String.Format("エラーが発生しました。{0}{1}", vbCrLf, ex.Message), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        Finally
            ' The keys are cleared in every case, so the next selection or new entry starts
            ' without stale values.
            TargetKeyValues.Clear()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class

' Company search screen. DBSearchString turns the search boxes and the current/past radio choice
' into five patterns in m_Search, and Fill passes them to the table adapter to load the result
' grid, so Fill depends on DBSearchString having filled the array first. Choosing a row for
' reference copies its kaisha_code into KaishaCode. Choosing a row for editing queues its id and
' current flag before KaishaEditForm is opened.
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Controls2
Imports GrapeCity.Win.Editors
Imports Belmeren.dss.Forms2
''' <summary>
'''  顧客グループ検索.
''' </summary>
Public NotInheritable Class KaishaSearchForm
    Inherits BaseMasterSearchForm

    ''' <summary>
    ''' Starts as "" so KaishaCode stays empty until SetReferData succeeds on a row.
    ''' </summary>
    Private m_kaishaCode As String = ""
    ''' <summary>会社コードを取得</summary>
    Public ReadOnly Property KaishaCode() As String
        Get
            Return m_kaishaCode
        End Get
    End Property

    ''' <summary>
    ''' Five slots in the order FillBy expects: code, name, kana name, phone number, and the
    ''' current/past flag value.
    ''' </summary>
    Private ReadOnly m_Search(4) As String

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        If SystemInfo.HasInstance Then
            ' The kana box keeps its designer format when no SystemInfo instance exists.
            Me.ctxtCompanyNameKana.Format = SystemInfo.GcTextKanaFormat
        End If

        Me.DataName = "顧客グループ"

        Me.ActiveControl = ctxtCompanyCD
    End Sub

    ''' <summary>
    ''' セルデータをフォーマット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub OnCellFormatting(ByVal sender As System.Object, ByVal e As GrapeCity.Win.MultiRow.CellFormattingEventArgs) Handles cMultiRow.CellFormatting
        Select Case e.CellName
            Case "textAddress" '住所欄
                '東京都が付くと横幅が足りなくなるので検索結果一覧表だけ削除する
                e.Value = e.Value.ToString().Replace(m_prefecture, "")
        End Select
    End Sub

#Region "処理(オーバーライド) "

    ''' <summary>
    ''' 画面モードが変わった通知処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnEditModeTypeChanged()
        MyBase.OnEditModeTypeChanged()

        ' The New button and the current/past group appear in every mode except Refer.
        If Me.EditModeType <> eEditModeType.Refer Then
            Me.cbtnNew.Visible = True
            Me.cgrpCurrent.Visible = True
        Else
            Me.cbtnNew.Visible = False
            Me.cgrpCurrent.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' 画面上の入力項目をクリアする
    ''' </summary>
    ''' <remarks>継承クラスでオーバーライドする用</remarks>
    Protected Overrides Sub ClearDataFields()

        MyBase.ClearDataFields()

        '検索項目のクリア
        Me.ctxtCompanyCD.Clear()
        Me.ctxtCompanyName.Clear()
        Me.ctxtCompanyNameKana.Clear()
        Me.ctxtTelNo.Clear()
        ' A cleared form searches current records again by default.
        Me.crdoCurrent.Checked = True
        '検索結果一覧のクリア
        Me.KaishaSearchData.m_kaisha_code.Clear()

        '初期フォーカス位置を設定(顧客コード)
        Me.ActiveControl = Me.ctxtCompanyCD

        '詳細ボタンを押せるか判定
        Me.cbtnDetail.Enabled = Me.cMultiRow.RowCount > 0

    End Sub

    ''' <summary>
    ''' 検索処理
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub Fill()
        ' Each element must already be set by DBSearchString, or Nothing is passed for that
        ' parameter.
        M_kaisha_codeTableAdapter.FillBy(Me.KaishaSearchData.m_kaisha_code, m_Search(0), m_Search(1), m_Search(2), m_Search(3), m_Search(4))

        '詳細ボタンを押せるか判定
        Me.cbtnDetail.Enabled = Me.cMultiRow.RowCount > 0
    End Sub

    ''' <summary>
    ''' DBの検索用文字列をコントロールから取得して一時配列に保持
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub DBSearchString()

        ' An empty code becomes "%", which matches every code. A typed code gets no trailing "%",
        ' unlike name, kana and phone. For example, "12" stays "12" but name "山田" becomes "山田%".
        If Not String.IsNullOrEmpty(Me.ctxtCompanyCD.Text) Then
            m_Search(0) = Me.ctxtCompanyCD.Text
        Else
            m_Search(0) = "%"
        End If

        If Not String.IsNullOrEmpty(Me.ctxtCompanyName.Text) Then
            m_Search(1) = Me.ctxtCompanyName.Text + "%"
        Else
            m_Search(1) = "%"
        End If


        If Not String.IsNullOrEmpty(Me.ctxtCompanyNameKana.Text) Then
            m_Search(2) = Me.ctxtCompanyNameKana.Text + "%"
        Else
            m_Search(2) = "%"
        End If
        If Not String.IsNullOrEmpty(Me.ctxtTelNo.Text) Then
            m_Search(3) = Me.ctxtTelNo.Text + "%"
        Else
            m_Search(3) = "%"
        End If
        ' The flag sent to the query is the CheckedValue of whichever radio button is selected.
        If crdoCurrent.Checked = True Then
            m_Search(4) = Me.crdoCurrent.CheckedValue.ToString
        Else
            m_Search(4) = Me.crdoPast.CheckedValue.ToString
        End If

    End Sub

    ''' <summary>
    ''' [F11:詳細ボタン] イベント.
    ''' </summary>
    Protected Overrides Sub KeyF11()
        ' Stops the base detail handling when the grid has no rows to open.
        If _multiRow.RowCount = 0 Then
            Exit Sub
        End If

        MyBase.KeyF11()

    End Sub

    Protected Overrides Function SetEditForm() As Windows.Forms.Form
        Return New KaishaEditForm
    End Function

#End Region

#Region "処理(オーバーライドなし) "

    ''' <summary>
    ''' 参照する元データを設定する.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SetReferData() As Boolean
        ' Takes the selected row's code. An empty code returns False, so no reference data is
        ' reported.
        Me.m_kaishaCode = Me.cMultiRow.CurrentRow.Cells("kaisha_code").Value.ToString
        Return Me.m_kaishaCode <> ""
    End Function

    ''' <summary>
    ''' 更新対象データのキー値をリストに設定する.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SetTargetKeyValue()
        MyBase.SetTargetKeyValue()
        'ID設定
        TargetKeyValues.Add(CInt(Me.cMultiRow.CurrentRow.Cells("id").Value))
        '現在データ
        Me.CurrentRecord = CByte(Me.cMultiRow.CurrentRow.Cells("current_flg").Value) = 1
    End Sub

#End Region

End Class

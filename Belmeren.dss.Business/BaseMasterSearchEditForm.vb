' Adds a MultiRow grid to the master form. Selecting or clicking a row loads its keys and data
' into the entry fields, and an enabled delete button cell runs the count-and-delete flow. The
' clear, register and close buttons are wired to the F04, F05 and F12 handlers. Register and
' delete both validate with CheckInput, set m_count from CheckRecord, and then call the base Exec
' method.
Imports GrapeCity.Win.MultiRow
Imports Belmeren.dss.Forms2.DataAccessType
Imports GrapeCity.Win.Editors
Imports Belmeren.Tools.Controls2

''' <summary>検索と登録フォームのための基本機能を提供</summary>
Public Class BaseMasterSearchEditForm
	Inherits BaseMasterForm

	''' <summary>このフォームがロードされた時に発生</summary>
	''' <param name="e">イベントの引数</param>
	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)
		' The grid is exposed through _multiRow so that ReLayout and ExecDelete in the base class
		' can suspend and refill it.
		Me._multiRow = MyBase.MultiRow
		ClearUpdateInfo()
	End Sub

	Private Sub GcMultiRow_CellContentClick(ByVal sender As Object, ByVal e As CellEventArgs)
		mRow_CellContentClick(sender, e)
	End Sub

	Private Sub GcMultiRow_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		mRow_SelectionChanged(sender, e)
	End Sub

	Protected Overridable Sub mRow_CellContentClick(ByVal sender As Object, ByVal e As CellEventArgs)
		Dim objMROW As ExGcMultiRow = CType(sender, Belmeren.Tools.Controls2.ExGcMultiRow)
		' Only an enabled button cell named btnCellDelete deletes, and only when CheckInput
		' passes. Other button cells do nothing, while a click on any non-button cell reselects
		' the row.
		If TypeOf (objMROW.CurrentCell) Is ButtonCell Then
			If DirectCast(objMROW.CurrentCell, ButtonCell).Enabled AndAlso e.CellName = "btnCellDelete" AndAlso CheckInput(Belmeren.dss.Forms2.DataAccessType.Delete) Then
				'データの件数チェック
				m_count = CheckRecord(Belmeren.dss.Forms2.DataAccessType.Delete)
				ExecDelete()
			End If
		Else
			mRow_Select(sender, New System.EventArgs)
		End If

	End Sub

	Protected Overridable Sub mRow_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		mRow_Select(sender, e)
	End Sub
	Private Sub mRow_Select(ByVal sender As Object, ByVal e As System.EventArgs)
		'クリックでセレクトした選択行を実データでフィールドにセットする
		Dim objMROW As ExGcMultiRow = CType(sender, Belmeren.Tools.Controls2.ExGcMultiRow)
		' RowIndex -1 means no row is current, so keys and fields are left as they are. Otherwise
		' keys are refreshed before the row data is loaded.
		If objMROW.CurrentCellPosition.RowIndex = -1 Then Exit Sub
		'選択された行のキーテーブル値をTargetKeyValuesプロパティに設定
		SetTargetKeyValue()

		'選択された行の実データをリストフィールドにセットする
		SetData()

	End Sub

#Region "内部メソッド"
	''' <summary>キー処理</summary>
	''' <remarks>
	''' クリア
	''' </remarks>
	Protected Overrides Sub KeyF04(ByVal sender As Object, ByVal e As System.EventArgs)
		' Unlike the base F04, this prompt defaults to No and also clears the update info.
		If MessageBox.Show(Me, "入力された情報をクリアします。よろしいですか?", "クリア確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
			ClearDataFields()
			ClearUpdateInfo()
		End If
	End Sub

	''' <summary>キー処理</summary>
	''' <remarks>
	''' F05で登録
	''' </remarks>
	Protected Overrides Sub KeyF05()

		' m_count is refreshed right before ExecInsert, which chooses between insert and update
		' from it.
		If CheckInput(Belmeren.dss.Forms2.DataAccessType.Insert) Then
			'データの件数チェック
			m_count = CheckRecord(Belmeren.dss.Forms2.DataAccessType.Insert)
			'登録処理
			ExecInsert()
		End If
	End Sub
	''' <summary></summary>
	''' <remarks>コントロールイベントのハンドリングを行う</remarks>
	Protected Overrides Sub SetHandler()
		MyBase.SetHandler()
		'クリア
		AddHandler cbtnClear.Click, AddressOf Me.KeyF04
		'登録
		AddHandler cbtnRegist.Click, AddressOf Me.KeyF05
		'閉じる
		AddHandler cbtnClose.Click, AddressOf Me.KeyF12
		' The grid events go through private wrappers that forward to overridable methods, so
		' subclasses can change the behaviour without rewiring events.
		AddHandler Me._multiRow.CellContentClick, AddressOf Me.GcMultiRow_CellContentClick

		AddHandler Me._multiRow.SelectionChanged, AddressOf Me.GcMultiRow_SelectionChanged

	End Sub

#End Region

End Class

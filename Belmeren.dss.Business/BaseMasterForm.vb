' Provides the shared flow for master-data entry forms. Subclasses override the empty or trivially
' returning hooks: field clearing, record counting, per-connection insert, update and delete, and
' grid filling. ExecInsert, ExecUpdate and ExecDelete wrap those hooks in confirmation dialogs, a
' MySQL connection and result messages. Callers must set m_count, usually from CheckRecord, before
' calling an Exec method, because each one branches on it. TargetKeyValues holds the keys of the
' selected grid row and is cleared after a successful delete and after most database errors.
Imports MySql.Data.MySqlClient
Imports Belmeren.Database.ConnectionInfo
Imports Belmeren.dss.Forms2.DataAccessType
Imports Belmeren.dss.Forms2.SystemInfo
Imports Belmeren.Tools.Utilities.ListUtility
Imports System.Runtime.InteropServices
Imports Belmeren.Tools.Win32.NativeMethods
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Controls2
''' <summary>マスタ登録フォームのための基本機能を提供</summary>
Public Class BaseMasterForm
	Inherits Belmeren.dss.Forms2.BaseForm

	''' <summary>条件に該当するデータ件数を取得するフィールド</summary>
	Protected m_count As Integer
	''' <summary>マスタ名称を格納するフィールド</summary>
	Protected m_dataName As String

	''' <summary>登録編集モードを格納するフィールド</summary>
	Private m_editModeType As eEditModeType

	''' <summary>編集対象のキーテーブル値を格納するフィールド</summary>
	Private m_targetKeyValues As List(Of Integer) = New List(Of Integer)

	Public Enum eUpdateTypes
		NewEntry
		Compulsion
		History
	End Enum
	''' <summary>
	''' EditModeType is reset to NewEntry after a successful delete.
	''' </summary>
	Public Enum eEditModeType
		NewEntry
		Edit
		Refer
	End Enum

#Region "プロパティ"

	''' <summary>マスタ名称</summary>
	Public Property DataName() As String
		Get
			Return m_dataName
		End Get
		Set(ByVal value As String)
			m_dataName = value
		End Set
	End Property

	''' <summary>登録編集モードタイプ</summary>
	Public Property EditModeType() As eEditModeType
		Get
			Return m_editModeType
		End Get
		Set(ByVal value As eEditModeType)
			' OnEditModeTypeChanged runs on every assignment, even when the value is unchanged, so
			' overrides must tolerate repeated calls.
			m_editModeType = value
			OnEditModeTypeChanged()
		End Set
	End Property
	''' <summary>MRで選択されている行のキーテーブル値</summary>
	Public Property TargetKeyValues() As List(Of Integer)
		Get
			Return m_targetKeyValues
		End Get
		Set(ByVal value As List(Of Integer))
			m_targetKeyValues = value
		End Set
	End Property
#End Region

#Region "内部メソッド"
	''' <summary>このフォームがロードされた時に発生</summary>
	''' <remarks>
	''' Systemオブジェクトが存在しない場合は引数のFormが使用不可になる
	''' </remarks>
	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		'デザインモードにおいて動作しないことを確認
		If DesignMode = True OrElse Belmeren.dss.Forms2.SystemInfo.HasInstance = False Then Exit Sub
		' Returning before this line, in the designer or without a SystemInfo instance, skips base
		' loading, handler wiring and field clearing entirely.
		MyBase.OnLoad(e)
		' Handlers are wired before the fields are cleared, so any events raised by
		' ClearDataFields already reach the subclass handlers.
		SetHandler()
		Call ClearDataFields()
		MyBase.CloseCancel = False
	End Sub
	''' <summary>登録編集モードタイプが変わった時に発生</summary>
	Protected Overridable Sub OnEditModeTypeChanged()
	End Sub
	''' <summary>データの整合性チェック（仮想）</summary>
	''' <returns>Boolean</returns>
	Protected Overridable Function CheckConsistency() As Boolean
		Return True
	End Function
	''' <summary>データの重複チェック（仮想）</summary>
	''' <returns>Boolean</returns>
	Protected Overridable Function CheckDuplex() As Boolean
		Return True
	End Function
	''' <summary>データの重複チェックを行う</summary>
	''' <returns>データ件数</returns>
	Protected Overridable Function CheckRecord(ByVal accessMode As Belmeren.dss.Forms2.DataAccessType) As Integer
		Return 0
	End Function
	''' <summary>入力フィールドをクリアする</summary>
	Protected Overridable Sub ClearDataFields()
	End Sub
	''' <summary>更新情報をクリアする</summary>
	Protected Overridable Sub ClearUpdateInfo()
	End Sub
	''' <summary>データを削除する</summary>
	''' <returns>Boolean</returns>
	Protected Function ExecDelete() As Boolean
		Dim retIcDoDelete = False
		' m_count must be set beforehand. A value of 0 shows a warning and returns False without
		' opening a connection.
		If m_count = 0 Then
			MessageBox.Show(Me, "削除するデータはありませんでした。", Message.Caption.WarnNomal)
			Return retIcDoDelete
		End If
		'削除して宜しいですか？
		If MessageBox.Show(Me, String.Format(Message.MessageText.IsSureDo, m_dataName, "削除"), Message.Caption.ConfirmDelete, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then Return retIcDoDelete
		'コネクション設立
		Try
			' Using disposes the connection whether ExecuteDelete completes or throws. Only a
			' completed ExecuteDelete sets the result to True.
			Using con As New MySqlConnection(Database.ConnectionInfo.ConnectionString)
				con.Open()
				ExecuteDelete(con)
				'コネクション閉鎖
				retIcDoDelete = True
			End Using
		Catch ex As Exception
			MessageBox.Show(Me, String.Format(Message.MessageText.ErrorDatabaseDelete, ex.Message), "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			' On failure the selected keys are dropped, so a retry needs the row to be selected
			' again.
			TargetKeyValues.Clear()
			Return retIcDoDelete
		End Try
		'削除完了
		MessageBox.Show(Me, String.Format("{0}情報を削除しました。", m_dataName), Message.Caption.InfoDelete)
		' After a successful delete the grid is refilled if one is attached. The form then returns
		' to new-entry mode with no keys, empty fields and no update info.
		If Not Me._multiRow Is Nothing Then
			ReLayout()
		End If
		EditModeType = eEditModeType.NewEntry
		TargetKeyValues.Clear()
		ClearDataFields()
		ClearUpdateInfo()
		Return retIcDoDelete
	End Function

	''' <summary>データをインサートする</summary>
	''' <returns>Boolean</returns>
	Protected Function ExecInsert() As Boolean
		Dim retIcInserted As Boolean = False
		Dim ManualAccessMode As Belmeren.dss.Forms2.DataAccessType = Belmeren.dss.Forms2.DataAccessType.Insert

		' For example, m_count 1 means the key already exists, so the insert becomes an update
		' with its own confirmation. A count of 0 or any other value, such as 2, stays a plain
		' insert.
		If m_count = 1 Then
			ManualAccessMode = Belmeren.dss.Forms2.DataAccessType.InsertToUpdate
		End If

		If ManualAccessMode = Belmeren.dss.Forms2.DataAccessType.InsertToUpdate Then
			'更新を登録して宜しいですか？
			If MessageBox.Show(Me, String.Format(Message.MessageText.ConfirmRegistToUpdate, m_dataName), Message.Caption.ConfirmUpdate, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then
				'更新を行わない場合
				Return False
			End If
		Else
			'登録して宜しいですか？
			If MessageBox.Show(Me, String.Format(Message.MessageText.IsSureDo, m_dataName, "登録"), Message.Caption.ConfirmRegister, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then
				'登録を行わない場合
				Return False
			End If
		End If

		Try
			Using con As New MySqlConnection(Database.ConnectionInfo.ConnectionString)
				con.Open()
				Select Case ManualAccessMode
					Case Belmeren.dss.Forms2.DataAccessType.Insert
						' 新規登録
						ManualAccessMode = Belmeren.dss.Forms2.DataAccessType.Insert
						' ExecuteInsert returns no result, so reaching the next line counts as
						' success. The update path takes its result from ExecuteUpdate instead.
						ExecuteInsert(con)
						retIcInserted = True
					Case Belmeren.dss.Forms2.DataAccessType.InsertToUpdate
						' The mode is switched to Update before the call. The catch block uses
						' this to tell the update path from a plain insert.
						ManualAccessMode = Belmeren.dss.Forms2.DataAccessType.Update
						retIcInserted = ExecuteUpdate(con)
				End Select
			End Using
		Catch ex As Exception
			MessageBox.Show(Me, Message.MessageText.ErrorDatabaseRegist & ControlChars.CrLf & ex.Message, "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			' Keys are kept after a failed plain insert but dropped after a failed update,
			' including a failed connection on the update path.
			If ManualAccessMode <> Belmeren.dss.Forms2.DataAccessType.Insert Then TargetKeyValues.Clear()
			Return retIcInserted
		End Try

		' A successful insert or update closes the form. A False from ExecuteUpdate returns False
		' and leaves the form open with no message.
		If retIcInserted = True Then
			If ManualAccessMode = Belmeren.dss.Forms2.DataAccessType.Insert Then
				MessageBox.Show(Me, String.Format("{0}情報を登録しました。", m_dataName), Message.Caption.InfoRegister)
			ElseIf ManualAccessMode = Belmeren.dss.Forms2.DataAccessType.InsertToUpdate Then
				MessageBox.Show(Me, String.Format(Message.MessageText.Updated, String.Format("{0}情報", m_dataName)), Message.Caption.InfoUpdate)
			End If
			'閉じる
			Me.Close()
		End If
		Return retIcInserted

	End Function

	''' <summary>データを更新する</summary>
	''' <returns>Boolean</returns>
	Protected Function ExecUpdate() As Boolean
		Dim retIcUpdated As Boolean = False
		' As in ExecDelete, m_count 0 aborts with a warning, and any other value proceeds to
		' confirmation.
		If m_count = 0 Then
			MessageBox.Show(Me, "更新するデータはありませんでした。", Message.Caption.WarnNomal)
			Return retIcUpdated
		End If
		'更新して宜しいですか？
		If MessageBox.Show(Me, String.Format(Message.MessageText.IsSureDo, m_dataName, "更新"), Message.Caption.ConfirmUpdate, MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.No Then Return False
		'コネクション設立
		Try
			Using con As New MySqlConnection(Database.ConnectionInfo.ConnectionString)
				con.Open()
				retIcUpdated = ExecuteUpdate(con)

			End Using
		Catch ex As Exception
			MessageBox.Show(Me, Message.MessageText.ErrorDatabaseRegist & ControlChars.CrLf & ex.Message, "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
			TargetKeyValues.Clear()
			Return retIcUpdated
		End Try
		'更新完了
		If retIcUpdated = True Then
			' SHMessageBoxCheck is the Windows shell message box with a "do not show again"
			' option. Its last argument names the registry value that remembers that choice, so it
			' must stay unique per box.
			SHMessageBoxCheck(Me.Handle, String.Format("{0}情報を更新しました。", m_dataName), Message.Caption.InfoUpdate, 0, 0, "Belmeren.dss.Business.BaseMasterForm.ExecUpdate")
			Me.Close()
		End If
		Return retIcUpdated
	End Function
	''' <summary>データを削除する</summary>
	''' <param name="con">MySqlConnection</param>
	Protected Overridable Sub ExecuteDelete(ByVal con As MySqlConnection)
	End Sub
	''' <summary>データをインサートする</summary>
	''' <param name="con">MySqlConnection</param>
	Protected Overridable Sub ExecuteInsert(ByVal con As MySqlConnection)
	End Sub
	''' <summary>データを更新する</summary>
	''' <param name="con">MySqlConnection</param>
	''' <returns>Boolean</returns>
	Protected Overridable Function ExecuteUpdate(ByVal con As MySqlConnection) As Boolean
		' The base reports success without touching the database.
		Return True

	End Function
	''' <summary>MRに画面フィールドの内容を設定する</summary>
	Protected Overridable Sub Fill()
	End Sub
	''' <summary>フォームフィールドのデータを取得する</summary>
	''' <param name="outData">引数のフィールドに該当する配列</param>
	''' <returns>Boolean</returns>
	Protected Overridable Function GetData(ByRef outData() As String) As Boolean
		Return True
	End Function

	''' <summary>キー処理</summary>
	''' <remarks>
	''' F04でクリア
	''' </remarks>
	Protected Overrides Sub KeyF04()
		MyBase.KeyF04()
		' Fields are cleared unless the answer is No. If the prompt has been suppressed, the call
		' returns the default 0, which is not No, so clearing proceeds.
		If SHMessageBoxCheck(Me.Handle, "入力された情報をクリアします。よろしいですか?", _
			  "クリア確認", MessageBoxButtons.YesNo, 0, "Belmeren.dss.Business.BaseMasterForm.KeyF04") = DialogResult.No Then Exit Sub
		ClearDataFields()
	End Sub
	''' <summary>キー処理</summary>
	''' <remarks>
	''' F12で閉じる
	''' </remarks>
	Protected Overrides Sub KeyF12()
		MyBase.KeyF12()
		' CloseCancel is forced off first so that this flag does not hold back the close requested
		' by F12.
		MyBase.CloseCancel = False
		Me.Close()
	End Sub

	''' <summary>再レイアウト処理</summary>
	''' <remarks>MRに現在のフィールドの内容を再度設定する</remarks>
	Protected Overridable Function ReLayout() As Boolean
		Dim retIcOk As Boolean = False
		' Layout is suspended around Fill and resumed even when Fill throws, because the exception
		' is caught before ResumeLayout. The result is False on failure.
		If Not _multiRow Is Nothing Then
			_multiRow.SuspendLayout()
		End If
		Try
			Fill()
			retIcOk = True
		Catch ex As Exception
			MessageBox.Show(Me, String.Format("検索に失敗しました。{0}{1}", ControlChars.CrLf, ex.Message), "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End Try
		If Not _multiRow Is Nothing Then
			_multiRow.ResumeLayout()
		End If
		Return retIcOk
	End Function
	''' <summary>更新情報を設定する</summary>
	''' <param name="row">アクセスした行</param>
	Protected Overridable Sub SetUpdateInfo(ByVal row As System.Data.DataRow)
	End Sub
	''' <summary>データをフィールドに設定する（仮想）</summary>
	''' <remarks>TargetKeyValuesプロパティに存在するキーテーブル値から取得したデータを画面項目にセットする </remarks>
	Protected Overridable Sub SetData()
	End Sub
	''' <summary>MRで選択されている行のキーテーブル値を設定する（仮想）</summary>
	''' <remarks>TargetKeyValuesプロパティに選択されているキーテーブル値をセットする。TargetKeyValuesプロパティをクリアしてから行う</remarks>
	Protected Overridable Sub SetTargetKeyValue()
		' The base only empties the existing list. Overrides should call it first and then add the
		' selected row's keys.
		TargetKeyValues.Clear()
	End Sub

#End Region

End Class

' Holds one billing-source record from m_seikyuu_info as a Livet NotificationObject, and each
' setter raises a change notification only when the value actually changes. It also reads and
' writes the record's company seal image in m_seikyuu_info_seal, which is keyed by the same id as
' the main row. Regist and Update each run inside a RepeatableRead transaction. They hand that
' facade to UpdateSeal or DeleteSeal, so the seal write commits or rolls back together with the
' main row. SetSeal is the only path that loads the stored seal bytes back into CorporateSeal.
Imports Livet
Imports System.Text
Imports System.IO
Imports System.Windows.Media.Imaging
Imports MySql.Data.MySqlClient
Imports Belmeren.Tools.Utilities
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

Public NotInheritable Class Biller
	Inherits NotificationObject
	Public Property Address() As String
		Get
			Return _Address
		End Get
		Set(value As String)
			If Not Equals(_Address, value) Then
				_Address = value
				Me.RaisePropertyChanged("Address")
			End If
		End Set
	End Property
	Private _Address As String
	Public Property BankAccount() As String
		Get
			Return _BankAccount
		End Get
		Set(value As String)
			If Not Equals(_BankAccount, value) Then
				_BankAccount = value
				Me.RaisePropertyChanged("BankAccount")
			End If
		End Set
	End Property
	Private _BankAccount As String
	Public Property CorporateSeal() As BitmapImage
		Get
			Return _CorporateSeal
		End Get
		Set(value As BitmapImage)
			If Not Equals(_CorporateSeal, value) Then
				_CorporateSeal = value
				Me.RaisePropertyChanged("CorporateSeal")
			End If
		End Set
	End Property
	' Object, not BitmapImage, so that a Biller loads where WPF is missing (the data layer runs under Mono).
	Private _CorporateSeal As Object
	Public Property Fax() As String
		Get
			Return _Fax
		End Get
		Set(value As String)
			If Not Equals(_Fax, value) Then
				_Fax = value
				Me.RaisePropertyChanged("Fax")
			End If
		End Set
	End Property
	Private _Fax As String
	Public Property Id() As Integer
		Get
			Return _Id
		End Get
		Set(value As Integer)
			If _Id <> value Then
				_Id = value
				Me.RaisePropertyChanged("Id")
			End If
		End Set
	End Property
	Private _Id As Integer
	Public Property Information() As String
		Get
			Return _Information
		End Get
		Set(value As String)
			If Not Equals(_Information, value) Then
				_Information = value
				Me.RaisePropertyChanged("Information")
			End If
		End Set
	End Property
	Private _Information As String
	Public Property InvoiceNumber() As String
		Get
			Return _InvoiceNumber
		End Get
		Set(value As String)
			' Unlike the other string setters, this one compares with the VB <> operator, which
			' treats Nothing and "" as equal. Assigning "" while the field is Nothing therefore
			' raises no notification and leaves the field as Nothing.
			If _InvoiceNumber <> value Then
				_InvoiceNumber = value
				Me.RaisePropertyChanged("InvoiceNumber")
			End If
		End Set
	End Property
	Private _InvoiceNumber As String
	Public Property Name() As String
		Get
			Return _Name
		End Get
		Set(value As String)
			If Not Equals(_Name, value) Then
				_Name = value
				Me.RaisePropertyChanged("Name")
			End If
		End Set
	End Property
	Private _Name As String
	Public Property PrefectureId() As Integer
		Get
			Return _PrefectureId
		End Get
		Set(value As Integer)
			If _PrefectureId <> value Then
				_PrefectureId = value
				Me.RaisePropertyChanged("PrefectureId")

				' PrefectureName has a private setter, so this line is its only writer. When
				' SystemInfo has no instance, the name keeps its previous value even though the id
				' changed.
				If SystemInfo.HasInstance Then
					Me.PrefectureName = SystemInfo.GetPrefectureName(value)
				End If
			End If
		End Set
	End Property
	Private _PrefectureId As Integer
	Public Property PrefectureName() As String
		Get
			Return _PrefectureName
		End Get
		Private Set(value As String)
			If Not Equals(_PrefectureName, value) Then
				_PrefectureName = value
				Me.RaisePropertyChanged("PrefectureName")
			End If
		End Set
	End Property
	Private _PrefectureName As String
	Public Property SubAddress() As String
		Get
			Return _SubAddress
		End Get
		Set(value As String)
			If Not Equals(_SubAddress, value) Then
				_SubAddress = value
				Me.RaisePropertyChanged("SubAddress")
			End If
		End Set
	End Property
	Private _SubAddress As String
	Public Property Telephone() As String
		Get
			Return _Telephone
		End Get
		Set(value As String)
			If Not Equals(_Telephone, value) Then
				_Telephone = value
				Me.RaisePropertyChanged("Telephone")
			End If
		End Set
	End Property
	Private _Telephone As String
	Public Property Zipcode() As String
		Get
			Return _Zipcode
		End Get
		Set(value As String)
			If Not Equals(_Zipcode, value) Then
				_Zipcode = value
				Me.RaisePropertyChanged("Zipcode")
			End If
		End Set
	End Property
	Private _Zipcode As String
	''' <summary>
	''' The setter runs only if the default differs from the current value of 0. If
	''' DefaultPrefectureId is 0, PrefectureName stays Nothing.
	''' </summary>
	Public Sub New()
		If SystemInfo.HasInstance Then
			PrefectureId = SystemInfo.DefaultPrefectureId
		End If
	End Sub
	''' <summary>
	''' Removes the main row and its seal row in one command, using the same id for both tables. No
	''' transaction is opened here, unlike Regist and Update.
	''' </summary>
	Public Sub Delete()
		Dim sb As New System.Text.StringBuilder

		DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod)

		sb.AppendLine("delete from m_seikyuu_info ")
		sb.AppendLine("where ")
		sb.AppendLine("	id = @info_id; ")

		sb.AppendLine("delete from m_seikyuu_info_seal ")
		sb.AppendLine("where ")
		sb.AppendLine("	id = @info_id; ")

		Using cmd As New MySqlCommand(sb.ToString())
			cmd.Parameters.AddWithValue("@info_id", Id)

			Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				db.ExecuteNonQuery(cmd)
			End Using
		End Using
	End Sub
	''' <summary>
	''' 印鑑情報を削除する.
	''' </summary>
	Public Sub DeleteSeal(ByVal db As MySqlFacade, ByVal id As Integer)
		' Works on the caller's facade and never begins or commits a transaction, so when Update
		' calls it the delete joins Update's transaction. It uses the id argument rather than this
		' instance's Id.
		Dim sb As New System.Text.StringBuilder

		DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod)

		sb.AppendLine("delete from m_seikyuu_info_seal ")
		sb.AppendLine("where ")
		sb.AppendLine("	id = @info_id; ")

		Using cmd As New MySqlCommand(sb.ToString())
			cmd.Parameters.AddWithValue("@info_id", id)
			db.ExecuteNonQuery(cmd)
		End Using
	End Sub
	''' <summary>
	''' 新規に請求元情報を登録する.
	''' </summary>
	''' <returns>成功した場合は0より大きい値を返す.</returns>
	Public Function Regist() As Integer
		' Stays 0 if the insert affects no rows; callers treat a value greater than 0 as success.
		Dim newId As Integer = 0
		Dim sb As New System.Text.StringBuilder

		DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod)

		sb.AppendLine("insert into m_seikyuu_info ")
		sb.AppendLine("	(name, zip_code, prefecture_id, address2, address3,  ")
		sb.AppendLine("		tel_no, fax_no, bank_account_area1, information_area1, invoice_number) ")
		sb.AppendLine("values ")
		sb.AppendLine("	(@name, @zip_code, @prefecture_id, @address2, @address3, ")
		sb.AppendLine("		@tel_no, @fax_no, @bank_account_area1, @information_area1, @invoice_number); ")

		Using cmd As New MySqlCommand(sb.ToString())
			cmd.Parameters.AddWithValue("@name", Name)
			cmd.Parameters.AddWithValue("@zip_code", Zipcode)
			cmd.Parameters.AddWithValue("@prefecture_id", PrefectureId)
			cmd.Parameters.AddWithValue("@address2", Address)
			cmd.Parameters.AddWithValue("@address3", SubAddress)
			cmd.Parameters.AddWithValue("@tel_no", Telephone)
			cmd.Parameters.AddWithValue("@fax_no", Fax)
			cmd.Parameters.AddWithValue("@bank_account_area1", BankAccount)
			cmd.Parameters.AddWithValue("@information_area1", Information)
			cmd.Parameters.AddWithValue("@invoice_number", InvoiceNumber)

			Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				db.BeginTransaction(System.Data.IsolationLevel.RepeatableRead)

				Try
					' When no row was inserted, the id is never read and the empty transaction is
					' still committed, so the method returns 0 without an exception.
					If db.ExecuteNonQuery(cmd) <> 0 Then
						' MySQL's last_insert_id() is per connection, so it must run on the same
						' facade that executed the insert.
						Dim result As Object = db.ExecuteScalar("select last_insert_id(); ")

						newId = CInt(result)

						If newId <> 0 Then
							' The new id is returned but never stored in this instance's Id. The
							' caller must assign it before calling Update, SetSeal or Delete. No
							' seal row is written when CorporateSeal is Nothing.
							UpdateSeal(db, newId)
						End If
					End If

					db.Commit()
				Catch ex As Exception
					' Rolls back the insert and any seal write together, then rethrows the
					' original exception.
					db.Rollback()
					Throw
				End Try
			End Using
		End Using

		Return newId
	End Function

	''' <summary>
	''' 印鑑情報を取得する.
	''' </summary>
	Public Sub SetSeal()
		' When no seal row exists or the column is NULL, CorporateSeal is left as it was rather
		' than cleared.
		Dim result As Object = Nothing
		Using cmd As MySqlCommand = New MySqlCommand("select corporate_seal from m_seikyuu_info_seal where id = @id ")
			cmd.Parameters.AddWithValue("@id", Id)

			Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				result = db.ExecuteScalar(cmd)
			End Using
		End Using

		If result IsNot Nothing AndAlso Not IsDBNull(result) Then
			Dim buffer = DirectCast(result, Byte())
			Using ms As New MemoryStream(buffer)
				' 読み込む場合は、以下のように書かないと使用中のエラーが発生する.
				Me.CorporateSeal = New BitmapImage()

				' Web上からBitmapImageを取得する場合、BeginInit()を呼ばないと処理が遅くなる.
				Me.CorporateSeal.BeginInit()
				Me.CorporateSeal.StreamSource = ms
				' OnLoad makes EndInit decode the whole image at once, so the MemoryStream can be
				' disposed at End Using without breaking the bitmap.
				Me.CorporateSeal.CacheOption = BitmapCacheOption.OnLoad

				Me.CorporateSeal.EndInit()
			End Using
		End If
	End Sub

	Public Overrides Function ToString() As String
		Dim buffer As New StringBuilder

		' A postal code is printed only if it is numeric, exactly 7 characters and not all zeros.
		' For example, "1234567" prints as 〒123-4567, with Substring(3, 4) supplying "4567", while
		' "0000000" is skipped.
		If IsNumeric(Zipcode) AndAlso Zipcode.Length = 7 AndAlso CInt(Zipcode) <> 0 Then
			buffer.AppendLine(String.Format("〒{0}-{1}", CommonModule.Left(Zipcode, 3), Zipcode.Substring(3, 4)))
		End If

		buffer.AppendLine(Name)
		' The prefecture name and address are joined with no separator.
		buffer.AppendLine(PrefectureName & Address)
		buffer.AppendLine(SubAddress)
		' The TEL line is always written, even when Telephone is empty; the FAX line is written
		' only when Fax has text.
		buffer.AppendLine("TEL : " & Telephone)

		If Not String.IsNullOrEmpty(Fax) Then
			buffer.AppendLine("FAX : " & Fax)
		End If

		' Trim drops the final newline left by AppendLine, but empty lines in the middle remain.
		Return buffer.ToString.Trim()
	End Function

	Public Sub Update()
		Dim sb As New System.Text.StringBuilder

		DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod)

		' Overwrites every column of the row matching Id, so unset properties are written as they
		' stand.
		sb.AppendLine("update m_seikyuu_info ")
		sb.AppendLine("	set name = @name, ")
		sb.AppendLine("		zip_code = @zip_code, ")
		sb.AppendLine("		prefecture_id = @prefecture_id, ")
		sb.AppendLine("		address2 = @address2, ")
		sb.AppendLine("		address3 = @address3, ")
		sb.AppendLine("		tel_no = @tel_no, ")
		sb.AppendLine("		fax_no = @fax_no, ")
		sb.AppendLine("		bank_account_area1 = @bank_account_area1, ")
		sb.AppendLine("		information_area1 = @information_area1, ")
		sb.AppendLine("		invoice_number = @invoice_number ")
		sb.AppendLine("where ")
		sb.AppendLine("	id = @id; ")

		Using cmd As New MySqlCommand(sb.ToString())
			cmd.Parameters.AddWithValue("@id", Id)
			cmd.Parameters.AddWithValue("@name", Name)
			cmd.Parameters.AddWithValue("@zip_code", Zipcode)
			cmd.Parameters.AddWithValue("@prefecture_id", PrefectureId)
			cmd.Parameters.AddWithValue("@address2", Address)
			cmd.Parameters.AddWithValue("@address3", SubAddress)
			cmd.Parameters.AddWithValue("@tel_no", Telephone)
			cmd.Parameters.AddWithValue("@fax_no", Fax)
			cmd.Parameters.AddWithValue("@bank_account_area1", BankAccount)
			cmd.Parameters.AddWithValue("@information_area1", Information)
			cmd.Parameters.AddWithValue("@invoice_number", InvoiceNumber)

			Using db As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
				db.BeginTransaction(System.Data.IsolationLevel.RepeatableRead)

				Try
					db.ExecuteNonQuery(cmd)
					' Setting CorporateSeal to Nothing is how a stored seal gets removed.
					' Otherwise the image is upserted in the same transaction as the row update.
					If CorporateSeal Is Nothing Then
						DeleteSeal(db, Id)
					Else
						UpdateSeal(db, Id)
					End If
					db.Commit()
				Catch ex As Exception
					db.Rollback()
					Throw
				End Try
			End Using
		End Using
	End Sub

	''' <summary>
	''' 会社印鑑テーブルを更新する.
	''' </summary>
	Private Sub UpdateSeal(ByVal db As MySqlFacade, ByVal sealId As Integer)
		' Does nothing when there is no image, so callers may invoke it unconditionally.
		If CorporateSeal IsNot Nothing Then
			Dim sb As New System.Text.StringBuilder

			DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodInfo.GetCurrentMethod)

			sb.AppendLine("insert into m_seikyuu_info_seal  ")
			sb.AppendLine("	(id, corporate_seal) ")
			sb.AppendLine("values ")
			sb.AppendLine("	(@id, @corporate_seal) ")
			' The upsert inserts a seal row for a new id, or replaces the stored bytes when a row
			' with that id already exists.
			sb.AppendLine("on duplicate key update ")
			sb.AppendLine("   corporate_seal = @corporate_seal;")

			Using ms As New MemoryStream()

				' 変換元がBitmapImageですが、BitmapFrameに変換して保存します.
				Dim encoder = New PngBitmapEncoder()
				' Whatever format the image was loaded from, it is re-encoded and stored as a
				' single PNG frame.
				encoder.Frames.Add(BitmapFrame.Create(DirectCast(CorporateSeal, BitmapSource)))
				encoder.Save(ms)

				Using br As BinaryReader = New BinaryReader(ms)
					ms.Seek(0, SeekOrigin.Begin)
					Dim buffer = ms.ToArray()

					Using cmd As MySqlCommand = New MySqlCommand(sb.ToString())
						cmd.Parameters.AddWithValue("@id", sealId)
						cmd.Parameters.AddWithValue("@corporate_seal", buffer)

						db.ExecuteNonQuery(cmd)
					End Using
				End Using
			End Using
		End If
	End Sub
End Class

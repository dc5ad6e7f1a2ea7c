''' <summary>
''' マスタデータ管理クラス
''' </summary>
''' <remarks>システムが期待している特殊な港湾場所コードを格納する</remarks>
#If DEBUG Then
Public Class MasterDataInfo
#Else
'プレゼン層からは操作させない
Friend Class MasterDataInfo
#End If

#Region " コンストラクタ群 "

	Friend Sub New( ByVal codeValue As String, ByVal stringValue As String )
		DataCode = codeValue
		DataValue = stringValue
	End Sub

#End Region

#Region " プロパティ群 "

	''' <summary>
	''' 内部データ値を取得、設定します。
	''' </summary>
	Public Property DataCode() As String
		Get
			Return _code
		End Get
		Set(ByVal value As String)
			_code = value
		End Set
	End Property
	Private _code As String

	''' <summary>
	''' 表示名値を取得、設定します。
	''' </summary>
	Public Property DataValue() As String
		Get
			Return _value
		End Get
		Set(ByVal value As String)
			_value = value
		End Set
	End Property
	Private _value As String
#End Region
End Class

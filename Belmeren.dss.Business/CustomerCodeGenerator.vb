' Issues the next customer id and a zero-padded customer code for a new customer record. Create
' needs an open MySqlFacade and runs a single query for max(id)+1 on m_kokyaku. It keeps both
' results in read-only properties, so each instance reflects the table as it was when the instance
' was created.
Option Strict On
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

''' <summary>
''' 顧客情報に設定する連番を発行するクラス
''' </summary>
Public NotInheritable Class CustomerCodeGenerator

#Region " Privates "
    Private _newCustomerCode As String
    Private _newId As Integer

    ''' <summary>
    ''' The constructor is private so that instances come only from Create, which fills both values
    ''' before returning.
    ''' </summary>
    Private Sub New()
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' 新しい顧客コード
    ''' </summary>
    Public ReadOnly Property NewCustomerCode As String
        Get
            Return Me._newCustomerCode
        End Get
    End Property

    ''' <summary>
    ''' 新しい顧客ID
    ''' </summary>
    Public ReadOnly Property NewId As Integer
        Get
            Return Me._newId
        End Get
    End Property

#End Region

#Region " Publics "

    ''' <summary>
    ''' インスタンスを発行
    ''' </summary>
    ''' <param name="db">データベース接続クラス</param>
    ''' <returns>CustomerCodeGeneratorクラスのインスタンス</returns>
    Public Overloads Shared Function Create(db As MySqlFacade) As CustomerCodeGenerator
        If db Is Nothing Then Throw New ArgumentNullException("db", "パラメーターにヌルの参照が渡されました。")

        Dim rtn As New CustomerCodeGenerator
        rtn.SetGenerator(db)
        Return rtn
    End Function

#End Region

#Region " Privates "

    ''' <summary>
    ''' 新しい顧客コードや顧客IDを設定
    ''' </summary>
    ''' <param name="db">データベース接続クラス</param>
    Private Sub SetGenerator(db As MySqlFacade)
        ' The subquery is an aggregate without a group by, so it yields exactly one row. An empty
        ' m_kokyaku gives ifnull(null, 0) + 1 = 1.
        Using dt As DataTable = db.GetDataTable(GetMaxCustomerCodeQuery())

            If dt.Rows.Count > 0 Then
                Dim dr = dt.Rows(0)
                Me._newId = dr.ToInt32("kokyaku_id")

                ' フォーマットを作成
                '  桁数を取得
                ' M-980 【顧客コード設定「0」対応】自動発番で表示される顧客コードが「00001」から開始になっており、設定値の007ではない *
                Dim format As String = ""
                ' One '0' is added per configured digit. For example, a length of 5 gives the
                ' format '00000', so id 42 becomes '00042'. A custom numeric format never
                ' truncates, so with a length of 3, id 1234 stays '1234'.
                For i As Long = 0 To Belmeren.dss.Forms2.SystemInfo.CustomerCodeDigitsLength - 1
                    format = format & "0"
                Next

                ' フォーマットに基づいた値を作成（桁数合わせ）
                Me._newCustomerCode = String.Format("{0:" & format & "}", Me._newId)
            End If

            ' Reset releases the table's rows and schema before the Using block disposes the
            ' table.
            dt.Reset()
        End Using
    End Sub

    ' M-1643 * 新規顧客を新規登録した後、顧客コードと顧客IDが再度発番されてしまう
    ''' <summary>
    ''' 最大の顧客コードを取得するQuery
    ''' </summary>
    Private Shared Function GetMaxCustomerCodeQuery() As MySqlCommand
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select ")
        sql.AppendLine("	wk.new_id as kokyaku_id ")
        sql.AppendLine("from ")
        sql.AppendLine("	 (select ifnull( max( id ), 0 ) + 1 as new_id  from m_kokyaku ) as wk ")

        Return New MySqlCommand(sql.ToString)
    End Function


#End Region
End Class

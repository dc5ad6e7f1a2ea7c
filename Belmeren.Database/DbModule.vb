' Helpers the program's data access calls: query tagging, null checks and parameters.
Imports System.Reflection
Imports System.Text

''' <summary>
''' データベース処理の共通関数。
''' </summary>
Public Module DbModule

    ''' <summary>
    ''' SQL の先頭に、呼出し元メソッドと接続先データベース名を示すコメント行を書き込む。
    ''' </summary>
    ''' <param name="sql">SQL を組み立てるビルダー。</param>
    ''' <param name="method">呼出し元メソッド (MethodBase.GetCurrentMethod)。</param>
    ''' <remarks>書込み例: <c>-- Belmeren.dss.Business.BillSelector.GetBill [belmeren]</c></remarks>
    <Extension>
    Public Sub SetMethodAndDatabaseName(sql As StringBuilder, method As MethodBase)
        SetMethodAndDatabaseName(sql, method, Nothing)
    End Sub

    ''' <summary>
    ''' SQL の先頭に、呼出し元メソッドとデータベース名を示すコメント行を書き込む。
    ''' </summary>
    ''' <param name="sql">SQL を組み立てるビルダー。</param>
    ''' <param name="method">呼出し元メソッド (MethodBase.GetCurrentMethod)。</param>
    ''' <param name="databaseName">書き込むデータベース名。省略時は接続先のデータベース名。</param>
    ''' <remarks>
    ''' 拡張メソッドでない形。C# の <c>using static Belmeren.Database.DbModule</c> から
    ''' <c>SetMethodAndDatabaseName(sql, method)</c> と呼ぶとこちらになる。
    ''' </remarks>
    Public Sub SetMethodAndDatabaseName(sql As StringBuilder, method As MethodBase, Optional databaseName As String = Nothing)
        If sql Is Nothing Then Throw New ArgumentNullException(NameOf(sql))

        Dim methodName As String = ""
        If method IsNot Nothing Then
            Dim type = If(method.ReflectedType, method.DeclaringType)
            methodName = If(type Is Nothing, method.Name, type.FullName & "." & method.Name)
        End If
        If databaseName Is Nothing Then databaseName = ConnectionInfo.DatabaseName
        ' 行コメントなので改行で閉じる。名前に改行があっても SQL を壊さないよう空白にする。
        sql.AppendLine(String.Format("-- {0} [{1}]", methodName, databaseName).Replace(vbCr, " ").Replace(vbLf, " "))
    End Sub

    ''' <summary>
    ''' 値が Nothing でも DBNull でもないとき True を返す。
    ''' </summary>
    <Extension>
    Public Function IsNotNull(value As Object) As Boolean
        Return value IsNot Nothing AndAlso Not Convert.IsDBNull(value)
    End Function

    ''' <summary>
    ''' <paramref name="value"/> が Nothing でも DBNull でもないとき True を返す。<paramref name="receiver"/> は使わない。
    ''' </summary>
    ''' <remarks>
    ''' Visual Basic の型の中で修飾なしに <c>IsNotNull(value)</c> と書くと、Object の拡張メソッドは
    ''' Me を受け手として解決される。この形があるので、その書き方でも <paramref name="value"/> が調べられる。
    ''' </remarks>
    <Extension>
    Public Function IsNotNull(receiver As Object, value As Object) As Boolean
        Return IsNotNull(value)
    End Function

    ''' <summary>
    ''' 型を指定してパラメーターを追加する。Nothing (値のない Nullable を含む) は DBNull として渡す。
    ''' </summary>
    <Extension>
    Public Function AddParams(parameters As MySqlParameterCollection, parameterName As String, value As Object, dbType As DbType) As MySqlParameter
        Dim parameter As New MySqlParameter(parameterName, If(value, DBNull.Value)) With {.DbType = dbType}
        Return parameters.Add(parameter)
    End Function

End Module

Imports System.IO
Imports System.Xml.Serialization
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の表示項目を XML ファイルに保存する設定の基本クラスです。項目は派生クラスがプロパティで宣言します。
''' ファイルはネットワーク配置のときのデータフォルダーに置きます。
''' </summary>
Public MustInherit Class FieldsSetting

    ''' <summary>
    ''' 列情報 (FieldsSection.GetFieldInfoString をつないだ文字列)
    ''' </summary>
    Public Property FieldInfos() As String = ""

    Private Shared Function GetPath(ByVal fileName As String) As String
        Return Path.Combine(System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory, fileName)
    End Function

    ''' <summary>
    ''' 列の情報をデータフォルダーの XML ファイルに保存する。
    ''' </summary>
    Public Shared Sub SaveFieldsFromSetting(Of T As {FieldsSetting, New})(ByVal fields As FieldCollection, ByVal fileName As String)
        Dim setting As New T With {.FieldInfos = FieldsSection.GetDefaultFieldsInfo(fields)}
        Dim serializer As New XmlSerializer(GetType(T))
        Using stream As New FileStream(GetPath(fileName), FileMode.Create, FileAccess.Write)
            serializer.Serialize(stream, setting)
        End Using
    End Sub

    ''' <summary>
    ''' データフォルダーの XML ファイルに保存した列の情報を列に当てる。ファイルがない、または読めないときは既定のまま。
    ''' </summary>
    Public Shared Sub SetFieldsFromSetting(Of T As {FieldsSetting, New})(ByVal fields As FieldCollection, ByVal fileName As String)
        Dim filePath As String = GetPath(fileName)
        If Not File.Exists(filePath) Then
            Return
        End If
        Try
            Dim serializer As New XmlSerializer(GetType(T))
            Using stream As New FileStream(filePath, FileMode.Open, FileAccess.Read)
                Dim setting As T = CType(serializer.Deserialize(stream), T)
                If setting IsNot Nothing Then
                    FieldsSection.SetFields(fields, setting.FieldInfos)
                End If
            End Using
        Catch ex As InvalidOperationException
        End Try
    End Sub

End Class

Imports System.Deployment.Application
Imports System.IO
Imports System.Xml.Serialization
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の表示項目を XML ファイルに保存する設定の基本クラスです。項目は派生クラスがプロパティで宣言します。
''' </summary>
''' <remarks>ファイルは配置されたアプリケーションのデータフォルダーに置きます。列情報の書式は <see cref="FieldsSection"/> と同じです。</remarks>
Public MustInherit Class FieldsSetting

    ''' <summary>
    ''' 列情報 (表示状態と並び) を取得・設定します。
    ''' </summary>
    Public Property FieldInfos As String = ""

    ''' <summary>
    ''' データフォルダーの設定ファイルに保存された列情報を列に当てます。ファイルがないか読めないときは何もしません。
    ''' </summary>
    Public Shared Sub SetFieldsFromSetting(Of T As {FieldsSetting, New})(fields As FieldCollection, fileName As String)
        Dim path As String = GetPath(fileName)
        If Not File.Exists(path) Then Return
        Try
            Using fs As New FileStream(path, FileMode.Open, FileAccess.Read)
                Dim setting = TryCast(New XmlSerializer(GetType(T)).Deserialize(fs), T)
                If setting IsNot Nothing Then FieldsSection.SetFieldsFromDefaultString(fields, setting.FieldInfos)
            End Using
        Catch ex As InvalidOperationException
            ' 壊れたファイルは既定の列のまま
        End Try
    End Sub

    ''' <summary>
    ''' 列の表示状態と並びをデータフォルダーの設定ファイルに保存します。
    ''' </summary>
    Public Shared Sub SaveFieldsFromSetting(Of T As {FieldsSetting, New})(fields As FieldCollection, fileName As String)
        Dim setting As New T With {.FieldInfos = FieldsSection.GetDefaultFieldsInfo(fields)}
        Using fs As New FileStream(GetPath(fileName), FileMode.Create, FileAccess.Write)
            Call New XmlSerializer(GetType(T)).Serialize(fs, setting)
        End Using
    End Sub

    Private Shared Function GetPath(fileName As String) As String
        Return Path.Combine(ApplicationDeployment.CurrentDeployment.DataDirectory, fileName)
    End Function

End Class

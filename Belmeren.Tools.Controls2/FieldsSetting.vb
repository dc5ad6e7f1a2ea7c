Imports System.IO
Imports System.Xml.Serialization
Imports Infragistics.Windows.DataPresenter

''' <summary>
''' 一覧画面の列情報 (項目ごとの表示状態・幅・位置) を XML ファイルに保存する設定の基本クラスです。
''' ファイルは配置されたアプリケーションのデータフォルダーに置きます。
''' </summary>
Public MustInherit Class FieldsSetting

    ''' <summary>
    ''' 列情報 ("項目名|表示状態|幅|位置;..." の形、<see cref="FieldsSection.GetFieldInfoString"/> をつないだもの)
    ''' </summary>
    Public Property Fields As String = ""

    ''' <summary>
    ''' ファイル fileName に保存した列情報を項目に当てます。ファイルがなければ何もしません。
    ''' </summary>
    Public Shared Sub SetFieldsFromSetting(Of T As {FieldsSetting, New})(fields As FieldCollection, fileName As String)
        Dim path = GetPath(fileName)
        ' A missing file means nothing was saved yet, so the fields keep their current layout.
        If Not File.Exists(path) Then Return
        Using stream = File.OpenRead(path)
            ' The serializer is built for T, so a derived setting's public properties round-trip
            ' together with Fields.
            Dim setting = DirectCast(New XmlSerializer(GetType(T)).Deserialize(stream), T)
            ' The saved string uses the same format as the configuration section, so the same
            ' parser applies it.
            FieldsSection.SetFieldsFromInfoStrings(fields, setting.Fields)
        End Using
    End Sub

    ''' <summary>
    ''' 項目の列情報をファイル fileName に保存します。
    ''' </summary>
    Public Shared Sub SaveFieldsFromSetting(Of T As {FieldsSetting, New})(fields As FieldCollection, fileName As String)
        ' Builds the same "name|visibility|width|position;" string that the configuration section
        ' stores.
        Dim setting As New T With {.Fields = FieldsSection.GetFieldInfoStrings(fields)}
        ' File.Create overwrites any earlier file, so only the latest layout is kept.
        Using stream = File.Create(GetPath(fileName))
            Call New XmlSerializer(GetType(T)).Serialize(stream, setting)
        End Using
    End Sub

    Private Shared Function GetPath(fileName As String) As String
        ' A network-deployed application stores the file in its deployment data directory;
        ' otherwise the file sits next to the application's base directory.
        Dim folder = If(System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed,
                        System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory,
                        AppDomain.CurrentDomain.BaseDirectory)
        Return Path.Combine(folder, fileName)
    End Function

End Class

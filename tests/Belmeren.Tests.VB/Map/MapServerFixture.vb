Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports Belmeren.dss.Forms2
Imports Xunit

Namespace Map

    ''' <summary>
    ''' Makes sure the stand-in map server (stubs/MapServer) answers at the MapServerURL setting:
    ''' when nothing answers there, the server is started on that port and stopped at the end.
    ''' </summary>
    Public NotInheritable Class MapServerFixture
        Implements IDisposable

        Private ReadOnly _server As Process

        Public Sub New()
            Dim url As New Uri(SystemInfo.MapServerURL)
            If IsAnswering(url) Then Return

            Dim program = FindServer()
            Dim arguments = url.Port.ToString()
            Dim start = If(Type.GetType("Mono.Runtime") Is Nothing,
                           New ProcessStartInfo(program, arguments),
                           New ProcessStartInfo("mono", $"""{program}"" {arguments}"))
            start.UseShellExecute = False
            start.RedirectStandardOutput = True
            _server = Process.Start(start)

            Dim watch = Stopwatch.StartNew()
            Do Until IsAnswering(url)
                If watch.Elapsed > TimeSpan.FromSeconds(20) OrElse _server.HasExited Then
                    Throw New InvalidOperationException("The map server did not start: " & program)
                End If
                Threading.Thread.Sleep(200)
            Loop
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _server IsNot Nothing AndAlso Not _server.HasExited Then
                _server.Kill()
                _server.WaitForExit(5000)
            End If
        End Sub

        ''' <summary>
        ''' MapServer.exe beside the tests, else the one built in stubs/MapServer.
        ''' </summary>
        Private Shared Function FindServer() As String
            Dim directory As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Dim beside = Path.Combine(directory.FullName, "MapServer.exe")
            If File.Exists(beside) AndAlso File.Exists(Path.Combine(directory.FullName, "places.txt")) Then Return beside
            Do While directory IsNot Nothing
                For Each build In {"Debug", "Release"}
                    Dim built = Path.Combine(directory.FullName, "stubs", "MapServer", "bin", build, "MapServer.exe")
                    If File.Exists(built) Then Return built
                Next
                directory = directory.Parent
            Loop
            Throw New FileNotFoundException("MapServer.exe is not built.")
        End Function

        Private Shared Function IsAnswering(url As Uri) As Boolean
            Try
                Dim request = DirectCast(WebRequest.Create(New Uri(url, "version")), HttpWebRequest)
                request.Method = "POST"
                request.Proxy = Nothing
                request.Timeout = 2000
                request.ContentLength = 0
                Using response = request.GetResponse()
                    Return True
                End Using
            Catch ex As WebException
                Return False
            End Try
        End Function

    End Class

    ''' <summary>
    ''' Tests that need the map server. They run one after another, since the map controls share
    ''' the Windows Forms thread state.
    ''' </summary>
    <CollectionDefinition("Map")>
    Public NotInheritable Class MapCollection
        Implements ICollectionFixture(Of MapServerFixture)
    End Class

End Namespace

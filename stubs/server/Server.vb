' Stand-in for the game world and the update server, which can't be had here. The program reaches
' it through http_proxy: requests for updates.example get the update files, every other host is a
' small game world kept in memory. Arguments are name=value pairs (defaults below), e.g.
'   mono Server.exe port=8080 villages=101:Home,102:North,103:South palace=101 version=2.0.0.0
Imports System.IO
Imports System.Net
Imports System.Reflection
Imports System.Text

Public Class Server
    Public ReadOnly Settings As New Dictionary(Of String, String) From {
        {"port", "8080"}, {"files", "."}, {"version", ""}, {"exe", "Traviankit.exe"},
        {"villages", "101:Home,102:North,103:South"}, {"points", "2300"}, {"perday", "450"},
        {"residence", ""}, {"palace", "101"}, {"timers", "90,4000"}}
    ' The active village of each session (player).
    Public ReadOnly Players As New Dictionary(Of String, String)
    Public ReadOnly Started As Date = Now
    Private ReadOnly listener As New HttpListener

    Public Sub New(ByVal args As IEnumerable(Of String))
        For Each a In args
            Settings(a.Split("="c)(0)) = a.Substring(a.IndexOf("="c) + 1)
        Next
        If Settings("version") = "" Then
            Dim exe = Path.Combine(Settings("files"), "Traviankit.exe")
            Settings("version") = If(File.Exists(exe), AssemblyName.GetAssemblyName(exe).Version.ToString, "1.0.0.0")
        End If
        listener.Prefixes.Add("http://*:" & Settings("port") & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Shared Sub Main(ByVal args As String())
        Dim s As New Server(args)
        Console.WriteLine("stand-in server on port " & s.Settings("port"))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Private Sub Answer(ByVal result As IAsyncResult)
        Dim c = listener.EndGetContext(result)
        listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim body As Byte()
        Try
            body = If(c.Request.Url.Host = "updates.example", Update(c.Request.Url.AbsolutePath), Encoding.UTF8.GetBytes(Game(c)))
        Catch ex As Exception
            c.Response.StatusCode = 404
            body = Encoding.UTF8.GetBytes(ex.Message)
        End Try
        c.Response.OutputStream.Write(body, 0, body.Length)
        c.Response.Close()
    End Sub

    Private Function Update(ByVal page As String) As Byte()
        Select Case page
            Case "/ttin.txt"
                Return Encoding.UTF8.GetBytes(String.Join("|", Directory.GetFiles(Settings("files"), "*.lan").Select(AddressOf Path.GetFileName)))
            Case "/ttkup.txt"
                Return Encoding.UTF8.GetBytes(Settings("version"))
            Case "/Traviankit.exe"
                Return File.ReadAllBytes(Settings("exe"))
        End Select
        Return File.ReadAllBytes(Path.Combine(Settings("files"), Path.GetFileName(page)))
    End Function

    Private Function Game(ByVal c As HttpListenerContext) As String
        Dim sid = If(c.Request.Cookies("sid") Is Nothing, "", c.Request.Cookies("sid").Value)
        Dim villages = Settings("villages").Split(","c).Select(Function(v) v.Split(":"c)).ToList
        SyncLock Players
            If c.Request.Url.AbsolutePath = "/logout.php" Then Players.Remove(sid) : sid = ""
            If sid = "" Then
                sid = (Players.Count + 1) & "-" & Guid.NewGuid.ToString("N").Substring(0, 8)
                Players(sid) = villages(0)(0)
                c.Response.Headers.Add("Set-Cookie", "sid=" & sid & "; path=/")
            ElseIf Not Players.ContainsKey(sid) Then
                Return "<html><body><img src=""img/login.gif""> Login</body></html>"
            End If
        End SyncLock
        If c.Request.QueryString("newdid") IsNot Nothing Then Players(sid) = c.Request.QueryString("newdid")
        Dim active = Players(sid)
        Dim html As New StringBuilder("<html><body><h1>" & villages.First(Function(v) v(0) = active)(1) & "</h1> player " & sid & "<ul>")
        For Each v In villages
            html.Append("<li><a href=""dorf1.php?newdid=" & v(0) & """>" & v(1) & "</a></li>")
        Next
        html.Append("</ul>")
        Dim gid = c.Request.QueryString("gid")
        Dim building = If(gid = "25", "residence", If(gid = "26", "palace", ""))
        If c.Request.Url.AbsolutePath = "/build.php" AndAlso building <> "" AndAlso Settings(building).Split(","c).Contains(active) Then
            html.Append("<p class=""f10""><b>" & building & "</b> of <b>" & active & "</b>, level <b>10</b>: culture points per day <b>" &
                        Settings("perday") & "</b>, so far <b>" & Settings("points") & "</b></p>")
        End If
        If c.Request.Url.AbsolutePath = "/dorf1.php" Then
            Dim n = 0
            For Each t In Settings("timers").Split(","c)
                Dim left = TimeSpan.FromSeconds(Math.Max(0, Val(t) - (Now - Started).TotalSeconds))
                n += 1
                html.Append("<span id=""timer" & n & """>" & Math.Floor(left.TotalHours) & left.ToString("\:mm\:ss") & "</span> ")
            Next
        End If
        Return html.Append("</body></html>").ToString
    End Function
End Class

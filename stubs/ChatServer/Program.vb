' Replacement for the Gmod Inter Chat server and the text-to-speech service, which can't be reached
' here: a small HTTP server on loopback answering only what the desktop client calls, from the
' accounts in accounts.txt beside it. Usage: ChatServer.exe PORT [VERSION]
Imports System.Diagnostics
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json.Linq

Module Program
    Private Class Account
        Public ApiKey, SteamID, Username, Signature As String
        Public Donator As Integer
    End Class

    Private Class Presence
        Public Username, InChat As String
        Public LastSeen As DateTime
    End Class

    Private ReadOnly OnlineFor As TimeSpan = TimeSpan.FromSeconds(6)
    Private accounts As New List(Of Account)
    Private ReadOnly messages As New List(Of JObject)
    Private ReadOnly online As New Dictionary(Of String, Presence)
    Private ReadOnly friendLists As New Dictionary(Of String, String)
    Private version As String = "4.1"
    Private baseAddress As String

    Sub Main(args As String())
        baseAddress = $"http://127.0.0.1:{args(0)}"
        If args.Length > 1 Then version = args(1)
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        accounts = (From line In File.ReadAllLines(Path.Combine(folder, "accounts.txt"))
                    Where line.Trim() <> "" AndAlso Not line.StartsWith("#")
                    Let f = line.Split("|"c).Select(Function(x) x.Trim()).ToArray()
                    Select New Account With {.ApiKey = f(0), .SteamID = f(1), .Username = f(2), .Signature = f(3), .Donator = Integer.Parse(f(4))}).ToList()

        Dim listener As New HttpListener()
        listener.Prefixes.Add(baseAddress & "/")
        listener.Start()
        Console.WriteLine($"Chat server replacement on {baseAddress}, version {version}")
        Do
            Dim context = listener.GetContext()
            Try
                Handle(context)
            Catch ex As Exception
                Reply(context, 500, ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Handle(context As HttpListenerContext)
        Dim form As Dictionary(Of String, String)
        Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
            form = ParseForm(reader.ReadToEnd())
        End Using
        Dim field = Function(name As String) If(form.ContainsKey(name), form(name), "")
        Dim byKey = accounts.FirstOrDefault(Function(a) field("apiKey") <> "" AndAlso a.ApiKey = field("apiKey"))

        Select Case context.Request.Url.AbsolutePath
            Case "/api.php"
                If field("apiKey") = "" Then
                    Reply(context, 200, New JObject From {{"error", "No API key given"}})
                ElseIf byKey Is Nothing Then
                    Reply(context, 200, New JObject From {{"error", "Invalid API key"}})
                Else
                    Reply(context, 200, New JObject From {{"username", byKey.Username}, {"steamid", byKey.SteamID},
                                                          {"signature", byKey.Signature}, {"avatar", baseAddress & "/avatar.png"}})
                End If
            Case "/avatar.png"
                Reply(context, 200, File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "avatar.png")), "image/png")
            Case "/send.php"
                Dim sender = accounts.FirstOrDefault(Function(a) a.SteamID = field("steamID"))
                If sender Is Nothing Then
                    Reply(context, 403, "Error: unknown SteamID")
                ElseIf field("data").Trim() = "" Then
                    Reply(context, 400, "Error: your message is empty")
                Else
                    messages.Add(New JObject From {{"id", messages.Count + 1}, {"signature", sender.Signature},
                                                   {"username", Escape(field("username"))}, {"time", DateTime.Now.ToString("HH:mm")},
                                                   {"content", Escape(field("data"))}, {"donator", sender.Donator}})
                    Reply(context, 200, "Sent!")
                End If
            Case "/get.php"
                Reply(context, 200, New JArray(messages.Skip(Math.Max(0, messages.Count - 20))))
            Case "/ping.php"
                If accounts.Any(Function(a) a.SteamID = field("steamid")) Then
                    online(field("steamid")) = New Presence With {.Username = field("username"), .InChat = field("inChat"), .LastSeen = DateTime.UtcNow}
                End If
                Dim list As New JArray()
                For Each entry In online.Where(Function(p) DateTime.UtcNow - p.Value.LastSeen < OnlineFor)
                    Dim account = accounts.First(Function(a) a.SteamID = entry.Key)
                    list.Add(New JObject From {{"Signature", account.Signature}, {"SteamID", account.SteamID}, {"Username", Escape(entry.Value.Username)},
                                               {"InChat", If(entry.Value.InChat = "1", "1", "0")}, {"donator", account.Donator}})
                Next
                Reply(context, 200, list)
            Case "/gic_desktop_version.php"
                Reply(context, 200, version)
            Case "/friends/send.php"
                Dim lines = field("friendList").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                If byKey Is Nothing Then
                    Reply(context, 200, "Incorrect apikey")
                ElseIf Not lines.All(Function(l) Regex.IsMatch(l, "^\S{4}( \| .+)?$")) Then
                    Reply(context, 200, "Invalid friend list format")
                Else
                    friendLists(byKey.ApiKey) = String.Join(vbLf, lines)
                    Reply(context, 200, $"Friend list saved ({lines.Length} friends)")
                End If
            Case "/friends/pull.php"
                If byKey Is Nothing Then
                    Reply(context, 200, "Incorrect apikey")
                ElseIf Not friendLists.ContainsKey(byKey.ApiKey) OrElse friendLists(byKey.ApiKey) = "" Then
                    Reply(context, 200, "Friend list is empty")
                Else
                    Reply(context, 200, friendLists(byKey.ApiKey))
                End If
            Case "/tts/"
                Reply(context, 200, Speak(If(context.Request.QueryString("text"), "")), "audio/wav")
            Case Else
                Reply(context, 404, "Not found")
        End Select
    End Sub

    ''' <summary>Decodes an application/x-www-form-urlencoded body.</summary>
    Private Function ParseForm(body As String) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each pair In body.Split({"&"c}, StringSplitOptions.RemoveEmptyEntries)
            Dim parts = pair.Split({"="c}, 2)
            form(Decode(parts(0))) = If(parts.Length > 1, Decode(parts(1)), "")
        Next
        Return form
    End Function

    Private Function Decode(text As String) As String
        Return Uri.UnescapeDataString(text.Replace("+", " "))
    End Function

    ''' <summary>HTML-escapes text the way the client's ReplaceSpecialChars undoes it.</summary>
    Private Function Escape(text As String) As String
        Return text.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;").Replace("'", "&#039;")
    End Function

    ''' <summary>WAV speech of the text, made by espeak-ng into a file so that its header holds the real sizes.</summary>
    Private Function Speak(text As String) As Byte()
        Dim wavFile = Path.GetTempFileName()
        Using espeak = Process.Start(New ProcessStartInfo("espeak-ng", $"-w ""{wavFile}""") With {
            .UseShellExecute = False, .RedirectStandardInput = True})
            espeak.StandardInput.Write(text)
            espeak.StandardInput.Close()
            espeak.WaitForExit()
        End Using
        Dim wav = File.ReadAllBytes(wavFile)
        File.Delete(wavFile)
        Return wav
    End Function

    Private Sub Reply(context As HttpListenerContext, status As Integer, body As Object, Optional contentType As String = Nothing)
        Dim bytes = If(TypeOf body Is Byte(), DirectCast(body, Byte()), Encoding.UTF8.GetBytes(body.ToString()))
        context.Response.StatusCode = status
        context.Response.ContentType = If(contentType, If(TypeOf body Is JToken, "application/json", "text/plain; charset=utf-8"))
        context.Response.ContentLength64 = bytes.Length
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub
End Module

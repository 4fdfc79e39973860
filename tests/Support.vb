Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading

''' <summary>Runs each test the way the program runs: a Windows Forms context on the test's thread,
''' its own application data folder and sound file, the chat server replacement from stubs/ on a
''' loopback port, and bounded waits that pump the message loop.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected Const AliceKey = "key-alice", BobSteamID = "76561198000000002", CarolSteamID = "76561198000000003"
    Protected ReadOnly AppData As String = Path.Combine(Path.GetTempPath(), "gic-test-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly SoundFile As String = Path.Combine(AppData, "sound.wav")
    Protected ReadOnly Dialogs As New List(Of String)
    Protected Server As String
    Private ReadOnly servers As New List(Of Process)
    Private ReadOnly inputs As New Queue(Of String)
    Private dialogTimer As Windows.Forms.Timer

    Protected Sub New()
        Dim repo = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
        Directory.CreateDirectory(GicFolder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", AppData)
        Environment.SetEnvironmentVariable("GIC_SOUND_FILE", SoundFile)
        Environment.SetEnvironmentVariable("ALSA_CONFIG_PATH", "/usr/share/alsa/alsa.conf:" & Path.Combine(repo, "stubs", "asound.conf"))
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Server = StartServer("4.1")
    End Sub

    Protected ReadOnly Property GicFolder As String
        Get
            Return Path.Combine(AppData, "gic_desktop")
        End Get
    End Property

    Protected ReadOnly Property SettingsFile As String
        Get
            Return Path.Combine(GicFolder, "settings.txt")
        End Get
    End Property

    ''' <summary>Starts the chat server replacement announcing the version, and points the program at it.</summary>
    Protected Function StartServer(version As String) As String
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        servers.Add(Process.Start(New ProcessStartInfo("mono", $"ChatServer.exe {port} {version}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}))
        Dim address = $"http://127.0.0.1:{port}"
        Environment.SetEnvironmentVariable("GIC_SERVER", address)
        Environment.SetEnvironmentVariable("GIC_TTS", address)
        Assert.True(WaitUntil(Function() Post(address & "/gic_desktop_version.php") = version), "server did not start")
        Return address
    End Function

    ''' <summary>Posts a form to the server as a second client would; Nothing when it can't be reached.</summary>
    Protected Shared Function Post(url As String, ParamArray fields As String()) As String
        Using client As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Dim form As New Specialized.NameValueCollection()
            For i = 0 To fields.Length - 1 Step 2
                form.Add(fields(i), fields(i + 1))
            Next
            Try
                Return Text.Encoding.UTF8.GetString(client.UploadValues(url, form))
            Catch ex As WebException
                Return Nothing
            End Try
        End Using
    End Function

    Protected Sub Say(steamID As String, username As String, text As String)
        Assert.Equal("Sent!", Post(Server & "/send.php", "steamID", steamID, "username", username, "data", text))
    End Sub

    Protected Function Ping(steamID As String, username As String, Optional inChat As String = "0") As String
        Return Post(Server & "/ping.php", "steamid", steamID, "username", username, "inChat", inChat)
    End Function

    ''' <summary>The program's own Form1 instance (My.Forms), shown so that Form1_Load runs.</summary>
    Protected Function OpenForm1() As Form1
        Dim form = Gmod_Inter_Chat_Web.My.MyProject.Forms.Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Opens Form1, sets the option boxes that the test names, and logs in with the key.</summary>
    Protected Function LogIn(Optional key As String = AliceKey, Optional options As Action(Of Form1) = Nothing) As Form1
        Dim form = OpenForm1()
        options?.Invoke(form)
        form.TextBox1.Text = key
        form.Button1.PerformClick()
        Assert.True(WaitUntil(Function() form.Panel1.Visible OrElse form.Label1.Text.StartsWith("Error")))
        Return form
    End Function

    ''' <summary>Fills the chat with the 20 messages that the program takes as history, and waits
    ''' until it has shown them.</summary>
    Protected Sub FillHistory(form As Form1)
        For i = 1 To 20
            Say(CarolSteamID, "[WEB] Carol", "history " & i)
        Next
        Assert.True(WaitUntil(Function() form.RichTextBox1.Text.Contains("history 20")))
    End Sub

    Protected Shared Function OpenPopups() As List(Of MentionForm)
        Return Application.OpenForms.OfType(Of MentionForm)().ToList()
    End Function

    Protected ReadOnly SeenPopups As New Dictionary(Of String, Drawing.Color)

    ''' <summary>Waits until a popup with this text has been seen; popups close by themselves, so the
    ''' text and colour of each that shows meanwhile is kept in SeenPopups.</summary>
    Protected Function WaitForPopup(text As String, Optional seconds As Double = 10) As Boolean
        Return WaitUntil(Function()
                             For Each popup In OpenPopups()
                                 Dim label = popup.Controls.OfType(Of Label)().Single()
                                 SeenPopups(label.Text) = label.BackColor
                             Next
                             Return SeenPopups.ContainsKey(text)
                         End Function, seconds)
    End Function

    Protected Function SoundPlayed() As Boolean
        Return WaitUntil(Function() File.Exists(SoundFile) AndAlso New FileInfo(SoundFile).Length > 44)
    End Function

    ''' <summary>Raises a control's protected On… event method, as the user's key or mouse would.</summary>
    Protected Shared Sub Raise(target As Control, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
    End Sub

    Protected Shared Function PrivateField(Of T)(target As Object, name As String) As T
        Return CType(target.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target), T)
    End Function

    ''' <summary>Answers each message box (its first button) and input box (the next of the answers,
    ''' then OK) that opens from now on, keeping their texts in Dialogs.</summary>
    Protected Sub AnswerDialogs(ParamArray answers As String())
        For Each answer In answers
            inputs.Enqueue(answer)
        Next
        If dialogTimer IsNot Nothing Then Return
        dialogTimer = New Windows.Forms.Timer With {.Interval = 100}
        AddHandler dialogTimer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form)().ToList()
                    Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    Dim box = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
                    If text IsNot Nothing Then
                        Dialogs.Add(CStr(text.GetValue(dialog)))
                        dialog.Controls.OfType(Of Button)().First().PerformClick()
                    ElseIf dialog.GetType() Is GetType(Form) AndAlso box IsNot Nothing AndAlso dialog.Modal Then
                        Dialogs.Add(dialog.Controls.OfType(Of Label)().First().Text)
                        box.Text = If(inputs.Count > 0, inputs.Dequeue(), "")
                        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                    End If
                Next
            End Sub
        dialogTimer.Start()
    End Sub

    ''' <summary>Pumps the message loop until the condition holds; False after the timeout.</summary>
    Protected Shared Function WaitUntil(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While DateTime.UtcNow < deadline
        Return False
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        dialogTimer?.Stop()
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            For Each timer In {"_pingTimer", "_fetchTimer", "_typingTimer"}.Where(Function(name) TypeOf form Is Form1)
                PrivateField(Of Windows.Forms.Timer)(form, timer).Stop()
            Next
            form.Close()
            form.Dispose()
        Next
        Application.DoEvents()
        For Each started In servers
            started.Kill()
        Next
        Environment.SetEnvironmentVariable("GIC_SERVER", Nothing)
        Directory.Delete(AppData, True)
    End Sub
End Class

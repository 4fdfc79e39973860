''' <summary>
''' Tests Form1's start-up and login. Covered are the controls shown before login and a successful
''' login that shows Panel1 and writes every option to settings.txt in a fixed order. It also checks
''' the error text for an unknown API key, auto-login from a saved settings file, and the version
''' check against /gic_desktop_version.php. Each test has its own settings folder and server
''' replacement, and StartServer can be called again before Form1 opens to announce a different
''' version.
''' </summary>
Public Class LoginWindowTests
    Inherits FormTest

    <Fact>
    Public Sub StartShowsLoginControlsAndHidesChat()
        Dim form = OpenForm1()

        Assert.True(form.TextBox1.Visible)
        Assert.Equal("Access", form.Button1.Text)
        Assert.True(form.CheckBox1.Visible)
        Assert.False(form.Panel1.Visible)
        ' Opening Form1 alone must create the skin template under the skins folder.
        Assert.True(File.Exists(Path.Combine(GicFolder, "skins", "gic_skin_template.png")))
    End Sub

    <Fact>
    Public Sub LogInShowsChatAndSavesEveryOption()
        Dim form = LogIn()

        Assert.Equal("Success!", form.Label1.Text)
        Assert.Equal("Alice", form.Label2.Text)
        Assert.NotNull(form.PictureBox1.Image)
        Assert.True(form.Panel1.Visible)
        ' Lines are compared in order, so a reordered or extra line fails. No option was touched,
        ' so these are the form's initial states plus the key just used.
        Assert.Equal({"AutoLogin = false", "ApiKey = key-alice", "Autorun = false", "Mentions = true", "NewMessageToast = false",
                      "JoinLeaveMessage = false", "Sounds = false", "PopupFocus = true", "UWPToast = false", "FriendsToast = true",
                      "DisableWhenGmod = true", "TTS = false"}, File.ReadAllLines(SettingsFile))
        Say(BobSteamID, "[WEB] Bob", "after login")
        ' Only Alice counts as online, because Bob posts but never pings.
        Assert.True(WaitUntil(Function() form.RichTextBox1.Text.Contains("after login") AndAlso form.Label3.Text = "Total online: 1"))
    End Sub

    <Fact>
    Public Sub BadKeyShowsServerErrorAndKeepsChatHidden()
        ' The server replacement answers an unknown key with a JSON error field, which the window
        ' shows after "Error: ".
        Dim form = LogIn("wrong-key")

        Assert.Equal("Error: Invalid API key", form.Label1.Text)
        Assert.False(form.Panel1.Visible)
    End Sub

    <Fact>
    Public Sub StartRestoresSavedOptionsAndLogsInByItself()
        Directory.CreateDirectory(GicFolder)
        ' Every option except Autorun is the opposite of the values saved after a plain login, so
        ' each one must come from this file.
        File.WriteAllLines(SettingsFile, {"AutoLogin = true", "ApiKey = key-alice", "Autorun = false", "Mentions = false",
                                          "NewMessageToast = true", "JoinLeaveMessage = true", "Sounds = true", "PopupFocus = false",
                                          "UWPToast = true", "FriendsToast = false", "DisableWhenGmod = false", "TTS = true"})
        AnswerDialogs()

        Dim form = OpenForm1()

        Assert.True(WaitUntil(Function() form.Label1.Text = "Success!" AndAlso form.Panel1.Visible))
        Assert.Contains("TTS = true", File.ReadAllLines(SettingsFile))
        Assert.Equal("key-alice", form.TextBox1.Text)
        ' The expected values follow the saved lines in order with ApiKey left out, so CheckBox1
        ' to CheckBox11 stand for AutoLogin through TTS.
        Assert.Equal({True, False, False, True, True, True, False, True, False, False, True},
                     {form.CheckBox1.Checked, form.CheckBox2.Checked, form.CheckBox3.Checked, form.CheckBox4.Checked,
                      form.CheckBox5.Checked, form.CheckBox6.Checked, form.CheckBox7.Checked, form.CheckBox8.Checked,
                      form.CheckBox9.Checked, form.CheckBox10.Checked, form.CheckBox11.Checked})
        ' The auto-login and the start-up version check against the 4.1 server must open no
        ' message box.
        Assert.Empty(Dialogs)
    End Sub

    <Fact>
    Public Sub NewerServerVersionShowsUpdateMessageAtStart()
        Directory.CreateDirectory(GicFolder)
        ' AutoLogin is off, so the only dialog left to appear is the update notice.
        File.WriteAllText(SettingsFile, "AutoLogin = false")
        ' The new server's address replaces the one in GIC_SERVER before Form1 opens, so the
        ' start-up check reads 9.9.
        StartServer("9.9")
        AnswerDialogs()

        OpenForm1()

        Assert.True(WaitUntil(Function() Dialogs.Any()))
        Assert.Equal("A new version is available!" & vbNewLine & "You need to download it in order to access the GIC Desktop app!", Dialogs(0))
    End Sub

    <Fact>
    Public Sub VersionCheckIgnoresEqualOrOlderAndReportsServerErrors()
        Dim form = OpenForm1()
        AnswerDialogs()
        Dim versionUrl = Server & "/gic_desktop_version.php"

        ' The server says 4.1. An equal 4.2 or 10.0 local version must all give False with no
        ' dialog; compared as text, 10.0 would sort before 4.1.
        Assert.False(form.CheckForNewVersion("4.1", versionUrl))
        Assert.False(form.CheckForNewVersion("4.2", versionUrl))
        Assert.False(form.CheckForNewVersion("10.0", versionUrl))
        Assert.Empty(Dialogs)
        ' An unknown path gets 404 from the server's Case Else, and it is reported once with that
        ' code.
        Assert.False(form.CheckForNewVersion("4.1", Server & "/missing.php"))
        Assert.Equal("An error occurred while checking for a new version. Error code: 404", Dialogs.Single())
    End Sub
End Class

' Drives the logged-in chat window against the chat server replacement. Messages posted with Say,
' or typed into TextBox2, must appear in RichTextBox1. Pings from a second client check the online
' list and the typing flag, and the other tests cover the TTS option, the emoji and commands
' buttons, minimizing to the tray and typing plain text. Each test starts from LogIn and relies on
' WaitUntil to pump the message loop while the window's timers fetch and ping. Message boxes are
' answered only once AnswerDialogs has started its timer.
Imports System.Text.RegularExpressions

Public Class ChatTests
    Inherits FormTest

    <Fact>
    Public Sub FeedShowsEachMessageOnceInIdOrderDecoded()
        ' Both messages are on the server before the window first fetches. The server HTML-escapes
        ' the quotes, ampersand and angle brackets, and they must come back exactly as typed.
        Say(BobSteamID, "[WEB] Bob", "1 < 2 & ""quoted"" 'single'")
        Say(CarolSteamID, "[WEB] Carol", "second")

        Dim form = LogIn()

        Assert.True(WaitUntil(Function() form.RichTextBox1.Text.Contains("second")))
        ' The condition never holds, so this waits a fixed three seconds, giving any repeated
        ' fetch time to add duplicate lines before they are counted.
        WaitUntil(Function() False, 3)
        Dim lines = form.RichTextBox1.Lines.Where(Function(line) line <> "").ToArray()
        Assert.Equal(2, lines.Length)
        ' The time is checked only as two digits, a colon and two digits, because the server
        ' stamps each message with DateTime.Now in HH:mm.
        Assert.Matches("^\[⭐\] \[BO02\] \[WEB\] Bob \| \d\d:\d\d : 1 < 2 & ""quoted"" 'single'$", lines(0))
        Assert.Matches("^\[3⭐\] \[CA03\] \[WEB\] Carol \| \d\d:\d\d : second$", lines(1))
        ' Selects the five HH:mm characters that follow "| " on the first line; their colour must
        ' be orange (255, 140, 0).
        form.RichTextBox1.Select(lines(0).IndexOf("|") + 2, 5)
        Assert.Equal(Drawing.Color.FromArgb(255, 140, 0).ToArgb(), form.RichTextBox1.SelectionColor.ToArgb())
        Assert.True(form.RichTextBox1.Enabled)
    End Sub

    <Fact>
    Public Sub SendByButtonAndByEnterPostsAndClearsTheBox()
        Dim form = LogIn()

        form.TextBox2.Text = "by button"
        form.Button2.PerformClick()
        ' The second text is typed only after the first send has cleared the box, so the first
        ' send cannot clear it away.
        Assert.True(WaitUntil(Function() form.TextBox2.Text = ""))
        form.TextBox2.Text = "by enter"
        ' Raise calls Control.OnKeyDown by reflection, so Enter goes through the same handler as a
        ' real key press.
        Raise(form.TextBox2, "OnKeyDown", New KeyEventArgs(Keys.Enter))

        Assert.True(WaitUntil(Function() form.RichTextBox1.Text.Contains("[AL01] [WEB] Alice") AndAlso
                                  form.RichTextBox1.Text.Contains(": by button") AndAlso form.RichTextBox1.Text.Contains(": by enter")))
        Assert.Equal("", form.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub RefusedSendPutsServerErrorIntoChat()
        Dim form = LogIn()

        ' With the box empty, the server replacement answers 400 with this text, and that text
        ' must show up in the chat.
        form.Button2.PerformClick()

        Assert.True(WaitUntil(Function() form.RichTextBox1.Text.Contains("Error: your message is empty")))
    End Sub

    <Fact>
    Public Sub OnlineListShowsUsersAndTypingFlag()
        Dim form = LogIn()
        ' Bob pings as a second client with inChat "1" and reads the online list. The pattern
        ' looks for Alice's entry with the given flag; the server turns InChat into "1" only when
        ' the client sent "1".
        Dim aliceTyping = Function(flag As String) Regex.IsMatch(Ping(BobSteamID, "[WEB] Bob", "1"),
                                                                  """Username"": ""\[WEB\] Alice"",\s*""InChat"": """ & flag & """")

        ' Two online means Alice and Bob both pinged within the server's six-second window.
        Assert.True(WaitUntil(Function() aliceTyping("0") AndAlso form.Label3.Text = "Total online: 2"))
        Assert.Contains("[AL01] 76561198000000001 | [WEB] Alice" & vbLf, form.RichTextBox2.Text)
        ' Bob pinged with inChat "1", and his line ends in three dots, while Alice's line ends
        ' right after her name.
        Assert.Contains("[⭐] [BO02] 76561198000000002 | [WEB] Bob • • •", form.RichTextBox2.Text)
        ' Types one more character on every poll so that Alice counts as typing until one of her
        ' pings reports "1". The next wait then needs the flag to fall back to "0" once typing
        ' stops.
        Assert.True(WaitUntil(Function()
                                  form.TextBox2.Text &= "x"
                                  Return aliceTyping("1")
                              End Function))
        Assert.True(WaitUntil(Function() aliceTyping("0")))
    End Sub

    <Fact>
    Public Sub TtsChoiceIsSavedAndNewMessagesAreSpoken()
        Dim form = LogIn()

        ' Ticking CheckBox11 alone must rewrite the settings file at once, with no new login.
        form.CheckBox11.Checked = True
        Assert.Contains("TTS = true", File.ReadAllLines(SettingsFile))
        ' History is filled first and no sound may exist yet, so only a message arriving after the
        ' 20 history ones is spoken.
        FillHistory(form)
        Assert.False(File.Exists(SoundFile))
        Say(BobSteamID, "[WEB] Bob", "please read this message aloud")
        Assert.True(SoundPlayed())
        ' Fetches the same text from /tts/, which espeak-ng renders. The played file must be
        ' longer than a 44-byte WAV header and at most three times that speech.
        Dim speech = New Net.WebClient().DownloadData(Server & "/tts/?text=please%20read%20this%20message%20aloud")
        Assert.InRange(New FileInfo(SoundFile).Length, 45, 3 * speech.Length)
        form.CheckBox11.Checked = False
        Assert.Contains("TTS = false", File.ReadAllLines(SettingsFile))
    End Sub

    <Fact>
    Public Sub EmojiButtonsAddTheirEmoji()
        Dim form = LogIn()

        For Each button In {form.Button4, form.Button5, form.Button6, form.Button7, form.Button8}
            button.PerformClick()
        Next

        ' The five buttons append in order, and the frowning face is followed by variation
        ' selector U+FE0F.
        Assert.Equal("🙂☹" & ChrW(&HFE0F) & "😁😮😠", form.TextBox2.Text)
    End Sub

    <Fact>
    Public Sub CommandsButtonListsTheChatCommands()
        Dim form = LogIn()
        ' Started before the click, so the commands message box is recorded into Dialogs and
        ' dismissed by the timer.
        AnswerDialogs()

        form.Button10.PerformClick()

        ' Single also proves that the click opened exactly one message box.
        Assert.Contains("""?info""", Dialogs.Single())
        Assert.Contains("?mail <signature> <message>", Dialogs.Single())
    End Sub

    <Fact>
    Public Sub MinimizingHidesWindowAndShowsTrayIcon()
        Dim form = LogIn()

        form.WindowState = FormWindowState.Minimized

        Assert.True(WaitUntil(Function() Not form.Visible))
        ' trayIcon is private, so PrivateField reads it by reflection.
        Assert.True(PrivateField(Of NotifyIcon)(form, "trayIcon").Visible)
    End Sub

    <Fact>
    Public Sub TypingOtherTextThanTheCreditsOneOpensNoWindow()
        Dim form = LogIn()

        ' Ordinary text must stay in the box and open no second form.
        form.TextBox2.Text = "hello"
        Application.DoEvents()

        Assert.Equal("hello", form.TextBox2.Text)
        Assert.Single(Application.OpenForms.Cast(Of Form)())
        Assert.NotNull(Gmod_Inter_Chat_Web.My.Resources.cube)
        ' The resources are only checked to be present; music must be longer than 44 bytes.
        Assert.True(Gmod_Inter_Chat_Web.My.Resources.music.Length > 44)
    End Sub
End Class

''' <summary>
''' Tests the notices that Form1 raises for chat activity, each under its option box: mention
''' popups, new-message popups, join and leave popups, and toasts instead of popups. Popups are
''' MentionForm windows. Most tests fill the 20-message history first so that only a later message
''' can raise one. Popups close by themselves, so WaitForPopup keeps each one's text and colour in
''' SeenPopups. Joins and leaves follow the server's online list, where a user drops out six seconds
''' after their last ping.
''' </summary>
Public Class NoticeTests
    Inherits FormTest

    ''' <summary>Logs in with the options, fills the history, then has Bob mention Alice.</summary>
    Private Sub MentionAfterHistory(options As Action(Of Form1))
        ' The history must raise no popup, so the mention that follows is the only message that
        ' can.
        FillHistory(LogIn(options:=options))
        Assert.Empty(OpenPopups())
        Say(BobSteamID, "[WEB] Bob", "look @Alice")
    End Sub

    <Fact>
    Public Sub MentionShowsYellowPopupOnTopAndPlaysSound()
        MentionAfterHistory(Sub(f) f.CheckBox6.Checked = True)

        Assert.True(WaitUntil(Function() OpenPopups().Any()))
        Dim label = OpenPopups().Single().Controls.OfType(Of Label)().Single()
        ' The text is the sender, " mentioned you :", a newline, and the message.
        Assert.Equal("[WEB] Bob mentioned you :" & Environment.NewLine & "look @Alice", label.Text)
        Assert.Equal(Drawing.Color.LightYellow, label.BackColor)
        Assert.True(OpenPopups().Single().TopMost)
        Assert.True(SoundPlayed())
    End Sub

    <Fact>
    Public Sub PopupsAreNotOnTopAndSilentWithoutTheirOptions()
        ' Sounds stays off and PopupFocus is cleared, so the popup is neither topmost nor heard.
        MentionAfterHistory(Sub(f) f.CheckBox7.Checked = False)

        Assert.True(WaitUntil(Function() OpenPopups().Any()))
        Assert.False(OpenPopups().Single().TopMost)
        Assert.False(File.Exists(SoundFile))
    End Sub

    <Fact>
    Public Sub NewMessagePopupsAfterHistoryForOthersOnly()
        Dim form = LogIn(options:=Sub(f) f.CheckBox4.Checked = True)
        FillHistory(form)
        Assert.Empty(OpenPopups())

        ' Alice's own message must raise no popup, even with the new-message option on.
        form.TextBox2.Text = "my own"
        form.Button2.PerformClick()
        Assert.True(WaitUntil(Function() form.RichTextBox1.Text.Contains(": my own")))
        Assert.Empty(OpenPopups())
        Say(BobSteamID, "[WEB] Bob", "news")

        Assert.True(WaitForPopup("[WEB] Bob :" & Environment.NewLine & "news"))
        Assert.Equal(Drawing.Color.LightBlue, SeenPopups.Values.Single())
        ' The popup must close by itself within four seconds.
        Assert.True(WaitUntil(Function() Not OpenPopups().Any(), 4))
    End Sub

    <Fact>
    Public Sub JoinAndLeavePopupsForEveryoneWithSounds()
        Dim form = LogIn(options:=Sub(f)
                                      f.CheckBox5.Checked = True
                                      f.CheckBox6.Checked = True
                                  End Sub)
        ' Alice's own login counts as a join.
        Assert.True(WaitForPopup("[WEB] Alice joined the GIC"))

        ' If Bob's join is not seen within five seconds, Bob is pinged over and over, each time
        ' followed by a half-second look for the popup.
        Assert.True(WaitForPopup("[WEB] Bob joined the GIC", 5) OrElse
                    WaitUntil(Function() Ping(BobSteamID, "[WEB] Bob") IsNot Nothing AndAlso WaitForPopup("[WEB] Bob joined the GIC", 0.5)))
        Assert.Equal(Drawing.Color.LightGreen, SeenPopups("[WEB] Bob joined the GIC"))
        Assert.True(SoundPlayed())

        ' Bob stops pinging. Once the server's six-second window passes he leaves the list, and
        ' the leave popup must appear within 15 seconds.
        Assert.True(WaitForPopup("[WEB] Bob left the GIC", 15))
        Assert.Equal(Drawing.Color.LightCoral, SeenPopups("[WEB] Bob left the GIC"))
    End Sub

    <Fact>
    Public Sub WithoutJoinLeaveOptionOnlyFriendsGetPopups()
        ' Only Bob's signature BO02 is a friend, and the join and leave option stays off.
        File.WriteAllText(Path.Combine(GicFolder, "friends.txt"), "BO02 | Bob" & vbLf)
        Dim form = LogIn()

        Assert.True(WaitUntil(Function()
                                  Ping(BobSteamID, "[WEB] Bob")
                                  Ping(CarolSteamID, "[WEB] Carol")
                                  ' Three online confirms that Carol was seen too, so her missing
                                  ' popup cannot be because she never joined.
                                  Return WaitForPopup("[WEB] Bob joined the GIC", 0.3) AndAlso form.Label3.Text = "Total online: 3"
                              End Function))
        Assert.True(WaitForPopup("[WEB] Bob left the GIC", 15))
        WaitUntil(Function() form.Label3.Text = "Total online: 1")

        ' Exactly Bob's two popups were seen; neither Alice's join nor Carol's produced one.
        Assert.Equal({"[WEB] Bob joined the GIC", "[WEB] Bob left the GIC"}, SeenPopups.Keys)
    End Sub

    <Fact>
    Public Sub ToastOptionSendsNoticesAsToasts()
        ' ToastContentBuilder.Show here writes each line with a "[toast] " prefix to standard
        ' output. Output is captured for the check and restored in Finally.
        Dim output As New StringWriter()
        Dim console = System.Console.Out
        System.Console.SetOut(output)
        Try
            MentionAfterHistory(Sub(f) f.CheckBox8.Checked = True)

            Assert.True(WaitUntil(Function() output.ToString().Contains("[toast] [WEB] Bob mentioned you :" & Environment.NewLine & "[toast] look @Alice")))
            ' With toasts on, the mention opens no popup window.
            Assert.Empty(OpenPopups())
        Finally
            System.Console.SetOut(console)
        End Try
    End Sub
End Class

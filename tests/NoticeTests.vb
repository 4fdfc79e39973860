Public Class NoticeTests
    Inherits FormTest

    <Fact>
    Public Sub MentionShowsYellowPopupAndPlaysSound()
        Dim form = LogIn(options:=Sub(f) f.CheckBox6.Checked = True)
        FillHistory(form)
        Assert.Empty(OpenPopups())

        Say(BobSteamID, "[WEB] Bob", "look @Alice")

        Assert.True(WaitUntil(Function() OpenPopups().Any()))
        Dim label = OpenPopups().Single().Controls.OfType(Of Label)().Single()
        Assert.Equal("[WEB] Bob mentioned you :" & Environment.NewLine & "look @Alice", label.Text)
        Assert.Equal(Drawing.Color.LightYellow, label.BackColor)
        Assert.True(OpenPopups().Single().TopMost)
        Assert.True(WaitUntil(Function() File.Exists(SoundFile) AndAlso New FileInfo(SoundFile).Length > 44))
    End Sub
End Class

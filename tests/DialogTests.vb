''' <summary>
''' Tests the windows that Form1 opens besides the chat. A skin file makes Form1 borderless over a
''' movable background form. The skins dialog (Form3) checks image size and shows one warning. The
''' friend list dialog (Form2) edits friends.txt and sends or pulls it through the server
''' replacement. Dialogs are answered by AnswerDialogs, whose queued strings go to input boxes in
''' order, and results are read from friends.txt, the dialog texts and RichTextBox1. The server
''' keeps one friend list per API key in memory and accepts a line only as four non-space
''' characters, optionally followed by " | " and a name.
''' </summary>
Public Class DialogTests
    Inherits FormTest

    Private ReadOnly Property FriendsFile As String
        Get
            Return Path.Combine(GicFolder, "friends.txt")
        End Get
    End Property

    ''' <summary>
    ''' Logs in, clicks Button9 and returns the one friend list window; Single fails if there are
    ''' none or several.
    ''' </summary>
    Private Function OpenFriendList() As Form2
        Dim form = LogIn()
        form.Button9.PerformClick()
        Return Application.OpenForms.OfType(Of Form2)().Single()
    End Function

    <Fact>
    Public Sub SkinFileGivesBorderlessWindowOverTheSkinThatMovesWithIt()
        Directory.CreateDirectory(GicFolder)
        ' skin.txt holds the path of the template PNG, which must exist in the skins folder once
        ' Form1 has opened.
        File.WriteAllText(Path.Combine(GicFolder, "skin.txt"), Path.Combine(GicFolder, "skins", "gic_skin_template.png"))

        Dim form = OpenForm1()

        Assert.Equal(FormBorderStyle.None, form.FormBorderStyle)
        ' The skin is drawn on a separate form, the only open form with a background image, sized
        ' to the 1080x608 that skins must have.
        Dim background = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.BackgroundImage IsNot Nothing)
        Assert.Equal(New Drawing.Size(1080, 608), background.Size)
        Dim start = form.Location
        ' Dragging from (10,10) to (60,40) on the background must move Form1 by the same 50 and 30
        ' pixels.
        Raise(background, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(background, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 60, 40, 0))
        Raise(background, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 60, 40, 0))
        Assert.Equal(New Drawing.Point(start.X + 50, start.Y + 30), form.Location)
        ' The background stays centred on Form1. For example, with Form1 800 wide, (800 - 1080) \
        ' 2 puts its left edge 140 pixels to the left of Form1's.
        Assert.Equal(New Drawing.Point(form.Left + (form.Width - 1080) \ 2, form.Top + (form.Height - 608) \ 2), background.Location)
        ' A left click at (870,70) on the skin must minimize Form1.
        Raise(background, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 870, 70, 0))
        Assert.True(WaitUntil(Function() form.WindowState = FormWindowState.Minimized))
    End Sub

    <Fact>
    Public Sub SkinsDialogListsExactSizePngsAndWarnsOnceAboutTheRest()
        Dim form = LogIn()
        Dim skins = Path.Combine(GicFolder, "skins")
        ' A 100x100 PNG and a file that is not an image give the two kinds of error the dialog
        ' gathers into one warning.
        Using small As New Drawing.Bitmap(100, 100)
            small.Save(Path.Combine(skins, "small.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        File.WriteAllText(Path.Combine(skins, "broken.png"), "not an image")
        AnswerDialogs()

        form.Button11.PerformClick()

        Dim dialog = Application.OpenForms.OfType(Of Form3)().Single()
        ' Only Default and the exactly 1080x608 template are listed; both bad files are left out.
        Assert.Equal({"Default", "gic_skin_template.png"}, dialog.ListBox1.Items.Cast(Of String)())
        Assert.True(WaitUntil(Function() Dialogs.Any()))
        Assert.StartsWith("There were some errors loading these skins:", Dialogs.Single())
        Assert.Contains("small.png - Skin is not 1080x608", Dialogs.Single())
        Assert.Contains("broken.png - ", Dialogs.Single())
        ' A copy added after the dialog opened shows up once Button1 reloads the list.
        File.Copy(Path.Combine(skins, "gic_skin_template.png"), Path.Combine(skins, "mine.png"))
        dialog.Button1.PerformClick()
        Assert.Contains("mine.png", dialog.ListBox1.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub FriendListAddsWithOptionalNameAndRemovesFirstMatch()
        Dim dialog = OpenFriendList()
        ' Input boxes take these answers in order. The first add gets AB12 and Bob, the second
        ' AB12 and an empty name, then ABC and AB123 are each refused. The two removals get AB12
        ' and ZZ99.
        AnswerDialogs("AB12", "Bob", "AB12", "", "ABC", "AB123", "AB12", "ZZ99")

        dialog.Button2.PerformClick()
        dialog.Button2.PerformClick()
        ' An empty name writes the signature alone, with no " | ".
        Assert.Equal({"AB12 | Bob", "AB12"}, File.ReadAllLines(FriendsFile))
        Assert.Equal({"AB12 | Bob", "AB12"}, dialog.RichTextBox1.Lines.Where(Function(l) l <> ""))
        dialog.Button2.PerformClick()
        Assert.Equal("Error: The signature you entered must do 4 characters.", Dialogs.Last())
        dialog.Button2.PerformClick()
        Assert.Equal("Error: The signature you entered must do 4 characters.", Dialogs.Last())
        ' AB123 begins with AB12 but must not match. Removal takes the first line whose signature
        ' is exactly AB12, here the named one, and keeps the later bare AB12.
        File.WriteAllLines(FriendsFile, {"AB123", "AB12 | Bob", "AB12"})
        dialog.Button1.PerformClick()
        Assert.Equal({"AB123", "AB12"}, File.ReadAllLines(FriendsFile))
        ' ZZ99 is in no line, so an error is shown and the file stays as it was.
        dialog.Button1.PerformClick()
        Assert.Equal("Error: The signature you entered could not be found.", Dialogs.Last())
        Assert.Equal({"AB123", "AB12"}, File.ReadAllLines(FriendsFile))
    End Sub

    <Fact>
    Public Sub SendThenGetBringsTheSameFriendListBack()
        Dim dialog = OpenFriendList()
        ' The server replacement drops empty lines and joins the rest with line feeds, so the list
        ' pulled back has no trailing newline.
        File.WriteAllText(FriendsFile, "AB12 | Bob" & vbLf & "CD34" & vbLf)
        AnswerDialogs()

        dialog.Button3.PerformClick()
        Assert.True(WaitUntil(Function() Dialogs.Count = 1))
        ' Deleting the file shows that the pulled list is written back from the server, not kept
        ' locally.
        File.Delete(FriendsFile)
        dialog.Button4.PerformClick()
        Assert.True(WaitUntil(Function() Dialogs.Count = 2))

        Assert.Equal({"Friend list sent to GIC servers successfully!", "Friend list retrieved from GIC servers successfully!"}, Dialogs)
        Assert.Equal({"AB12 | Bob", "CD34"}, File.ReadAllLines(FriendsFile))
        Assert.Equal("AB12 | Bob" & vbLf & "CD34", dialog.RichTextBox1.Text)
    End Sub

    <Fact>
    Public Sub FriendListServerMessagesAreShownAndNotSaved()
        Dim dialog = OpenFriendList()
        AnswerDialogs()
        ' Clicks the button, waits for a new dialog and returns the last recorded text.
        Dim answer = Function(button As Button)
                         Dim before = Dialogs.Count
                         button.PerformClick()
                         Assert.True(WaitUntil(Function() Dialogs.Count > before))
                         Return Dialogs.Last()
                     End Function

        ' The server replacement never sends this text; it is the program's own answer when
        ' friends.txt is missing.
        Assert.Equal("No friend list found", answer(dialog.Button3))
        File.WriteAllText(FriendsFile, "")
        ' With an empty file, both buttons report an empty list. For a pull, this is the server's
        ' reply for a key with no saved list or an empty one.
        Assert.Equal("Friend list is empty", answer(dialog.Button3))
        Assert.Equal("Friend list is empty", answer(dialog.Button4))
        ' The second line fails the server's check of four non-space characters plus an optional "
        ' | name", so the whole list is refused.
        File.WriteAllText(FriendsFile, "AB12 | Bob" & vbLf & "not a friend line" & vbLf)
        Assert.Equal("Invalid friend list format", answer(dialog.Button3))
        ' SetApiKey changes only the dialog's key, so both requests reach the server's unknown-key
        ' branch.
        dialog.SetApiKey("wrong-key")
        Assert.Equal("Incorrect apikey", answer(dialog.Button3))
        Assert.Equal("Incorrect apikey", answer(dialog.Button4))
        ' None of these answers may overwrite friends.txt; it still holds the text written above,
        ' trailing newline included.
        Assert.Equal("AB12 | Bob" & vbLf & "not a friend line" & vbLf, File.ReadAllText(FriendsFile))
    End Sub
End Class

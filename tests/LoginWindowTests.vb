Public Class LoginWindowTests
    Inherits FormTest

    <Fact>
    Public Sub StartShowsLoginControlsAndHidesChat()
        Dim form = OpenForm1()

        Assert.True(form.TextBox1.Visible)
        Assert.Equal("Access", form.Button1.Text)
        Assert.True(form.CheckBox1.Visible)
        Assert.False(form.Panel1.Visible)
        Assert.True(File.Exists(Path.Combine(GicFolder, "skins", "gic_skin_template.png")))
    End Sub
End Class

Public Class ConfigTests
    Inherits FormTests

    <Fact>
    Public Sub ConfigurationShowsAndSavesTheSettings()
        Dim form As Search = NewSearch("me@example.com")
        form.MenuItem2.PerformClick()
        Dim config As Config = OpenForm(Of Config)()
        Assert.Equal("3", config.ComboBox1.SelectedValue)
        Assert.Equal("me@example.com", config.TextBox1.Text)
        Assert.Equal("KEY1", config.TextBox2.Text)

        config.ComboBox1.SelectedValue = "0"
        config.TextBox1.Text = "you@example.com"
        config.TextBox2.Text = "KEY2"
        config.Close()
        Dim saved As New Settings
        Assert.Equal("0", saved.SiteID)
        Assert.Equal("you@example.com", saved.eMail)
        Assert.Equal("KEY2", saved.RegKey)
    End Sub

    <Fact>
    Public Sub TestConnectionReportsSuccess()
        WriteSettings("3", "me@example.com", "")
        Dim config As New Config(New Settings)
        config.Show()
        WhileModal(Sub() config.Button1.PerformClick(),
                   Sub(box) Assert.Equal("Connection Successful", MessageText(box)))
    End Sub

End Class

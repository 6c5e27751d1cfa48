''' <summary>
''' Checks that the configuration form shows the saved settings, writes edited ones back to the
''' settings file when closed, and reports on the connection, including when no web call gets
''' through.
''' </summary>
Public Class ConfigTests
    Inherits FormTests

    ' Reads the settings file back as the program does at its next start.
    Private Shared Sub AssertSaved(ByVal SiteID As String, ByVal eMail As String, ByVal RegKey As String)
        Dim saved As New Settings
        Assert.Equal(SiteID, saved.SiteID)
        Assert.Equal(eMail, saved.eMail)
        Assert.Equal(RegKey, saved.RegKey)
    End Sub

    <Fact>
    Public Sub ConfigurationShowsAndSavesTheSettings()
        ' NewSearch saves site 3, this e-mail and KEY1, so those are the values the form must
        ' show.
        Dim form As Search = NewSearch("me@example.com")
        form.MenuItem2.PerformClick()
        Dim config As Config = OpenForm(Of Config)()
        Assert.Equal("3", config.ComboBox1.SelectedValue)
        Assert.Equal("me@example.com", config.TextBox1.Text)
        Assert.Equal("KEY1", config.TextBox2.Text)

        config.ComboBox1.SelectedValue = "0"
        ' An ampersand must come back intact through the XML settings file.
        config.TextBox1.Text = "tom&jerry@example.com"
        config.TextBox2.Text = "KEY2"
        config.Close()
        AssertSaved("0", "tom&jerry@example.com", "KEY2")
    End Sub

    <Fact>
    Public Sub ClosingWhenOfflineKeepsTheSettings()
        WriteSettings("0", "me@example.com", "KEY1")
        Dim config As New Config(New Settings)
        ' No web call gets through, so the site list can't be fetched.
        Dim online As IWebProxy = WebRequest.DefaultWebProxy
        ' Port 1 on the local machine takes no connection, so every request made through this
        ' proxy fails.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:1")
        Try
            ' A message box titled Config must open while Show runs; WhileModal closes it.
            WhileModal(Sub() config.Show(), Sub(box) Assert.Equal("Config", box.Text))
        Finally
            WebRequest.DefaultWebProxy = online
        End Try
        Assert.Equal("me@example.com", config.TextBox1.Text)
        config.Close()
        AssertSaved("0", "me@example.com", "KEY1")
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

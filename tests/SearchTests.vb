''' <summary>
''' Drives the search form against the search server as a user would: start-up, result lists,
''' scrolling, tapping a row into its details, and closing About.
''' </summary>
Public Class SearchTests
    Inherits FormTests

    <Fact>
    Public Sub StartsWithSearchAndAsksForSettingsOnlyWithoutEMail()
        Dim form As Search = NewSearch("me@example.com")
        Assert.True(form.Visible)
        Assert.Equal("File", form.MenuItem1.Text)
        Assert.Null(OpenForm(Of Config)())
        form.Dispose()

        ' An empty e-mail in the settings file is what makes the configuration form open at start.
        NewSearch("")
        Assert.NotNull(OpenForm(Of Config)())
    End Sub

    <Fact>
    Public Sub SearchListsTheMatchingRows()
        Dim form As Search = SearchFor("CAMERA")
        ' The server lowercases both the query and the titles, so CAMERA still finds all five
        ' listings, the count that the Total table carries.
        Assert.Equal("Total on eBay - 5", form.MenuItem1.Text)
        Assert.True(form.VScrollBar1.Visible)
        ' The first row's thumbnail is the downloaded picture; the third row's listing has none.
        Dim shown As Bitmap = Snapshot(form.PictureBox1)
        Assert.Equal(Color.White.ToArgb, shown.GetPixel(30, 40).ToArgb)
        ' Rows are 80 pixels high, so y = 2 * 80 + 40 = 200 is the middle of the third row.
        Assert.Equal(Color.Black.ToArgb, shown.GetPixel(30, 2 * 80 + 40).ToArgb)
        Assert.Equal("Camera, boxed; 8.0MP: new", Wrapped(form, "Camera, boxed; 8.0MP: new"))

        form.TextBox1.Text = "no such thing"
        form.Button1.PerformClick()
        Assert.Equal("Total on eBay - 0", form.MenuItem1.Text)
        Assert.False(form.VScrollBar1.Visible)
    End Sub

    <Fact>
    Public Sub ScrollBarReachesTheLastRow()
        Dim form As Search = SearchFor("camera")
        ' The highest value that the user can scroll to.
        form.VScrollBar1.Value = form.VScrollBar1.Maximum - form.VScrollBar1.LargeChange + 1
        ' The last row ends at 5 * 80 = 400, and the view stops when its bottom meets that edge,
        ' so a 240-pixel box gives 160.
        Assert.Equal(5 * 80 - form.PictureBox1.Height, form.VScrollBar1.Value)
    End Sub

    <Fact>
    Public Sub TapOnARowOpensItsDetails()
        Dim form As Search = SearchFor("camera")
        Dim taps As Integer = 0
        WhileModal(Sub()
                       ' The keyboard is up after Load, so the first tap only hides it.
                       Tap(form.PictureBox1, 100, 40)
                       taps += 1
                       Tap(form.PictureBox1, 100, 40)
                   End Sub,
                   Sub(opened)
                       Dim detail As ItemDetail = CType(opened, ItemDetail)
                       ' This runs when the form opens, so one counted tap means the details came
                       ' only with the second tap.
                       Assert.Equal(1, taps)
                       Assert.Equal("1001", detail.Text)
                       ' The summary is painted in white from the listing that GetItem returned.
                       Dim summary As Bitmap = Snapshot(detail.PictureBox2)
                       Assert.True(Enumerable.Range(12, 200).Any(Function(x) summary.GetPixel(x, 22).ToArgb = Color.White.ToArgb))
                       ' GetItem counts every call per id for the server's whole run, so this
                       ' holds only while nothing else fetches 1001.
                       Assert.Equal("Hit Count: 1", Wrapped(detail, "Hit Count: 1"))
                       Assert.Contains("<b>8MP</b>", detail.WebBrowser1.DocumentText)
                       Assert.Equal("Image 1 of 2", detail.Label1.Text)
                       detail.HScrollBar1.Value = 1
                       Assert.Equal("Image 2 of 2", detail.Label1.Text)
                       Assert.Contains("tall.png", detail.WebBrowser2.DocumentText)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ItemWithoutPicturesShowsNoImages()
        Dim detail As New ItemDetail("1003", New MyEbaySearch1.Service1)
        detail.Show()
        Assert.Equal("No Images", detail.Label1.Text)
        Assert.Equal(0, detail.HScrollBar1.Maximum)
    End Sub

    <Fact>
    Public Sub TapClosesAbout()
        Dim form As Search = NewSearch("me@example.com")
        ' WhileModal answers whether About was still up a tick after the check, so False means the
        ' tap closed it.
        Assert.False(WhileModal(Sub() form.MenuItem3.PerformClick(),
                                Sub(about) Raise(CType(about, About).Panel1, "OnClick", EventArgs.Empty)))
    End Sub

End Class

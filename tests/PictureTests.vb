''' <summary>
''' Checks that a listing's picture is fetched from the search server, scaled for a row, and fetched
''' only once per path.
''' </summary>
Public Class PictureTests
    Inherits FormTests

    Private Const PICTURE_URL As String = "http://search.example/ebay/pictures/wide.png"

    <Fact>
    Public Sub ListingPictureIsDownloadedAndScaled()
        Dim item As New eBayItem
        item.ImageURL = PICTURE_URL
        Assert.Equal(New Size(56, 48), item.Image.Size)
        ' A failed download leaves a transparent bitmap; the blank picture is white.
        Assert.Equal(Color.White.ToArgb, CType(item.Image, Bitmap).GetPixel(28, 24).ToArgb)
    End Sub

    <Fact>
    Public Sub ItemImagesFetchesAPathOnce()
        Dim images As New ItemImages
        Dim first As Image = images.GetFromPath(PICTURE_URL)
        Assert.Equal(New Size(400, 300), first.Size)
        ' Getting the same object back, with one entry, shows that the second call reused the
        ' first download.
        Assert.Same(first, images.GetFromPath(PICTURE_URL))
        Assert.Equal(1, images.Count)
    End Sub

End Class

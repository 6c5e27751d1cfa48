' Holds one listing's display values: an ID, a title, and bids, price and hits as plain strings,
' plus a thumbnail and a Rectangle kept for the caller. Setting a non-empty ImageURL downloads the
' picture over HTTP at once and scales it into a new 56 by 48 bitmap. If the download or decoding
' fails, Image becomes a blank bitmap of the same size.
Imports System.Drawing.Drawing2D
Imports System.Net

Public Class eBayItem

    Private mID As String
    Private mImageURL As String
    Private mImage As Image
    Private mTitle, mBids, mPrice, mHits As String
    Private mRect As Rectangle


    Public Property ItemID() As String
        Get
            Return mID
        End Get
        Set(ByVal Value As String)
            mID = Value
        End Set
    End Property

    Public Property ImageURL() As String
        Get
            Return mImageURL
        End Get
        Set(ByVal Value As String)
            ' The download runs inside the setter and blocks the caller until it finishes. An
            ' empty string stores the URL but keeps the previous Image.
            mImageURL = Value
            If Value <> "" Then
                GetImage()
            End If
        End Set
    End Property

    Public Property Image() As Image
        Get
            Return mImage
        End Get
        Set(ByVal Value As Image)
            mImage = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return mTitle

        End Get
        Set(ByVal Value As String)
            mTitle = Value
        End Set
    End Property

    Public Property Bids() As String
        Get
            Return mBids
        End Get
        Set(ByVal Value As String)
            mBids = Value
        End Set
    End Property

    Public Property Price() As String
        Get
            Return mPrice
        End Get
        Set(ByVal Value As String)
            mPrice = Value
        End Set
    End Property

    Public Property Hits() As String
        Get
            Return mHits
        End Get
        Set(ByVal Value As String)
            mHits = Value
        End Set
    End Property


    Public Property Rect() As Rectangle
        Get
            Return mRect
        End Get
        Set(ByVal Value As Rectangle)
            mRect = Value
        End Set
    End Property

    Private Sub GetImage()
        Const width As Int16 = 56
        Const height As Int16 = 48
        mImage = New Bitmap(width, height)
        Dim imgBM As Bitmap
        Dim Graphic As Graphics
        Dim req As HttpWebRequest
        Dim resp As HttpWebResponse
        Dim strm As System.IO.Stream
        Try
            req = CType(WebRequest.Create(mImageURL), HttpWebRequest)
            resp = CType(req.GetResponse, HttpWebResponse)
            strm = resp.GetResponseStream
            imgBM = New Bitmap(strm)
            Graphic = Graphics.FromImage(mImage)
            ' The whole source is stretched to 56x48 without keeping its aspect ratio. A 112x96
            ' picture is simply halved, while a 100x50 one shrinks to 0.56 of its width but only
            ' 0.96 of its height.
            Graphic.DrawImage(imgBM, New Rectangle(0, 0, mImage.Width, mImage.Height), New Rectangle(0, 0, imgBM.Width, imgBM.Height), GraphicsUnit.Pixel)
            strm.Close()
            resp.Close()
            req = Nothing
            imgBM.Dispose()
            Graphic.Dispose()
        Catch ex As Exception
            If Not IsNothing(resp) Then resp.Close()
            ' The partly drawn bitmap is replaced by a blank one, so a failed download still
            ' leaves a 56x48 Image and never Nothing.
            mImage = New Bitmap(width, height)
        End Try
    End Sub
End Class

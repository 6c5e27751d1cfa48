Imports System.Net
Imports System.IO

''' <summary>
''' Caches downloaded images by URL. GetFromPath returns a stored image when a path matches exactly;
''' otherwise it downloads, stores and returns a new one, so a repeated path is not fetched again
''' from the same collection.
''' </summary>
Public Class ItemImages
   Inherits CollectionBase

   Public Sub Add(ByVal ii As ItemImage)
      List.Add(ii)
   End Sub

   Public Sub Remove(ByVal ii As ItemImage)
      List.Remove(ii)
   End Sub

   Default Public Property Item(ByVal index As Integer) As ItemImage
      Get
         Return CType(List(index), ItemImage)
      End Get

      Set(ByVal Value As ItemImage)
         List(index) = Value
      End Set
   End Property

   Public Function GetIndex(ByVal ii As ItemImage) As Integer
      Return List.IndexOf(ii)
   End Function
   Public Function GetFromPath(ByVal p As String) As System.Drawing.Image
      Dim ii As ItemImage
      For Each ii In Me
         If ii.Path = p Then
            Return ii.Image
         End If
      Next

      ii = New ItemImage(p)
      Add(ii)
      Return ii.Image

   End Function
End Class

Public Class ItemImage
   Dim mPath As String
   Dim mImage As System.Drawing.Image

   ''' <summary>
   ''' Downloads on construction, so creating an ItemImage blocks until the request finishes or
   ''' fails.
   ''' </summary>
   Public Sub New(ByVal p As String)
      mPath = p
      GetImage()
   End Sub

   Public ReadOnly Property Path() As String
      Get
         Return mPath
      End Get
   End Property
   Public ReadOnly Property Image() As System.Drawing.Image

      Get
         Return mImage
      End Get
   End Property
   ''' <summary>
   ''' Image is never Nothing: it starts as a 1x1 bitmap and falls back to one on any failure, so a
   ''' failed download yields a blank placeholder instead of an exception.
   ''' </summary>
   Private Sub GetImage()
      mImage = New System.Drawing.Bitmap(1, 1)
      Dim httpResp As HttpWebResponse = Nothing

      Try
         Dim httpReq As HttpWebRequest = WebRequest.Create(mPath)
         httpResp = httpReq.GetResponse()
         Dim s As Stream = httpResp.GetResponseStream()
         mImage = New System.Drawing.Bitmap(s)
         s.Close()
         httpResp.Close()
         httpReq = Nothing
      Catch ex As Exception
         If Not IsNothing(httpResp) Then httpResp.Close()
         mImage = New System.Drawing.Bitmap(1, 1)
      End Try


   End Sub

End Class

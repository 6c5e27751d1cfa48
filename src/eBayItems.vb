''' <summary>
''' Holds eBayItem objects in a typed list and finds which one lies under a point. GetHitTest scans
''' in list order and returns the first item whose Rect strictly contains (x, y), so points exactly
''' on an edge miss. With no match it returns Nothing.
''' </summary>
Public Class eBayItems
   Inherits CollectionBase

   Public Sub Add(ByVal ei As eBayItem)
      List.Add(ei)
   End Sub

   Public Sub Remove(ByVal ei As eBayItem)
      List.Remove(ei)
   End Sub

   Default Public Property Item(ByVal index As Integer) As eBayItem
      Get
         Return CType(List(index), eBayItem)
      End Get

      Set(ByVal Value As eBayItem)
         List(index) = Value
      End Set
   End Property

   Public Function GetIndex(ByVal i As eBayItem) As Integer
      Return List.IndexOf(i)
   End Function

   Public Function GetHitTest(ByVal x, ByVal y) As eBayItem
      Dim ri As eBayItem
      Dim i As Integer
      Dim found As Boolean = False

      For i = 0 To Count - 1
         ri = CType(List(i), eBayItem)
         If ri.Rect.X < x And _
         ri.Rect.X + ri.Rect.Width > x And _
         ri.Rect.Y < y And _
         ri.Rect.Y + ri.Rect.Height > y Then
            GetHitTest = ri
            found = True
            Exit For
         End If
      Next
      If Not (found) Then
         Return Nothing
      End If

   End Function
End Class

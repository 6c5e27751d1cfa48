Option Explicit On


''' <summary>
''' Shows one listing's details. The constructor fetches the item through the web service into a
''' DataSet and keeps its first row, which Load and the paint handler then read. The row's
''' Description fills one browser. Its pipe-separated PictureURL is split into a URL array that the
''' scroll bar indexes, and each scroll renders the chosen URL as an img tag in a second browser.
''' The remaining text fields are drawn straight onto a dark blue picture box, wrapped to a fixed
''' width by FormatText.
''' </summary>
Public Class ItemDetail
    Inherits System.Windows.Forms.Form

   Dim mbg As System.Drawing.Bitmap
   Dim mds As DataSet
   Dim mdr As DataRow
   ''' <summary>
   ''' Set to 0 when images are parsed; which image is shown follows the scroll bar's Value.
   ''' </summary>
   Dim mCurrentImage As Integer
   Dim mImages() As String

   ''' <summary>
   ''' Font and white brush shared by every DrawString call in PictureBox2_Paint.
   ''' </summary>
   Dim f As Font = New Font("Arial", 10, FontStyle.Bold)
   Dim sb As SolidBrush = New SolidBrush(Color.White)

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

   End Sub
   ''' <summary>
   ''' Loads the item before the form is shown, so mdr is already set when Load or Paint read it;
   ''' the wait cursor covers the blocking web service call. Only row 0 of table 0 is used.
   ''' </summary>
   Public Sub New(ByVal ItemID As String, ByVal ws As MyEbaySearch1.Service1)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      Me.Text = ItemID
      Windows.Forms.Cursor.Current = Cursors.WaitCursor
      mds = ws.GetItem(ItemID, "3")
      mdr = mds.Tables(0).Rows(0)
         ' With no pictures the scroll bar is pinned to 0..0 and mImages stays Nothing, which the
         ' ValueChanged handler checks before indexing.
         If mdr("PictureURL") = "" Then
            HScrollBar1.Maximum = 0
            HScrollBar1.Minimum = 0
            HScrollBar1.Value = 0
         Else
            mImages = ParseImageList(mdr("PictureURL"))
            mItemImages = New ItemImages
            mCurrentImage = 0
            ' Maximum is the count minus one so Value maps straight to an array index; three URLs
            ' give a range of 0..2.
            HScrollBar1.Maximum = mImages.Length - 1
            HScrollBar1.Minimum = 0
            HScrollBar1.Value = 0
         End If
      Windows.Forms.Cursor.Current = Cursors.Default
   End Sub

   ''' <summary>
   ''' Returns Alternate for a database null, otherwise the value cast to String; a failed cast
   ''' shows a message and the function returns Nothing.
   ''' </summary>
   Private Function Nz(ByVal Value As Object, ByVal Alternate As String) As String
      Try
         If Value Is DBNull.Value Then
            Nz = Alternate
         Else
            Nz = CType(Value, String)
         End If
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB102")
      End Try
   End Function
   ''' <summary>
   ''' Word-wraps Value to WindowWidth pixels as measured with Font on G. Characters collect in
   ''' TempStr until a space, then the line so far plus that word is measured; if too wide, the line
   ''' is ended with CRLF and moved to the output while the word starts the next line. Only the
   ''' space character splits words, and empty input yields a single space.
   ''' </summary>
   Private Function FormatText(ByVal Value As String, ByVal WindowWidth As Single, ByVal Font As Font, ByVal G As Graphics) As String
      Dim TempResult As String, i As Integer, ch As String, TempStr As String, EndResult As String, TempResult2 As String
      Dim TempLen As Single
      Try
         For i = 1 To Len(Value)
            ch = Mid(Value, i, 1)
            Select Case Asc(ch)
               Case 32
                  ' The trailing space is part of the measurement, so a line breaks slightly
                  ' before it truly fills WindowWidth.
                  TempLen = G.MeasureString(TempResult & " " & TempStr & " ", Font).Width
                  If TempLen > WindowWidth Then
                     TempResult = TempResult + vbCrLf
                     TempResult2 = TempResult2 + TempResult
                     TempResult = TempStr
                     TempStr = ""
                  Else
                     If TempResult = "" Then
                        TempResult = TempResult + TempStr
                     Else
                        TempResult = TempResult + " " + TempStr
                     End If
                     TempStr = ""
                  End If
               Case Else
                  TempStr = TempStr + ch
            End Select
         Next
         ' The last word has no following space, so it is placed here after the loop using the
         ' same width test.
         TempLen = G.MeasureString(TempResult & " " & TempStr, Font).Width
         If TempLen > WindowWidth Then
            TempResult = TempResult + vbCrLf
            TempResult2 = TempResult2 + TempResult
            TempResult2 = TempResult2 + TempStr
         Else
            TempResult = TempResult + " " + TempStr
            TempResult2 = TempResult2 + TempResult
         End If
         EndResult = TempResult2
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB103")
      End Try
      Return EndResult
   End Function

   Private Sub ItemDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         WebBrowser1.DocumentText = mdr("Description").ToString
         PictureBox2.BackColor = Color.DarkBlue

         ' Setting Value to 0 in the constructor raises no ValueChanged when it is already 0, so
         ' the handler is called directly to show the first image and its label.
         HScrollBar1_ValueChanged(sender, e)
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB104")
      End Try
   End Sub

   ''' <summary>
   ''' Splits a pipe-terminated list such as "a|b|" into {"a","b"}: the first pass counts pipes to
   ''' size the array, and the second walks from pipe to pipe with InStr. Text with no pipe returns
   ''' Nothing; errors show a message box.
   ''' </summary>
   Private Function ParseImageList(ByVal ImageList As String) As String()
      Dim i As Integer 'first vertical pipe
      Dim j As Integer 'temp counter
      Dim iv As Integer 'total number of tokens
      Dim start As Integer = 1
      Dim TempResult() As String
      i = 0
      Dim TheTempResult() As String
      Dim Tempc As Integer = 0
      'Figure out how much to allocate

      Try
         For j = 1 To Len(ImageList)
            If Mid(ImageList, j, 1) = "|" Then
               iv = iv + 1
            End If
         Next j

         If iv = 0 Then
            GoTo EndTheFUnction

         End If
         ReDim TempResult(iv - 1)

         If ImageList <> "" Then
            ' Each pass takes the text between start and the next pipe; with "a|b|", i becomes 2
            ' then 4, and the loop stops once i reaches the string length.
            While i < Len(ImageList)
               i = InStr(start, ImageList, "|")
               TempResult(Tempc) = Mid(ImageList, start, i - start)
               Tempc = Tempc + 1
               start = i + 1
            End While
         End If
         TheTempResult = TempResult
EndTheFUnction:
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB107")
      End Try
      Return TheTempResult

   End Function

   ''' <summary>
   ''' Shows the image at the scroll position by writing a small HTML page into WebBrowser2 rather
   ''' than downloading it here, and updates the label with a 1-based position such as "Image 1 of
   ''' 3".
   ''' </summary>
   Private Sub HScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
      Try
         If Not IsNothing(mImages) Then
            If Not IsNothing(mImages(HScrollBar1.Value)) Then
               WebBrowser2.DocumentText = "<html><body><img src='" + mImages(HScrollBar1.Value) + "'></body></html>"
               Label1.Text = "Image " + (HScrollBar1.Value + 1).ToString + " of " + mImages.Length.ToString
            End If
         End If
      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB108")
      End Try

   End Sub
   Dim mItemImages As ItemImages
   ''' <summary>
   ''' Redraws the whole summary on every paint: the background first, then each field at fixed
   ''' coordinates with text wrapped to 202 pixels. A missing column raises an exception that is
   ''' reported in a message box.
   ''' </summary>
   Private Sub PictureBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
      Dim FmtText As String
      Dim icursor As Integer
      Dim TempStr As String
      Try


         e.Graphics.FillRectangle(Brushes.DarkBlue, 0, 0, PictureBox2.Width, PictureBox2.Height)
         FmtText = FormatText(mdr("Title").ToString(), 202, f, e.Graphics)
         e.Graphics.DrawString(FmtText, f, sb, 12, 16)
         FmtText = FormatText(mdr("SubTitle").ToString(), 202, f, e.Graphics)
         e.Graphics.DrawString(FmtText, f, sb, 12, 16 * 4)
         e.Graphics.DrawString("Current Price: " & Format(mdr("CurrentPrice").ToString, "Currency"), f, sb, 12, 110)
         FmtText = FormatText("Hit Count: " & mdr("HitCount").ToString, 202, f, e.Graphics)
         e.Graphics.DrawString(FmtText, f, sb, 12, 16 * 8 + 7)
         FmtText = FormatText("Bid Count: " & mdr("BidCount").ToString, 202, f, e.Graphics)
         e.Graphics.DrawString(FmtText, f, sb, 12, 160)

         ' Turns a duration like "P2DT5H30M" into "2 Day(s) 5 Hrs" by stripping P and T, labelling
         ' D and H, then cutting just after "Hrs", which drops the minutes. With no hour part, as
         ' in "PT45M", it shows "<1 Hour".
         TempStr = mdr("TimeLeft").ToString
         TempStr = Replace(TempStr, "P", "")
         TempStr = Replace(TempStr, "D", " Day(s) ")
         TempStr = Replace(TempStr, "T", "")
         TempStr = Replace(TempStr, "H", " Hrs ")
         icursor = InStr(TempStr, "Hrs")
         If icursor = 0 Then
            TempStr = "<1 Hour"
         Else
            ' icursor is where "Hrs" starts, so icursor + 2 keeps the text through its final s.
            TempStr = Strings.Left(TempStr, icursor + 2)
         End If
         FmtText = FormatText("Time Left: " & TempStr, 202, f, e.Graphics)
         e.Graphics.DrawString(FmtText, f, sb, 12, 185)
         f = New Font("Arial", 10, FontStyle.Bold)
         e.Graphics.DrawString("Buy it Now: " & Format(mdr("BuyItNow").ToString, "Currency"), f, sb, 12, 210)

      Catch ex As Exception
         MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB106")
      End Try

   End Sub

   ''' <summary>
   ''' Stops any page load in the description browser and pumps pending messages once before the
   ''' form closes.
   ''' </summary>
   Private Sub ItemDetail_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
      ' CLEAN UP
      WebBrowser1.Stop()
      Windows.Forms.Application.DoEvents()

   End Sub

End Class

' Runs a search form that sends the text box query and the stored settings to a web service, turns
' the rows of the first returned table into items, and paints them into one tall off-screen bitmap
' of fixed-height rows. The picture box paints a 240-pixel window of that bitmap, offset by the
' scroll bar value, so scrolling only needs a repaint. Selection is a one-based index in
' mSelectedItem, and pointer events hit-test at the scrolled position. Releasing the pointer opens
' a detail form for the selected item. The search handler calls SetupClientArea before SetupItems
' and RedrawListView, because drawing targets the bitmap sized there.
Imports Microsoft.WindowsCE.Forms

Public Class Search

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        MyInitialize()

    End Sub

    Public Enum CURRENT_BUTTON
        SORT_PRICE
        SORT_BID
        SORT_TIME
    End Enum

    ''************************************************************************
    '//CONST
    Private Const ITEM_HEIGHT As Integer = 80
    ''' <summary>
    ''' Off-screen bitmap holding every row. It starts as 1 by 1 in MyInitialize so the paint
    ''' handler has a bitmap before any search, and it is replaced on each search.
    ''' </summary>
    Private mbg As Bitmap
    Private ds As System.Data.DataSet
    Private mItems As eBayItems
    ''' <summary>
    ''' One-based index into mItems of the highlighted row; zero means nothing is selected, and the
    ''' mouse move and mouse up handlers do nothing while it is zero.
    ''' </summary>
    Private mSelectedItem As Integer

    Private ip As InputPanel
    ''' <summary>
    ''' One service proxy is kept for the form's life and is also passed to each ItemDetail form
    ''' opened from MouseUp.
    ''' </summary>
    Private ws As MyEbaySearch1.Service1 = New MyEbaySearch1.Service1

    Private f As Font = New Font("Ariel", 7, FontStyle.Bold)
    Private p As Pen = New Pen(Color.White)
    Private b As SolidBrush = New SolidBrush(Color.White)

    'Application Settings
    Private AppSettings As Settings

    ''' <summary>
    ''' Called from the constructor after InitializeComponent; if it fails the message box reports
    ''' it and later fields stay Nothing.
    ''' </summary>
    Public Sub MyInitialize()
        Try
            AppSettings = New Settings

            mItems = New eBayItems
            mbg = New Bitmap(1, 1)

            ip = New InputPanel

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB001")
        End Try

    End Sub

    '********************** Event Handlers ***************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            ' The busy picture is shown and messages are pumped so it appears before the blocking
            ' web call below.
            Me.PictureBox2.Visible = True
            Me.Refresh()
            Application.DoEvents()

            Cursor.Current = Cursors.WaitCursor

            ' Scroll position and selection are reset so a highlight from the previous result is
            ' not drawn on the new rows.
            Me.VScrollBar1.Value = 0
            mSelectedItem = 0

            Me.MenuItem1.Text = "Calling eBay Web Service..."
            Me.Refresh()
            Application.DoEvents()

            ' The timeout is in milliseconds, so 120000 allows two minutes.
            ws.Timeout = 120000

            ' The call is synchronous. Rows of table 0 become the items; RedrawListView reads a
            ' total from the first cell of table 1 when that table exists.
            ds = ws.SearchEBay(AppSettings.eMail, AppSettings.PPCCode, AppSettings.RegKey, Me.TextBox1.Text, AppSettings.SiteID)

            Dim iTabs As Integer = ds.Tables.Count

            Me.MenuItem1.Text = "Listing Items..."
            Me.Refresh()
            Application.DoEvents()

            SetupClientArea()
            SetupItems()

            RedrawListView()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB002")

        End Try


        ' Outside the Try, so the busy picture and cursor are reset after both success and
        ' failure.
        Me.PictureBox2.Visible = False
        Cursor.Current = Cursors.Default

    End Sub

    Private Sub DisplayInvalidUserMessage()
        MsgBox("There was a problem validating your email. Either your trial period has expired or you havn't entered a valid Registration Key. Please contact pelneBex on 01632 960 000", MsgBoxStyle.Information, "Invalid User")
    End Sub

    Private Sub SetupClientArea()
        'Set up the client area 
        Dim iRows As Integer

        Try
            iRows = ds.Tables(0).Rows.Count
            ' The bitmap of the previous search is replaced below, so it is released here.
            If Not IsNothing(mbg) Then mbg.Dispose()
            ' With no rows a 240 by 240 bitmap is used, so the paint handler's 240-pixel source
            ' window has a bitmap of that size to read and the list shows as empty.
            If iRows = 0 Then
                mbg = New Bitmap(240, 240)
                Me.VScrollBar1.Visible = False
                Me.VScrollBar1.Value = 0

            Else
                mbg = New Bitmap(240, ITEM_HEIGHT * iRows)

            End If

            ' The scroll bar appears only when the rows are taller than the picture box; with a
            ' 240-pixel box, three rows (240 pixels) fit without it and four rows need it.
            If mbg.Height > Me.PictureBox1.Height Then
                Me.VScrollBar1.SmallChange = 8
                ' The scroll value is the top of the visible window in the bitmap, and goes
                ' no higher than Maximum - LargeChange + 1. For example, 5 rows make a
                ' 400-pixel bitmap, so Maximum is 400 - 240 + 80 - 1 = 239 and the last
                ' value is 160.
                Me.VScrollBar1.Maximum = mbg.Height - Me.PictureBox1.Height + ITEM_HEIGHT - 1
                ' One row per page step, so a large change moves the view by exactly one item.
                Me.VScrollBar1.LargeChange = ITEM_HEIGHT
                Me.VScrollBar1.Visible = True
            Else
                Me.VScrollBar1.Visible = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB003")
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds mItems from table 0, reading columns a, b, h, i and j. If CStr meets a DBNull, the
    ''' cast throws out of the loop, and the rows added before it are kept.
    ''' </summary>
    Private Sub SetupItems()

        Dim i As Integer = 0
        Dim item As eBayItem

        Try
            mItems.Clear()
            For Each r As System.Data.DataRow In ds.Tables(0).Rows
                item = New eBayItem
                item.ItemID = CStr(r.Item("a"))
                item.Title = CStr(r.Item("b"))


                item.Bids = CStr(r.Item("h"))
                item.Price = CStr(r.Item("i"))
                item.ImageURL = CStr(r.Item("j"))
                ' Row i spans y from i * 80 downward, so i = 2 covers 160 to 240. The same
                ' rectangle is used for drawing and for the hit tests in the mouse handlers.
                item.Rect = New Rectangle(0, 0 + (i * ITEM_HEIGHT), 260, ITEM_HEIGHT)
                mItems.Add(item)

                i += 1

            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB004")
        End Try

    End Sub
    ''' <summary>
    ''' Redraws the whole bitmap on every call: background, highlight, then each row's picture box,
    ''' text and divider, then asks the picture box to repaint.
    ''' </summary>
    Private Sub RedrawListView()
        Dim g As Graphics
        Dim item As eBayItem

        Try
            g = Graphics.FromImage(Me.mbg)
            g.FillRectangle(Brushes.DarkBlue, 0, 0, Me.mbg.Width, Me.mbg.Height)

            ' The highlight is filled before the rows so their text is drawn over it; the
            ' one-based index is shifted down to read mItems.
            If mSelectedItem > 0 Then
                g.FillRectangle(Brushes.Blue, mItems.Item(mSelectedItem - 1).Rect)
            End If

            For Each item In mItems

                ' Items without an Image get a black 56 by 48 placeholder in the picture's place,
                ' framed afterwards by the white rectangle.
                If Not IsNothing(item.Image) Then
                    g.DrawImage(item.Image, item.Rect.X + 4, item.Rect.Y + 16)
                Else
                    g.FillRectangle(Brushes.Black, item.Rect.X + 4, item.Rect.Y + 16, 56, 48)
                End If

                'draw Title                    
                g.DrawString(FormatText(item.Title, 160, f, g), f, b, item.Rect.X + 72, item.Rect.Y + 8)

                g.DrawString("Price: " & Format(item.Price, "Currency"), f, b, item.Rect.X + 72, item.Rect.Y + 64)
                g.DrawString("Bids: " & item.Bids, f, b, item.Rect.X + 180, item.Rect.Y + 64)

                g.DrawRectangle(p, item.Rect.X + 4, item.Rect.Y + 16, 56, 48)
                g.DrawLine(p, 0, item.Rect.Y + item.Rect.Height, 260, item.Rect.Y + item.Rect.Height)

            Next

            ' Invalidate makes the paint handler copy the visible window of the updated bitmap.
            Me.PictureBox1.Invalidate()

            ' The second table is optional; when present its first cell is shown as the total in
            ' the menu.
            If ds.Tables.Count > 1 Then
                Me.MenuItem1.Text = "Total on eBay - " & ds.Tables(1).Rows(0).Item(0).ToString
            End If
            Me.Refresh()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB005")

        End Try

        item = Nothing
        g.Dispose()

    End Sub
    ''' <summary>
    ''' The soft input panel is enabled while the search box has focus and disabled when it loses
    ''' focus.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        Try
            Me.ip.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB007")
        End Try

    End Sub
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Try
            Me.ip.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB008")
        End Try

    End Sub
    Private Sub Search_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            'set up the selected text
            Me.TextBox1.Focus()
            Me.TextBox1.SelectAll()
            ' The focus handler is called directly so the input panel is enabled at start.
            TextBox1_GotFocus(sender, e)

            mSelectedItem = 0

            ' An empty stored email opens the settings form before a search is tried.
            If AppSettings.eMail = "" Then OpenConfig()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB009")

        End Try

    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint

        Try
            ' Copies a 240 by 240 region starting at the scroll value to the top of the box; with
            ' value 160 it shows bitmap rows 160 to 399, the third to fifth items.
            e.Graphics.DrawImage(mbg, 0, 0, New Rectangle(0, Me.VScrollBar1.Value, 240, 240), GraphicsUnit.Pixel)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB010")

        End Try

    End Sub
    ''' <summary>
    ''' Word-wraps Value to WindowWidth by inserting CR LF. Spaces end a word and are replaced by
    ''' one space; punctuation stays with its word. If an exception is caught, the function
    ''' returns Nothing.
    ''' </summary>
    Private Function FormatText(ByVal Value As String, ByVal WindowWidth As Single, ByVal Font As Font, ByVal G As Graphics) As String

        ' NewString1 is the line being built and NewString2 the current word; both start as
        ' Nothing, which VB string concatenation treats as empty.
        Dim i As Integer
        Dim c As String

        Dim NewString As String
        Dim NewString1 As String
        Dim NewString2 As String

        Dim FinalString As String
        Dim TextLength As Integer

        FinalString = ""
        NewString = ""

        TextLength = 0

        Try
            For i = 1 To Len(Value)
                c = Mid(Value, i, 1)
                Select Case Asc(c)
                    Case 32
                        ' A space ends a word: the line plus the word and a trailing space is
                        ' measured, and if too wide the line is flushed with CR LF and the word
                        ' starts the next line. A single word wider than the window stays unbroken
                        ' on its own line.
                        If G.MeasureString(NewString1 & " " & NewString2 & " ", Font).Width > WindowWidth Then
                            NewString1 = NewString1 + Chr(13) & Chr(10)
                            FinalString = FinalString + NewString1
                            NewString1 = NewString2
                            NewString2 = ""

                        Else
                            If NewString1 = "" Then
                                NewString1 = NewString1 + NewString2
                            Else
                                NewString1 = NewString1 + " " + NewString2
                            End If

                            NewString2 = ""
                        End If
                    Case Else
                        NewString2 = NewString2 + c
                End Select
            Next i

            ' The last word has no space after it, so it is measured here without one. For "ab cd"
            ' that fits, the result is "ab cd"; a one-word title comes back as " abc" because the
            ' empty line is joined with a space.
            If G.MeasureString(NewString1 & " " & NewString2, Font).Width > WindowWidth Then
                NewString1 = NewString1 + Chr(13) & Chr(10)

                FinalString = FinalString + NewString1
                FinalString = FinalString + NewString2

            Else
                NewString1 = NewString1 + " " + NewString2

                FinalString = FinalString + NewString1

            End If

            FormatText = FinalString

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB011")

        End Try

    End Function
    Private Sub VScrollBar1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged

        Try
            ' Only a repaint is needed, since the paint handler reads the scroll value itself.
            Me.PictureBox1.Invalidate()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB012")
        End Try

    End Sub
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        ' While the input panel is open, a tap only closes it and selects nothing.
        If ip.Enabled = True Then
            ip.Enabled = False
            Exit Sub
        End If

        Try

            ' Adding the scroll value turns box coordinates into bitmap coordinates: a tap at y 30
            ' with value 160 tests y 190, inside row i = 2. A result below 1 after adding one is
            ' treated as no hit.
            Dim iIndex As Integer = mItems.GetIndex(mItems.GetHitTest(e.X, e.Y + VScrollBar1.Value)) + 1
            If iIndex < 1 Then
                Exit Sub
            End If

            If mSelectedItem <> iIndex Then
                mSelectedItem = iIndex
                RedrawListView()
                Application.DoEvents()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB013")

        End Try

    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        'Check the that the user is actualy
        'not trying to select something off 
        'the screen
        If mSelectedItem = 0 Then
            Exit Sub
        End If

        Try
            Me.PictureBox2.Visible = True
            Me.Refresh()
            Application.DoEvents()

            ' A release above the box opens nothing; the Finally block still hides the busy
            ' picture.
            If e.Y < 0 Then Exit Sub


            Dim iIndex As Integer = mItems.GetIndex(mItems.GetHitTest(e.X, e.Y + VScrollBar1.Value)) + 1
            If iIndex < 1 Then
                Exit Sub
            End If

            If mSelectedItem <> iIndex Then
                mSelectedItem = iIndex
                RedrawListView()
                Application.DoEvents()
            End If

            Dim ItemDetails As ItemDetail

            ' The detail form gets the selected item's ID and the shared service proxy; it is
            ' modal and disposed once closed.
            ItemDetails = New ItemDetail(mItems.Item(mSelectedItem - 1).ItemID, ws)

            ItemDetails.ShowDialog()
            ItemDetails.Dispose()
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB014")

        Finally
            Me.PictureBox2.Visible = False
        End Try

    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        ' Moves are tracked only after a selection exists, so dragging moves the highlight from
        ' row to row.
        If mSelectedItem = 0 Then
            Exit Sub
        End If

        Try

            Dim iIndex As Integer = mItems.GetIndex(mItems.GetHitTest(e.X, e.Y + VScrollBar1.Value)) + 1
            If iIndex < 1 Then
                Exit Sub
            End If

            If mSelectedItem <> iIndex Then
                mSelectedItem = iIndex
                RedrawListView()
                Application.DoEvents()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "CB015")

        End Try

    End Sub

    Private Sub Search_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing this form ends the whole application.
        Application.Exit()
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        ' Two nested black rectangles give the busy picture a two-pixel border.
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, PictureBox2.Width - 1, PictureBox2.Height - 1)
        e.Graphics.DrawRectangle(Pens.Black, 1, 1, PictureBox2.Width - 3, PictureBox2.Height - 3)

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        OpenConfig()

    End Sub


    Private Sub MenuItem3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ip.Enabled = False
        Me.PictureBox1.Focus()

        Dim AboutForm As About
        AboutForm = New About
        AboutForm.ShowDialog()
        AboutForm.Dispose()

    End Sub

    ''' <summary>
    ''' The input panel is closed first. The settings form gets the same Settings object and is
    ''' shown modelessly, so this returns at once, unlike the modal About form.
    ''' </summary>
    Private Sub OpenConfig()
        ip.Enabled = False
        Me.PictureBox1.Focus()

        Dim ConfigForm As Config
        ConfigForm = New Config(AppSettings)
        ConfigForm.Show()

    End Sub
End Class

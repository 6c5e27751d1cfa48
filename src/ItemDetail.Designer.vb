Option Explicit On

Partial Class ItemDetail
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
   Friend WithEvents tabSummary As System.Windows.Forms.TabPage
   Friend WithEvents tabDetail As System.Windows.Forms.TabPage
   Friend WithEvents tabPhoto As System.Windows.Forms.TabPage
   Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
   Friend WithEvents WebBrowser1 As OpenNETCF.Windows.Forms.WebBrowser
   Friend WithEvents WebBrowser2 As OpenNETCF.Windows.Forms.WebBrowser
   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.TabControl1 = New System.Windows.Forms.TabControl
      Me.tabSummary = New System.Windows.Forms.TabPage
      Me.PictureBox2 = New System.Windows.Forms.PictureBox
      Me.tabDetail = New System.Windows.Forms.TabPage
      Me.WebBrowser1 = New OpenNETCF.Windows.Forms.WebBrowser
      Me.tabPhoto = New System.Windows.Forms.TabPage
      Me.Label1 = New System.Windows.Forms.Label
      Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
      Me.WebBrowser2 = New OpenNETCF.Windows.Forms.WebBrowser
      Me.TabControl1.Controls.Add(Me.tabSummary)
      Me.TabControl1.Controls.Add(Me.tabDetail)
      Me.TabControl1.Controls.Add(Me.tabPhoto)
      Me.TabControl1.SelectedIndex = 0
      Me.TabControl1.Size = New System.Drawing.Size(254, 288)
      Me.tabSummary.Controls.Add(Me.PictureBox2)
      Me.tabSummary.Location = New System.Drawing.Point(4, 4)
      Me.tabSummary.Size = New System.Drawing.Size(246, 262)
      Me.tabSummary.Text = "Summary"
      Me.PictureBox2.Size = New System.Drawing.Size(244, 260)
      Me.tabDetail.Controls.Add(Me.WebBrowser1)
      Me.tabDetail.Location = New System.Drawing.Point(4, 4)
      Me.tabDetail.Size = New System.Drawing.Size(246, 262)
      Me.tabDetail.Text = "Detail"
      Me.WebBrowser1.Location = New System.Drawing.Point(4, 4)
      Me.WebBrowser1.Size = New System.Drawing.Size(240, 256)
      Me.WebBrowser1.Text = "WebBrowser1"
      Me.WebBrowser1.Url = Nothing
      Me.tabPhoto.Controls.Add(Me.WebBrowser2)
      Me.tabPhoto.Controls.Add(Me.Label1)
      Me.tabPhoto.Controls.Add(Me.HScrollBar1)
      Me.tabPhoto.Location = New System.Drawing.Point(4, 4)
      Me.tabPhoto.Size = New System.Drawing.Size(246, 262)
      Me.tabPhoto.Text = "Photos"
      Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
      Me.Label1.Location = New System.Drawing.Point(0, 220)
      Me.Label1.Size = New System.Drawing.Size(244, 16)
      Me.Label1.Text = "No Images"
      Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
      Me.HScrollBar1.LargeChange = 1
      Me.HScrollBar1.Location = New System.Drawing.Point(0, 248)
      Me.HScrollBar1.Maximum = 91
      Me.HScrollBar1.Size = New System.Drawing.Size(248, 16)
      Me.WebBrowser2.Location = New System.Drawing.Point(8, 4)
      Me.WebBrowser2.Size = New System.Drawing.Size(224, 212)
      Me.WebBrowser2.Text = "WebBrowser2"
      Me.WebBrowser2.Url = Nothing
      Me.BackColor = System.Drawing.SystemColors.Desktop
      Me.ClientSize = New System.Drawing.Size(254, 288)
      Me.Controls.Add(Me.TabControl1)
      Me.Text = "Item"

   End Sub

End Class

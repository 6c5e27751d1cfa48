Option Strict On
Option Explicit On


Partial Public Class About

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Private Sub SetLocation()
        Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
        ' Centres the form in the working area, 20 pixels lower; e.g. area width 240, form 224
        ' gives x = 8.
        Me.Location = New System.Drawing.Point(CType((rect.Width - Me.Width) / 2, Integer), CType((rect.Height - Me.Height) / 2 + 20, Integer))
    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetLocation()
    End Sub

    ' A tap anywhere on the screen closes it.
    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click, Panel1.Click, PictureBox1.Click, PictureBox2.Click, PictureBox3.Click, Label1.Click, Label2.Click, Label3.Click
        Me.Close()
    End Sub


End Class

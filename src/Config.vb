' Edits three stored settings on a Windows CE form: an e-mail address, a registration key and a
' site. Load copies the Settings given to the constructor into the text boxes and binds the combo
' box to the site table returned by the web service. Closing writes the three values back to that
' same Settings object and calls its Update. Focusing either text box shows the soft input panel,
' and leaving it hides the panel again. The test button calls the same service and reports whether
' it answered.
Option Strict On
Option Explicit On 
Imports System.Data
Imports System.ComponentModel
Imports Microsoft.WindowsCE.Forms

Partial Public Class Config

    Public Sub New(ByVal AppSettings As Settings)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.AppSettings = AppSettings

    End Sub

    ''' <summary>
    ''' The DataSet returned by the service; its first table is the combo box's data source for as
    ''' long as the form is open.
    ''' </summary>
    Private mds As DataSet

    ''' <summary>
    ''' One input panel serves both text boxes, so only the focus handlers below switch it on and
    ''' off.
    ''' </summary>
    Private ip As New Microsoft.WindowsCE.Forms.InputPanel
    ''' <summary>
    ''' Created once and reused on every paint, not built again each time the form redraws.
    ''' </summary>
    Private mLabelFont As New Font("Arial", 8, FontStyle.Bold)
    Private AppSettings As Settings

    Private Sub Config_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            ' The site list is fetched from the web service on every load. The text boxes are
            ' filled first, so they show the stored values even if the call fails.
            TextBox1.Text = AppSettings.eMail
            TextBox2.Text = AppSettings.RegKey
            Dim ws As New MyEbaySearch1.Service1
            mds = ws.GetSites
            ComboBox1.DataSource = mds.Tables(0)
            ' ValueMember has to be set before SelectedValue, so the stored SiteID is looked up in
            ' the SiteID column rather than compared with whole rows.
            ComboBox1.ValueMember = "SiteID"
            ComboBox1.DisplayMember = "SiteName"
            ComboBox1.SelectedValue = AppSettings.SiteID
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly, "Config")
        End Try
        ' The cursor is reset after the Try block, so it is restored whether the service call
        ' succeeded or failed.
        Cursor.Current = Cursors.Default
    End Sub
    
    Private Sub textbox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        Try
            ip.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "CB007")
        End Try
    End Sub

    Private Sub textbox2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        Try
            ip.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "CB008")
        End Try
    End Sub

    Private Sub textbox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Try
            ip.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "CB008")
        End Try
    End Sub

    Private Sub textbox2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        Try
            ip.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "CB008")
        End Try
    End Sub

    Private Sub Config_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Try
            ' The labels are drawn, not placed as controls, at x 2 and y 36, 68 and 100, 32 pixels
            ' apart; they stay put if the controls beside them move.
            e.Graphics.DrawString("eMail", mLabelFont, Brushes.White, 2, 36)
            e.Graphics.DrawString("Site", mLabelFont, Brushes.White, 2, 68)
            e.Graphics.DrawString("Reg Key", mLabelFont, Brushes.White, 2, 100)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "CB178")
        End Try
    End Sub

    ''' <summary>
    ''' Closing, however it happens, saves the fields and then calls Update. With no site
    ''' selected, as when the site list could not be fetched, the stored SiteID stays.
    ''' </summary>
    Private Sub Config_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            AppSettings.eMail = TextBox1.Text
            ' CStr turns the SiteID column value into the string that the setting holds.
            If Not IsNothing(ComboBox1.SelectedValue) Then AppSettings.SiteID = CStr(ComboBox1.SelectedValue)
            AppSettings.RegKey = TextBox2.Text
            ' Update runs only after all three fields are set. An exception here only shows a
            ' message, because e.Cancel is never set and the form still closes.
            AppSettings.Update()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, "CB188")
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Dim ws As New MyEbaySearch1.Service1
            ' The reply must be exactly "OK". Any other reply is thrown as an exception, so a bad
            ' reply and a network failure both reach the same Critical message box.
            If ws.ReturnOK = "OK" Then
                MsgBox("Connection Successful", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information, "Test Connection")
            Else
                Throw New Exception("Error in Connection")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, "Test Connection")
        End Try
        Cursor.Current = Cursors.Default
    End Sub
End Class

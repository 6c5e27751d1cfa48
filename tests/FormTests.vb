Imports System.IO
Imports System.Reflection

' The forms share one message loop and one settings file, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the search service stand-in once, on the port of the http_proxy that the program's web
''' requests go through, and drives the program's forms as a user would.
''' </summary>
Public MustInherit Class FormTests
    Implements IDisposable

    Private Shared ReadOnly Server As New SearchService.SearchServer(New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port)

    Shared Sub New()
        Server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            f.Dispose()
        Next
    End Sub

    ' Writes the settings file that Settings reads, beside the program.
    Protected Shared Sub WriteSettings(ByVal SiteID As String, ByVal eMail As String, ByVal RegKey As String)
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(GetType(Settings).Assembly.Location), "BargainHunter.exe.config"), _
            String.Format("<configuration><appSettings><add key=""SiteID"" value=""{0}"" /><add key=""eMail"" value=""{1}"" /><add key=""RegKey"" value=""{2}"" /></appSettings></configuration>", SiteID, eMail, RegKey))
    End Sub

    Protected Shared Function NewSearch(ByVal eMail As String) As Search
        WriteSettings("3", eMail, "KEY1")
        Dim form As New Search
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Protected Shared Function SearchFor(ByVal words As String) As Search
        Dim form As Search = NewSearch("me@example.com")
        form.TextBox1.Text = words
        form.Button1.PerformClick()
        Return form
    End Function

    Protected Shared Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).SingleOrDefault
    End Function

    ' A tap of the pen, or the click that it makes.
    Protected Shared Sub Tap(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)
        Raise(target, "OnMouseDown", args)
        Raise(target, "OnMouseUp", args)
    End Sub

    Protected Shared Sub Raise(ByVal target As Control, ByVal handler As String, ByVal args As EventArgs)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {args})
    End Sub

    ' Runs action, which opens a modal form, and gives that form to check while it is up. A form
    ' still up a tick after check is closed; the answer tells whether it was.
    Protected Shared Function WhileModal(ByVal action As Action, ByVal check As Action(Of Form)) As Boolean
        Dim before As Integer = Application.OpenForms.Count
        Dim checkedForm As Form = Nothing
        Dim leftOpen As Boolean = False
        Dim failure As Exception = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   If checkedForm IsNot Nothing Then
                                       timer.Stop()
                                       leftOpen = checkedForm.Visible
                                       checkedForm.Close()
                                   ElseIf Application.OpenForms.Count > before Then
                                       checkedForm = Application.OpenForms(Application.OpenForms.Count - 1)
                                       Try
                                           check(checkedForm)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                   End If
                               End Sub
        timer.Start()
        action()
        timer.Dispose()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
        Assert.NotNull(checkedForm)
        Return leftOpen
    End Function

    ' The text of a message box that is up.
    Protected Shared Function MessageText(ByVal box As Form) As String
        Return CStr(box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    ' The text that a form's FormatText lays out, given room for one line.
    Protected Shared Function Wrapped(ByVal form As Form, ByVal text As String) As String
        Using g As Graphics = form.CreateGraphics
            Return CStr(form.GetType.GetMethod("FormatText", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, New Object() {text, 1000.0F, form.Font, g}))
        End Using
    End Function

    ' What a control shows, as the user sees it.
    Protected Shared Function Snapshot(ByVal target As Control) As Bitmap
        Dim picture As New Bitmap(target.Width, target.Height)
        target.DrawToBitmap(picture, New Rectangle(0, 0, target.Width, target.Height))
        Return picture
    End Function

End Class

' Stand-in for OpenNETCF.Windows.Forms.WebBrowser, an HTML browser control. No renderer can be
' had here, so it shows the document it is given as plain text.
Namespace OpenNETCF.Windows.Forms

    Public Class WebBrowser
        Inherits System.Windows.Forms.TextBox

        Private mUrl As System.Uri

        Public Sub New()
            Me.Multiline = True
            Me.ReadOnly = True
            Me.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        End Sub

        ' A browser shows its document, not its name, so the designer's Text is not shown.
        Public Overrides Property Text() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
            End Set
        End Property

        Public Property DocumentText() As String
            Get
                Return MyBase.Text
            End Get
            Set(ByVal Value As String)
                MyBase.Text = Value
            End Set
        End Property

        Public Property Url() As System.Uri
            Get
                Return mUrl
            End Get
            Set(ByVal Value As System.Uri)
                mUrl = Value
            End Set
        End Property

        ' Nothing is ever loading, so there is nothing to stop.
        Public Sub [Stop]()
        End Sub

    End Class

End Namespace

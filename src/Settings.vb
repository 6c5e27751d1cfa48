' Loads three settings from a config file beside the running assembly, plus an identifier from the
' registry, and exposes them as read-write properties. The properties change only the in-memory
' values, and Update writes them back as a new configuration/appSettings document. PPCCode is
' never saved to the file.
Imports System.IO
Imports System.Xml
Imports System.Collections.Specialized
Imports BargainHunter10.Registry

Public Class Settings
    Public mSettings As NameValueCollection     'Config data stored here
    Public mPath As String          'Config file and path
    Public mPPCCode As String       'Pocket PC ID code from the registry

    Public Sub New()
        Dim nodes As XmlNodeList
        Dim xmlRoot As XmlElement

        'Path is assumed to be same as application directory
        mPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        mPath += "\BargainHunter.exe.config"
        ' A missing file is reported with its full path in the message.
        If Not File.Exists(mPath) Then Throw New System.IO.FileNotFoundException(mPath + " could not be found")
        Dim xmlConfig As New XmlDocument
        xmlConfig.Load(mPath)
        xmlRoot = xmlConfig.DocumentElement
        With xmlRoot
            ' Settings are read by position, not by key: the root's first child must hold SiteID,
            ' eMail and RegKey as its first three children, in that order. With fewer children,
            ' Item returns Nothing and the lines below throw.
            nodes = .ChildNodes(0).ChildNodes       'Get only the app settings nodes
        End With

        mSettings = New NameValueCollection
        mSettings.Add("SiteID", nodes.Item(0).Attributes("value").Value)
        mSettings.Add("eMail", nodes.Item(1).Attributes("value").Value)
        mSettings.Add("RegKey", nodes.Item(2).Attributes("value").Value)

        'Get PPC Ident from Registry
        mPPCCode = GetString(RootKey.LocalMachine, "Ident", "Name")

    End Sub

    Public Property PPCCode() As String
        Get
            Return mPPCCode
        End Get
        Set(ByVal Value As String)
            mPPCCode = Value
        End Set
    End Property

    Public Property SiteID() As String
        Get
            Return mSettings.Get("SiteID")
        End Get
        Set(ByVal Value As String)
            ' Set replaces the value under the key, so each key keeps one value and Update writes
            ' one add element for it.
            mSettings.Set("SiteID", Value)
        End Set
    End Property

    Public Property eMail() As String
        Get
            Return mSettings.Get("eMail")
        End Get
        Set(ByVal Value As String)
            mSettings.Set("eMail", Value)
        End Set
    End Property

    Public Property RegKey() As String
        Get
            Return mSettings.Get("RegKey")
        End Get
        Set(ByVal Value As String)
            mSettings.Set("RegKey", Value)
        End Set
    End Property

    Public Sub Update()
        Dim i As Integer

        'Rewrite the config file
        Dim xmlWriter As New XmlTextWriter(mPath, System.Text.Encoding.UTF8)
        With xmlWriter
            .WriteStartDocument()
            'Write Configuration header info. 
            .WriteStartElement("configuration")
            .WriteStartElement("appSettings")
            'Add new nodes to document
            For i = 0 To mSettings.Count - 1
                .WriteStartElement("add")
                .WriteStartAttribute("key", String.Empty)
                .WriteRaw(mSettings.GetKey(i))
                .WriteEndAttribute()
                .WriteStartAttribute("value", String.Empty)
                .WriteString(mSettings.Get(i))
                .WriteEndAttribute()
                .WriteEndElement()
            Next
            .WriteEndElement()
            .WriteEndElement()
            .Close()
        End With

    End Sub

End Class

Namespace LibLorbetoWin.FTPUpload
''' <summary>
''' One stored FTP site, saved to and read from its own &lt;SITE&gt; element.
''' </summary>
Public Class clsSite
    Private mvarName As String = ""
    Private mvarAddress As String = ""
    ''' <summary>
    ''' 21 is the standard FTP control port, used until CreateFromXML or the Port setter replaces
    ''' it.
    ''' </summary>
    Private mvarPort As Integer = 21
    Private mvarLogin As String = ""
    Private mvarPassword As String = ""
    Private mvarDefaultDest As String = ""
    Private mvarUseSSL As Boolean = False

    Public Property Name() As String
        Get
            Name = mvarName
        End Get
        Set(ByVal value As String)
            mvarName = value
        End Set
    End Property

    Public Property Address() As String
        Get
            Address = mvarAddress
        End Get
        Set(ByVal value As String)
            mvarAddress = value
        End Set
    End Property

    Public Property Port() As Integer
        Get
            Port = mvarPort
        End Get
        Set(ByVal value As Integer)
            mvarPort = value
        End Set
    End Property

    Public Property Login() As String
        Get
            Login = mvarLogin
        End Get
        Set(ByVal value As String)
            mvarLogin = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Password = mvarPassword
        End Get
        Set(ByVal value As String)
            mvarPassword = value
        End Set
    End Property

    ''' <summary>
    ''' The remote folder used when a transfer names none.
    ''' </summary>
    Public Property DefaultDest() As String
        Get
            DefaultDest = mvarDefaultDest
        End Get
        Set(ByVal value As String)
            mvarDefaultDest = value
        End Set
    End Property

    Public Property UseSSL() As Boolean
        Get
            UseSSL = mvarUseSSL
        End Get
        Set(ByVal value As Boolean)
            mvarUseSSL = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one tab-indented SITE element with seven child tags in a fixed order;
    ''' clsSites.SaveSites joins these inside a single SITES element.
    ''' </summary>
    Public Function DataAsXML() As String
        Dim sb As New System.Text.StringBuilder
        Dim Tabs As String = vbTab & vbTab
        sb.AppendLine(vbTab & "<SITE>")
        sb.AppendLine(Tabs & cXML.EncloseString(mvarName, "<Name>", "</Name>"))
        sb.AppendLine(Tabs & cXML.EncloseString(mvarAddress, "<Address>", "</Address>"))
        ' The port is written as a number, and CreateFromXML reads it back with ExtractInt.
        sb.AppendLine(Tabs & cXML.EncloseInt(mvarPort, "<Port>", "</Port>"))
        sb.AppendLine(Tabs & cXML.EncloseString(mvarLogin, "<Login>", "</Login>"))
        sb.AppendLine(Tabs & cXML.EncloseString(mvarPassword, "<Password>", "</Password>"))
        sb.AppendLine(Tabs & cXML.EncloseString(mvarDefaultDest, "<DefaultDest>", "</DefaultDest>"))
        sb.AppendLine(Tabs & cXML.EncloseBool(mvarUseSSL, "<UseSSL>", "</UseSSL>"))
        sb.AppendLine(vbTab & "</SITE>")
        DataAsXML = sb.ToString
    End Function

    ''' <summary>
    ''' Every field is assigned here, so no value from before the call is kept; clsSites passes one
    ''' fragment split at "&lt;/SITE&gt;", so each call sees a single site.
    ''' </summary>
    Public Sub CreateFromXML(ByVal XMLData As String)
        ' Name is the key under which clsSites stores this site, so two sites with the same name
        ' cannot both be kept.
        mvarName = cXML.ExtractString(XMLData, "<Name>", "</Name>")
        mvarAddress = cXML.ExtractString(XMLData, "<Address>", "</Address>")
        mvarPort = cXML.ExtractInt(XMLData, "<Port>", "</Port>")
        mvarLogin = cXML.ExtractString(XMLData, "<Login>", "</Login>")
        mvarPassword = cXML.ExtractString(XMLData, "<Password>", "</Password>")
        mvarDefaultDest = cXML.ExtractString(XMLData, "<DefaultDest>", "</DefaultDest>")
        mvarUseSSL = cXML.ExtractBoolean(XMLData, "<UseSSL>", "</UseSSL>")
    End Sub
End Class
End Namespace

''' <summary>
''' Holds one SMTP server's settings: a name, host address, port, sender, user name, password and
''' SSL flag. IsUsed reports whether any mail work refers to the server by its Name.
''' </summary>
Public Class SMTPServer
    Dim PrName As String = ""
    Dim PrAddress As String = ""
    ''' <summary>
    ''' Port starts at 25, the standard SMTP port, and UseSSL starts as False until set.
    ''' </summary>
    Dim PrPort As Integer = 25
    Dim PrSender As String = ""
    Dim PrUsername As String = ""
    Dim PrPassword As String = ""
    Dim PrUseSSL As Boolean = False

    Public Function IsUsed() As Boolean
        Dim x As Integer

        ' An unnamed server is never reported as used, because mail works name their server in
        ' their Server string. Renaming a server makes IsUsed stop matching works that still hold
        ' the old name.
        If PrName <> "" Then
            For x = 0 To GlobalData.MailWorks.Count - 1
                If PrName = GlobalData.MailWorks.Item(x).Server Then
                    Return True
                End If
            Next x
        End If
        Return False
    End Function

    Public Property Name() As String
        Get
            Return PrName
        End Get
        Set(value As String)
            PrName = value
        End Set
    End Property

    Public Property Address() As String
        Get
            Return PrAddress
        End Get
        Set(value As String)
            PrAddress = value
        End Set
    End Property

    Public Property Port() As Integer
        Get
            Return PrPort
        End Get
        Set(value As Integer)
            PrPort = value
        End Set
    End Property

    Public Property Sender() As String
        Get
            Return PrSender
        End Get
        Set(value As String)
            PrSender = value
        End Set
    End Property

    Public Property Username() As String
        Get
            Return PrUsername
        End Get
        Set(value As String)
            PrUsername = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return PrPassword
        End Get
        Set(value As String)
            PrPassword = value
        End Set
    End Property

    Public Property UseSSL() As Boolean
        Get
            Return PrUseSSL
        End Get
        Set(value As Boolean)
            PrUseSSL = value
        End Set
    End Property
End Class

''' <summary>
''' Holds the user settings as a bag of properties, with defaults in the field initializers.
''' MyApplication.LoadSettings fills an instance from XML into GlobalData.CurrentSettings.
''' FTPThread.InitializeFTPClient reads FTPUsePassive and Timeout from it, and the startup code
''' reads StartupLogo to decide whether to show the splash. Every setter stores the value as given,
''' without range or consistency checks.
''' </summary>
Public Class ProgramSettings
    ''' <summary>
    ''' False by default, so requests use active-mode FTP unless this is turned on.
    ''' </summary>
    Private PrFTPUsePassive As Boolean = False
    ''' <summary>
    ''' In milliseconds, since it is passed to FtpWebRequest.Timeout and ReadWriteTimeout. 80000 is
    ''' 80 seconds.
    ''' </summary>
    Private PrTimeout As Integer = 80000
    Private PrFTPUpState As Boolean = False
    Private PrFTPDwState As Boolean = False
    Private PrMailState As Boolean = False
    Private PrStartShownService As Integer = 0
    Private PrMinTray As Boolean = False
    ''' <summary>
    ''' The defaults are 100 total, 5 active and 1000 per task. The setters accept any values,
    ''' including MaxActiveThreads above MaxTotalThreads.
    ''' </summary>
    Private PrMaxTotalThreads As Integer = 100
    Private PrMaxActiveThreads As Integer = 5
    Private PrMaxThreadPerTask As Integer = 1000

    ''' <summary>
    ''' True makes FrmAbout the splash screen at startup.
    ''' </summary>
    Private PrStartupLogo As Boolean = True

    Public Property FTPUsePassive() As Boolean
        Get
            Return PrFTPUsePassive
        End Get
        Set(ByVal value As Boolean)
            PrFTPUsePassive = value
        End Set
    End Property

    Public Property Timeout() As Integer
        Get
            Return PrTimeout
        End Get
        Set(ByVal value As Integer)
            PrTimeout = value
        End Set
    End Property

    Public Property FTPUpState() As Boolean
        Get
            Return PrFTPUpState
        End Get
        Set(ByVal value As Boolean)
            PrFTPUpState = value
        End Set
    End Property

    Public Property FTPDwState() As Boolean
        Get
            Return PrFTPDwState
        End Get
        Set(ByVal value As Boolean)
            PrFTPDwState = value
        End Set
    End Property

    Public Property MailState() As Boolean
        Get
            Return PrMailState
        End Get
        Set(ByVal value As Boolean)
            PrMailState = value
        End Set
    End Property

    Public Property StartShownService() As Integer
        Get
            Return PrStartShownService
        End Get
        Set(ByVal value As Integer)
            PrStartShownService = value
        End Set
    End Property

    Public Property MinTray() As Boolean
        Get
            Return PrMinTray
        End Get
        Set(ByVal value As Boolean)
            PrMinTray = value
        End Set
    End Property


    Public Property MaxActiveThreads() As Integer
        Get
            Return PrMaxActiveThreads
        End Get
        Set(ByVal value As Integer)
            PrMaxActiveThreads = value
        End Set
    End Property

    Public Property MaxTotalThreads() As Integer
        Get
            Return PrMaxTotalThreads
        End Get
        Set(ByVal value As Integer)
            PrMaxTotalThreads = value
        End Set
    End Property

    Public Property MaxThreadPerTask() As Integer
        Get
            Return PrMaxThreadPerTask
        End Get
        Set(ByVal value As Integer)
            PrMaxThreadPerTask = value
        End Set
    End Property

    Public Property StartupLogo() As Boolean
        Get
            Return PrStartupLogo
        End Get
        Set(ByVal value As Boolean)
            PrStartupLogo = value
        End Set
    End Property


End Class

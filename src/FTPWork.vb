''' <summary>
''' Describes one scheduled FTP job: a named transfer between Source and Destination filtered by
''' Pattern, with an on/off State, a PostAction and a MoveFolder. It also keeps a countdown used for
''' scheduling. StartCounting loads Frequency × 60 ticks, the caller calls DecreaseExpiration once
''' per tick, and IsExpired reports when the count reaches zero. StopCounting forces the expired
''' state.
''' </summary>
Public Class FTPWork
    Private PrName As String = ""
    Private PrSource As String = ""
    Private PrPattern As String = ""
    Private PrDestination As String = ""
    Private PrFrequency As Integer = 10
    Private PrState As Boolean = False
    Private PrPostAction As PostActions = PostActions.NoAction
    Private PrMoveFolder As String = ""
    ''' <summary>
    ''' Starts at 0, so a newly created work reads as expired until StartCounting is called.
    ''' </summary>
    Private Expiration As Integer

    Public Sub StartCounting()
        ' With the default Frequency of 10, this gives 600 ticks. Changing Frequency later does
        ' not affect a running countdown until this is called again.
        Expiration = Frequency * 60
    End Sub

    Public Sub StopCounting()
        ' Setting the count to zero makes IsExpired return True at once, so a stopped work reads
        ' as expired.
        Expiration = 0
    End Sub

    Public Sub DecreaseExpiration()
        ' Nothing stops the count at 0. A decrement past zero makes it negative, and IsExpired is
        ' True only at exactly 0, so callers check IsExpired before decrementing.
        Expiration -= 1
    End Sub

    Public Function GetExpiration() As Integer
        Return Expiration
    End Function

    Public Function IsExpired() As Boolean
        If Expiration = 0 Then Return True
        Return False
    End Function

    Public Property Name() As String
        Get
            Return PrName
        End Get
        Set(ByVal value As String)
            PrName = value
        End Set
    End Property

    Public Property Source() As String
        Get
            Return PrSource
        End Get
        Set(ByVal value As String)
            PrSource = value
        End Set
    End Property


    Public Property Pattern() As String
        Get
            Return PrPattern
        End Get
        Set(ByVal value As String)
            PrPattern = value
        End Set
    End Property

    Public Property Destination() As String
        Get
            Return PrDestination
        End Get
        Set(ByVal value As String)
            PrDestination = value
        End Set
    End Property

    Public Property Frequency() As Integer
        Get
            Return PrFrequency
        End Get
        Set(ByVal value As Integer)
            PrFrequency = value
        End Set
    End Property

    Public Property State() As Boolean
        Get
            Return PrState
        End Get
        Set(ByVal value As Boolean)
            PrState = value
        End Set
    End Property

    Public Property PostAction() As PostActions
        Get
            Return PrPostAction
        End Get
        Set(ByVal value As PostActions)
            PrPostAction = value
        End Set
    End Property

    Public Property MoveFolder() As String
        Get
            Return PrMoveFolder
        End Get
        Set(ByVal value As String)
            PrMoveFolder = value
        End Set
    End Property
End Class

''' <summary>
''' Holds one address book entry, made of an address, a name or company and other info. IsUsed tells
''' whether any mail work still lists that address among its recipients.
''' </summary>
Public Class AddBookEntry
    Dim PrAddress As String = ""
    Dim PrName As String = ""
    Dim PrInfo As String = ""

    Public Function IsUsed() As Boolean
        Dim x As Integer

        For x = 0 To GlobalData.MailWorks.Count - 1
            ' Stops at the first mail work whose Recipients contains this exact address string.
            ' With no mail works, the loop never runs and the result is False.
            If GlobalData.MailWorks.Item(x).Recipients.Contains(PrAddress) = True Then
                Return True
            End If
        Next x

        Return False
    End Function

    Public Property Address() As String
        Get
            Return PrAddress
        End Get
        Set(value As String)
            PrAddress = value
        End Set
    End Property

    Public Property NameCompany() As String
        Get
            Return PrName
        End Get
        Set(value As String)
            PrName = value
        End Set
    End Property

    Public Property OtherInfo() As String
        Get
            Return PrInfo
        End Get
        Set(value As String)
            PrInfo = value
        End Set
    End Property
End Class

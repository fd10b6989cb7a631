''' <summary>
''' One channel as the run tab's channel controls show it: its country and value, the route its
''' notes or coins take, whether the host and the hardware enable it, and its read and stored counts.
''' </summary>
Public Class RunChannelData

    Private _channel As Integer
    Private _country As String
    Private _denomination As Integer
    Private _route As RunChannelRoute
    Private _hostEnabled As Boolean = True
    Private _hardwareEnabled As Boolean
    Private _readCount As Integer
    Private _storedCount As Integer

    Public Sub New(ByVal channel As Integer, ByVal country As String, ByVal denomination As Integer)
        _channel = channel
        _country = country
        _denomination = denomination
    End Sub

    Public ReadOnly Property Channel As Integer
        Get
            Return _channel
        End Get
    End Property

    Public ReadOnly Property Country As String
        Get
            Return _country
        End Get
    End Property

    Public ReadOnly Property Denomination As Integer
        Get
            Return _denomination
        End Get
    End Property

    Public ReadOnly Property RouteToPayout As RunChannelRoute
        Get
            Return _route
        End Get
    End Property

    Public ReadOnly Property HostEnabled As Boolean
        Get
            Return _hostEnabled
        End Get
    End Property

    Public ReadOnly Property HardwareEnabled As Boolean
        Get
            Return _hardwareEnabled
        End Get
    End Property

    Public ReadOnly Property ReadCount As Integer
        Get
            Return _readCount
        End Get
    End Property

    Public ReadOnly Property StoredCount As Integer
        Get
            Return _storedCount
        End Get
    End Property

    Public Sub SetRoute(ByVal route As RunChannelRoute)
        _route = route
    End Sub

    Public Sub SetHostEnable(ByVal enabled As Boolean)
        _hostEnabled = enabled
    End Sub

    Public Sub SetHardwareEnabled(ByVal enabled As Boolean)
        _hardwareEnabled = enabled
    End Sub

    Public Sub SetStoredLevel(ByVal value As Integer)
        _storedCount = value
    End Sub

    Public Sub IncreaseReadCount(ByVal amount As Integer)
        _readCount += amount
    End Sub

    Public Sub IncreaseStoredCount(ByVal amount As Integer)
        _storedCount += amount
    End Sub

    ''' <summary>
    ''' The channel controls pass a negative amount here; the count goes down by its size.
    ''' </summary>
    Public Sub DecreaseStoredCount(ByVal amount As Integer)
        _storedCount -= Math.Abs(amount)
    End Sub

End Class

''' <summary>
''' Carries the data for run-tab channel events: inhibiting a channel, changing a channel's route,
''' making a system request, sending an SSP command and updating a payout. Each class inherits
''' EventArgs, takes all its values in its constructor and exposes them only through read-only
''' properties. A handler can therefore read what the raiser passed but cannot reassign it.
''' </summary>
Public Class RunChannelInhibitChannelEventArgs
    Inherits EventArgs

    Private _channel As Integer
    Private _enabled As Boolean

    Public ReadOnly Property Channel As Integer
        Get
            Return _channel
        End Get
    End Property

    Public ReadOnly Property Enabled As Boolean
        Get
            Return _enabled
        End Get
    End Property

    Public Sub New(ByVal pChannel As Integer, ByVal pEnabled As Boolean)
        _channel = pChannel
        _enabled = pEnabled
    End Sub
End Class

''' <summary>
''' Pairs a channel number with the RunChannelRoute chosen for it. Neither value is checked here, so
''' a handler must check that the channel is in range itself.
''' </summary>
Public Class RunChannelChangeRouteEventArgs
    Inherits EventArgs

    Private _channel As Integer
    Private _route As RunChannelRoute

    Public ReadOnly Property Channel As Integer
        Get
            Return _channel
        End Get
    End Property

    Public ReadOnly Property Route As RunChannelRoute
        Get
            Return _route
        End Get
    End Property

    Public Sub New(ByVal pChannel As Integer, ByVal pRoute As RunChannelRoute)
        _channel = pChannel
        _route = pRoute
    End Sub
End Class

''' <summary>
''' Wraps the single SSPDevice.NewSystemRequest given at construction, for handlers that build a
''' request from a channel command.
''' </summary>
Public Class ChannelCommandMakeRequestEventArgs
    Inherits EventArgs

    Private _request As SSPDevice.NewSystemRequest

    Public ReadOnly Property Request As SSPDevice.NewSystemRequest
        Get
            Return _request
        End Get
    End Property

    Public Sub New(ByVal pRequest As SSPDevice.NewSystemRequest)
        _request = pRequest
    End Sub
End Class

''' <summary>
''' Wraps one DLLComs.SSPCommand, which the Command property returns unchanged.
''' </summary>
Public Class ChannelCommandSendCommandEventArgs
    Inherits EventArgs

    Private _command As DLLComs.SSPCommand

    Public ReadOnly Property Command As DLLComs.SSPCommand
        Get
            Return _command
        End Get
    End Property

    Public Sub New(ByVal pCommand As DLLComs.SSPCommand)
        _command = pCommand
    End Sub
End Class

''' <summary>
''' Groups the four values of a payout update.
''' </summary>
Public Class ChannelCommandUpdatePayoutEventArgs
    Inherits EventArgs

    Private _country As String
    Private _value As Integer
    Private _level As Integer
    Private _route As RunChannelRoute

    ''' <summary>
    ''' Arguments come in the order country, value, level, route, and each is stored as given with
    ''' no range or null checks.
    ''' </summary>
    Public Sub New(ByVal pCountry As String, ByVal pValue As Integer, ByVal pLevel As Integer, ByVal pRoute As RunChannelRoute)
        _country = pCountry
        _value = pValue
        _level = pLevel
        _route = pRoute
    End Sub

    Public ReadOnly Property Country As String
        Get
            Return _country
        End Get
    End Property

    Public ReadOnly Property Value As Integer
        Get
            Return _value
        End Get
    End Property

    Public ReadOnly Property Level As Integer
        Get
            Return _level
        End Get
    End Property

    Public ReadOnly Property Route As RunChannelRoute
        Get
            Return _route
        End Get
    End Property
End Class

''' <summary>
''' Holds one record pairing a denomination and country with an integer level and a pay-in route.
''' Denomination and country are fixed once the constructor sets them. Level and route can be
''' replaced later through ChangeLevel and ChangePayInRoute, and ChangePayInRoute also writes the
''' new route to the console. No member checks or limits the values it stores.
''' </summary>
Public Class PayInDenominationLevel

    Private _denomination As String
    Private _country As String
    Private _level As Integer
    Private _payInRoute As String

    Sub New(ByVal denomination As String, ByVal country As String, ByVal level As Integer, ByVal payInRoute As String)
        _denomination = denomination
        _country = country
        _level = level
        _payInRoute = payInRoute
    End Sub

    Public ReadOnly Property Denomination() As String
        Get
            Return _denomination
        End Get
    End Property

    Public ReadOnly Property Country() As String
        Get
            Return _country
        End Get
    End Property

    Public ReadOnly Property Level() As Integer
        Get
            Return _level
        End Get
    End Property

    Public ReadOnly Property PayInRoute() As String
        Get
            Return _payInRoute
        End Get
    End Property

    Public Sub ChangeLevel(ByVal newLevel As Integer)
        _level = newLevel
    End Sub

    Public Sub ChangePayInRoute(ByVal newPayInRoute As String)
        _payInRoute = newPayInRoute
        Console.WriteLine("Changing to new PayIn route " + newPayInRoute)
    End Sub

End Class

''' <summary>
''' Holds one denomination's country, current route, cash box, an optional route array and a list of
''' route names; only the single route and the route list can be changed after construction. The
''' constructor and ChangeRoutes copy the incoming list element by element into a new list, so later
''' edits to the caller's list do not reach the stored one. The RouteList property, however, returns
''' the stored list itself. ChangeRoute replaces only the single route and ChangeRoutes only the
''' list, and each writes the new values to the console.
''' </summary>
Public Class NV4000DenominationMultiRoutes
    Private _denomination As String
    Private _country As String
    Private _route As String
    Private _route_array As String()
    Private _cashBox As String
    Private _routeList As List(Of String)

    ''' <summary>
    ''' routeList must not be Nothing, because the loop below enumerates it; route, cashBox and
    ''' route_array default to Nothing and are stored as given.
    ''' </summary>
    Public Sub New(denomination As String, country As String, routeList As List(Of String), Optional route As String = Nothing, Optional cashBox As String = Nothing, Optional route_array As String() = Nothing)
        _denomination = denomination
        _country = country
        _route = route
        _route_array = route_array
        _cashBox = cashBox
        _routeList = New List(Of String)

        For Each denominationRoute As String In routeList
            _routeList.Add(denominationRoute)
        Next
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

    Public ReadOnly Property RouteList() As List(Of String)
        Get
            Return _routeList
        End Get
    End Property

    Public ReadOnly Property Route() As String
        Get
            Return _route
        End Get
    End Property

    Public ReadOnly Property RouteArray() As String()
        Get
            Return _route_array
        End Get
    End Property


    Public ReadOnly Property CashBox() As String
        Get
            Return _cashBox
        End Get
    End Property

    ''' <summary>
    ''' RouteList is left untouched, so the single route and the list can disagree after this call.
    ''' </summary>
    Public Sub ChangeRoute(newRoute As String)
        _route = newRoute

        Console.WriteLine("Changing to new route " + newRoute)
    End Sub

    Public Sub ChangeRoutes(newRouteList As List(Of String))
        ' A Nothing argument keeps the previous list and logs nothing.
        If newRouteList IsNot Nothing Then
            _routeList = New List(Of String)
            For Each sDenominationRoutes As String In newRouteList
                _routeList.Add(sDenominationRoutes)
            Next

            Console.WriteLine("Updating routeList: new values: ")
            ' Entries are logged with a zero-based index, so a two-route list prints lines
            ' starting with 0 and 1.
            Dim counter As Integer = 0
            For Each sRoute As String In newRouteList
                Console.WriteLine(String.Format("{0} {1}", counter, sRoute))
                counter = counter + 1
            Next

        End If
    End Sub

End Class

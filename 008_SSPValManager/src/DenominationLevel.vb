''' <summary>
''' Holds one denomination's settings for a country: a route and a level. The denomination and
''' country are fixed once the constructor sets them, while ChangeLevel and ChangeRoute overwrite
''' the level and route in place. No value is checked, so any string, null or integer passed in is
''' kept as given and returned unchanged.
''' </summary>
Public Class DenominationLevel

    Private _denomination As String
    Private _country As String
    Private _level As Integer
    Private _route As String

    Public Sub New(denomination As String, country As String, route As String, level As Integer)
        _denomination = denomination
        _country = country
        _route = route
        _level = level
    End Sub

    Public ReadOnly Property Denomination As String
        Get
            Return _denomination
        End Get
    End Property

    Public ReadOnly Property Country As String
        Get
            Return _country
        End Get
    End Property

    Public ReadOnly Property Level As Integer
        Get
            Return _level
        End Get
    End Property

    Public ReadOnly Property Route As String
        Get
            Return _route
        End Get
    End Property

    Public Sub ChangeLevel(newLevel As Integer)
        _level = newLevel
    End Sub

    Public Sub ChangeRoute(newRoute As String)
        _route = newRoute
    End Sub

End Class

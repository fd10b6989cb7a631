''' <summary>
''' Keeps a denomination, country, integer level and lateral-level code that the constructor sets
''' together and read-only properties expose. Afterwards only the level and the code can change,
''' each through its own method.
''' </summary>
Public Class DenominationLateralLevel
    Private _denomination As String
    Private _country As String
    Private _level As Integer 'this is the index to the code below for each type of lateral level
    Private _lateralLevel As String 'this is the code used for the level
    '    LVA100EUE030
    Public Sub New(ByVal denomination As String, ByVal country As String, ByVal level As Integer, ByVal denominationLateralLevel As String)
        _denomination = denomination
        _country = country
        _level = level
        _lateralLevel = denominationLateralLevel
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
    ''' <summary>
    ''' alf returns the lateral-level code, which is the value last passed to the constructor or to
    ''' ChangeDenominationLateralLevel.
    ''' </summary>
    Public ReadOnly Property alf() As String
        Get
            Return _lateralLevel
        End Get
    End Property

    ''' <summary>
    ''' Only the index changes here and the code stays as it was, so callers must update both to
    ''' keep them matching.
    ''' </summary>
    Public Sub ChangeLevel(ByVal newLevel As Integer)
        _level = newLevel
    End Sub

    Public Sub ChangeDenominationLateralLevel(ByVal newDenominationLateralLevel As String)
        _lateralLevel = newDenominationLateralLevel
        ' Every code change is also written to the console.
        System.Console.WriteLine("Changing to new Lateral Level " + newDenominationLateralLevel)
    End Sub


End Class

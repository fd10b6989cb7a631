' Two plain data holders for a validator's configuration. ChannelData describes one channel and
' can build a compact code string from its ccTalk fields. DatasetData holds settings for the whole
' dataset in simple backing fields. Its two lists are created with the object and exposed
' read-only, so callers fill them in place instead of replacing them.
Namespace ZALTARO_BLL
Public Class ChannelData

  Public Property OriginalChannel As Byte
  Public Property Channel As Byte
  Public Property Pulses As UShort
  Public Property Inhibited As Boolean
  Public Property Denomination As UInteger
  Public Property Country As String
  Public Property CCTCountry As String
  Public Property CCTDenomination As UShort
  Public Property CCTIssue As String


  ''' <summary>
  ''' Joins the three fields with no separators and pads the denomination to at least four digits.
  ''' For example, "EU", 5 and "A" give "EU0005A". A value above 9999, such as 12345, is kept in
  ''' full. A Nothing country or issue formats as an empty string.
  ''' </summary>
  Public Function GetCCTString() As String
    Return String.Format("{0}{1}{2}", CCTCountry, CCTDenomination.ToString("0000"), CCTIssue)
  End Function
End Class

Public Class DatasetData

  Private _numFaces As Byte
  Private _sspChannels As Byte
  Private _sspMultiplier As UInteger
  Private _cctHighestChannel As Byte
  Private _cctChannels As Byte
  Private _mdbCountry As UInt16
  Private _mdbMultiplier As UInteger

  Private _mdbDecimal As UInteger
  Private _highPulse As Byte
  Private _lowPulse As Byte
  Private _pulseMultiplier As Byte
  ''' <summary>
  ''' Created at construction, and no code here reassigns it, so Interfaces never returns Nothing.
  ''' </summary>
  Private _interfaces As New List(Of String)
  ''' <summary>
  ''' Created at construction like _interfaces; CCTalkData hands out this same instance.
  ''' </summary>
  Private _cctData As New List(Of CCTData)

  ''' <summary>
  ''' The constructor sets all three values at once, but the properties stay writable afterwards.
  ''' </summary>
  Public Class CCTData
    Sub New(country As String, decimals As Byte, multiplier As UShort)
      Me.Country = country
      Me.Decimals = decimals
      Me.Multiplier = multiplier
    End Sub

    Public Property Country As String
    Public Property Decimals As Byte
    Public Property Multiplier As UShort
  End Class

  Public Property NumberOfFaces() As Byte
    Get
      Return _numFaces
    End Get
    Set(value As Byte)
      _numFaces = value
    End Set
  End Property

  Public Property SSPChannels() As Byte
    Get
      Return _sspChannels
    End Get
    Set(value As Byte)
      _sspChannels = value
    End Set
  End Property

  Public Property SSPMultiplier() As UInteger
    Get
      Return _sspMultiplier
    End Get
    Set(value As UInteger)
      _sspMultiplier = value
    End Set
  End Property

  Public Property CCTHighestChannel() As Byte
    Get
      Return _cctHighestChannel
    End Get
    Set(value As Byte)
      _cctHighestChannel = value
    End Set
  End Property

  Public Property CCTNumberOfChannels() As Byte
    Get
      Return _cctChannels
    End Get
    Set(value As Byte)
      _cctChannels = value
    End Set
  End Property

  ''' <summary>
  ''' There is no setter, but the returned list can still be changed, so entries are added directly
  ''' to the dataset's own list.
  ''' </summary>
  Public ReadOnly Property CCTalkData() As List(Of CCTData)
    Get
      Return _cctData
    End Get
  End Property

  Public Property MDBCountry() As UInt16
    Get
      Return _mdbCountry
    End Get
    Set(value As UInt16)
      _mdbCountry = value
    End Set
  End Property

  Public Property MDBMultiplier() As UInteger
    Get
      Return _mdbMultiplier
    End Get
    Set(value As UInteger)
      _mdbMultiplier = value
    End Set
  End Property

  Public Property MDBDecimal() As UInteger
    Get
      Return _mdbDecimal
    End Get
    Set(value As UInteger)
      _mdbDecimal = value
    End Set
  End Property


  Public Property HighPulse() As Byte
    Get
      Return _highPulse
    End Get
    Set(value As Byte)
      _highPulse = value
    End Set
  End Property

  Public Property LowPulse() As Byte
    Get
      Return _lowPulse
    End Get
    Set(value As Byte)
      _lowPulse = value
    End Set
  End Property

  Public Property PulseMultiplier() As Byte
    Get
      Return _pulseMultiplier
    End Get
    Set(value As Byte)
      _pulseMultiplier = value
    End Set
  End Property

  ''' <summary>
  ''' Returns the shared backing list, so adding to it changes this dataset's interfaces.
  ''' </summary>
  Public ReadOnly Property Interfaces() As List(Of String)
    Get
      Return _interfaces
    End Get
  End Property

End Class
End Namespace

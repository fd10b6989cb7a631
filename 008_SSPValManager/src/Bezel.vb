' Holds the local model of a device bezel: an RGB colour, a type, a display mode, and four byte
' offsets chosen by the type. Constructing a Bezel or calling AssignType fills the offsets. The
' Set methods write the colour channels, and AssignBezelMode maps a raw byte onto BezelMode.
' ToString formats the whole state for display.
Imports SSPValManagerLogic

''' <summary>
''' Colour representation of classifications of the bezel in the device
''' </summary>
Public Structure BezelColour
    ''' <summary>
    ''' Each channel is a full byte, 0 to 255, and a new structure starts with all three at zero.
    ''' </summary>
    Public Red As Byte
    Public Green As Byte
    Public Blue As Byte

    Public Sub Reset()
        Red = &H0
        Green = &H0
        Blue = &H0
    End Sub

    Public Sub New(ByVal red As Byte, ByVal green As Byte, ByVal blue As Byte)
        ' Calling the parameterless structure constructor first zero-initialises every field, and
        ' then the three channels are overwritten.
        Me.New()
        Me.Red = red
        Me.Green = green
        Me.Blue = blue
    End Sub


End Structure

''' <summary>
''' used for the abstractions offered by the 
''' monitoring screen on device and local representation
''' </summary>
Public Class Bezel

    Public Colour As BezelColour
    Public Type As BezelType
    Public Mode As BezelMode

    Public RedOffset As Byte
    Public GreenOffset As Byte
    Public BlueOffset As Byte
    Public ModeOffset As Byte

    Public Sub New(ByVal type As BezelType)
        AssignType(type)
        Mode = BezelMode.Solid
        Colour = New BezelColour()
    End Sub

    Public Sub AssignType(ByVal type As BezelType)
        Me.Type = type

        ' The Disabled type uses one block of four consecutive offsets, and every other type
        ' shares a second block. In both blocks mode comes first, then red, green and blue, each
        ' one higher than the last.
        Select Case type
            Case BezelType.Disabled
                ModeOffset = &H37
                RedOffset = &H38
                GreenOffset = &H39
                BlueOffset = &H3A
            Case Else
                ModeOffset = &H20
                RedOffset = &H21
                GreenOffset = &H22
                BlueOffset = &H23
        End Select
    End Sub


    ''' <summary>
    ''' Parameter order is red, blue, green, so SetColours(10, 20, 30) stores Blue = 20 and Green =
    ''' 30.
    ''' </summary>
    Public Sub SetColours(ByVal red As Byte, ByVal blue As Byte, ByVal green As Byte)
        SetRed(red)
        SetBlue(blue)
        SetGreen(green)
    End Sub

    Public Sub SetColours(ByVal colours As BezelColour)
        SetRed(colours.Red)
        SetBlue(colours.Blue)
        SetGreen(colours.Green)
    End Sub

    Public Sub SetRed(ByVal red As Byte)
        ' Colour is a field, not a property, so writing Colour.Red changes the stored structure
        ' directly rather than a returned copy.
        Colour.Red = red
    End Sub

    Public Sub SetGreen(ByVal green As Byte)
        Colour.Green = green
    End Sub

    Public Sub SetBlue(ByVal blue As Byte)
        Colour.Blue = blue
    End Sub

    Public Shared Sub AssignBezelMode(ByVal value2Assign As Byte, ByRef bezel As Bezel)
        Try
            ' A byte that names a defined BezelMode is cast across, and any other byte falls back
            ' to Solid. Any exception raised here, including one from a Nothing bezel, is
            ' swallowed without changing anything.
            If [Enum].IsDefined(GetType(BezelMode), value2Assign) Then
                bezel.Mode = CType(value2Assign, BezelMode)
            Else
                bezel.Mode = BezelMode.Solid
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' Returns a string displaying the contents of the bezel object
    Public Overrides Function ToString() As String
        Dim returnString = New Text.StringBuilder()
        returnString.Append(" ---- Bezel -----" & vbCrLf)
        returnString.Append("Type: " + LocalSSPDevice.Utils.GetEnumDescription(CType(Me.Type, UInteger), GetType(BezelType)).ToString() + vbCrLf)
        returnString.Append("Mode: " + LocalSSPDevice.Utils.GetEnumDescription(CType(Me.Mode, UInteger), GetType(BezelMode)).ToString() + vbCrLf)
        returnString.Append("Red: " + Me.Colour.Red.ToString() + vbCrLf)
        returnString.Append("Green: " + Me.Colour.Green.ToString() + vbCrLf)
        returnString.Append("Blue: " + Me.Colour.Blue.ToString() + vbCrLf)
        ' Offsets print in decimal in the order red, green, blue, mode, which differs from their
        ' block order, where mode comes first.
        returnString.Append("OffSets: " + Me.RedOffset.ToString() + _
                              ", " + Me.GreenOffset.ToString() + _
                              ", " + Me.BlueOffset.ToString() + _
                              ", " + Me.ModeOffset.ToString() + vbCrLf)
        returnString.Append(" -----------------------------------------------")
        Return returnString.ToString()
    End Function
End Class

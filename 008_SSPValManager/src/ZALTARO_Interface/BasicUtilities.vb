' Models a bezel light. BezelColour holds an RGB triple whose channels default to 0xFF. Bezel
' pairs a colour with a type, a mode, an isDefault flag and four byte offsets. AssignType, which
' the constructor calls, picks the offsets from the type and places them mode first, then red,
' green and blue in consecutive positions. SetColours and AssignBezelMode each recompute isDefault
' by their own rule, so whichever runs last decides the flag.
Namespace ZALTARO_Interface
    Public Class BezelColour
        Public Red As Byte = &HFF
        Public Green As Byte = &HFF
        Public Blue As Byte = &HFF
        Public Sub New()
        End Sub

        Public Sub New(red As Byte, green As Byte, blue As Byte)
            Me.Red = red
            Me.Green = green
            Me.Blue = blue
        End Sub

        ''' <summary>
        ''' Packs the channels in red, green, blue order; SetColours relies on this array to test
        ''' all three at once.
        ''' </summary>
        Public Shared Function ToArray(bzColour As BezelColour) As Byte()
            With bzColour
                Return New Byte() {.Red, .Green, .Blue}
            End With
        End Function

        ''' <summary>
        ''' Returns a new instance on every call, so the caller may change it. The result is pure
        ''' green (0, 255, 0) when the device code passes IsNV200FTree, otherwise all three channels
        ''' are zero.
        ''' </summary>
        Public Shared Function GetDefaultRainbow(devCode As SharedEnums.DEVICE_CODE) As BezelColour
            Dim white As New BezelColour(0, 0, 0)
            Dim greenColour As New BezelColour(0, &HFF, 0)
            If (SSPValManagerLogic.ZALTARO_BLL.CommonMethods.IsNV200FTree(devCode)) Then
                Return greenColour
            End If
            Return white
        End Function
    End Class

    Public Class Bezel


        Public Colour As BezelColour
        Public Type As BezelType
        Public Mode As BezelMode
        Public isDefault As Boolean
        Public RedOffset As Byte
        Public GreenOffset As Byte
        Public BlueOffset As Byte
        Public ModeOffset As Byte

        Public Sub New(type As BezelType)
            AssignType(type)
            Me.Mode = BezelMode.Disabled
            Me.Colour = New BezelColour()
            Me.isDefault = True
        End Sub

        Public Sub AssignType(type As BezelType)
            Me.Type = type
            Select Case type
                ' A Disabled type places the four settings at 55 to 58; every other type uses 32
                ' to 35.
                Case BezelType.Disabled
                    ModeOffset = 55
                    RedOffset = 56
                    GreenOffset = 57
                    BlueOffset = 58
                Case Else
                    ModeOffset = 32
                    RedOffset = 33
                    GreenOffset = 34
                    BlueOffset = 35
            End Select

        End Sub

        Public Sub SetColours(colours As BezelColour)
            SetRed(colours.Red)
            SetBlue(colours.Blue)
            SetGreen(colours.Green)
            ' The flag is true only when every channel is 0xFF, the BezelColour default: (255,
            ' 255, 255) gives True, (255, 0, 255) gives False.
            Me.isDefault = Array.TrueForAll(BezelColour.ToArray(colours), Function(y As Byte) As Boolean
                                                                              Return y = &HFF
                                                                          End Function)
        End Sub

        Public Sub SetRed(red As Byte)
            Me.Colour.Red = red
        End Sub

        Public Sub SetGreen(green As Byte)
            Me.Colour.Green = green
        End Sub

        Public Sub SetBlue(blue As Byte)
            Me.Colour.Blue = blue
        End Sub

        Public Shared Sub AssignBezelMode(value2Assign As Byte, ByRef bezel As Bezel)
            Try
                ' A byte naming a defined BezelMode is taken as is; any other byte falls back to
                ' Solid. If the check throws, the handler returns and the bezel keeps its previous
                ' mode and flag.
                If [Enum].IsDefined(GetType(BezelMode), value2Assign) Then
                    bezel.Mode = CType(value2Assign, BezelMode)
                Else
                    bezel.Mode = BezelMode.Solid
                End If

                ' Replaces whatever flag SetColours computed: here default means the mode is
                ' Disabled, whatever the colour.
                bezel.isDefault = (bezel.Mode = BezelMode.Disabled)
            Catch ex As Exception
                Return
            End Try
        End Sub

        Public Overrides Function ToString() As String
            Dim outputStr As New Text.StringBuilder
            outputStr.Append(" ---- Bezel -----" & vbCrLf)
            outputStr.Append("Type: " & SharedUtils.Shared.Utils.GetEnumDescription(Type, GetType(BezelType)).ToString & vbCrLf)
            outputStr.Append("Mode: " & SharedUtils.Shared.Utils.GetEnumDescription(Mode, GetType(BezelMode)).ToString & vbCrLf)
            outputStr.Append("Red: " & Colour.Red.ToString & vbCrLf)
            outputStr.Append("Green: " & Colour.Green.ToString & vbCrLf)
            outputStr.Append("Blue: " & Colour.Blue.ToString & vbCrLf)
            outputStr.Append("OffSets: " & RedOffset.ToString & ", " & GreenOffset.ToString & ", " & BlueOffset.ToString & ", " & ModeOffset.ToString & vbCrLf)
            outputStr.Append(" -----------------------------------------------")
            Return outputStr.ToString

        End Function

    End Class
End Namespace

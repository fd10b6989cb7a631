' Byte enums for bezel settings. Each non-Solid mode uses its own bit, and Disabled sets all eight
' bits.
Namespace ZALTARO_Interface

    Public Enum BezelType As Byte
        Enabled = &H0
        Disabled = &H2
    End Enum

    Public Enum BezelMode As Byte
        Solid = &H0
        Flashing = &H80
        Enable_DisabledBzl = &H40
        Rainbow = &H4
        Disabled = &HFF
    End Enum

End Namespace

''' <summary>
''' Byte-sized bezel display modes: Solid is zero, the other two are separate single bits.
''' </summary>
Public Enum BezelMode As Byte
    Solid = &H0
    Flashing = &H80
    Flashing_DisabledBzl = &H40
End Enum

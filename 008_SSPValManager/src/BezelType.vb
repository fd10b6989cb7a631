''' <summary>
''' Byte values for bezel state: Enabled is zero and Disabled is &amp;H2.
''' </summary>
Public Enum BezelType As Byte
    Enabled = &H0
    Disabled = &H2
End Enum

''' <summary>
''' Update file kinds, with Unknown first and so holding the default value zero.
''' </summary>
Public Enum UpdateFileType
    Unknown
    BV1
    CV9
    FG3
    FG4
End Enum

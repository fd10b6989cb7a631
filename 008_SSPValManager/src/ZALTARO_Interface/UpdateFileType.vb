' Recognised update file types, with Unknown as the zero default.
Namespace ZALTARO_Interface

    Public Enum UpdateFileType
        Unknown = 0
        BV1 = 1
        CV9 = 2
        FG3 = 3
        FG4 = 4
    End Enum

End Namespace

''' <summary>
''' Two special-option cases, numbered zero and one in declaration order.
''' </summary>
Public Enum VMSpecialOptionCase
    CCTBNVEncryption
    SH4CCTBNVEncryption
End Enum

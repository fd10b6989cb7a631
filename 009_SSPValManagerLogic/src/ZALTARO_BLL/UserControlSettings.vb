' Declares an empty settings class with no members or behaviour.
Namespace ZALTARO_BLL
Public Class UserControlSettings
End Class
End Namespace

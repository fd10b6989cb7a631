' Declares an empty SendNewRequest class with no members or behaviour.
Namespace ZALTARO_BLL
Public Class SendNewRequest

End Class
End Namespace

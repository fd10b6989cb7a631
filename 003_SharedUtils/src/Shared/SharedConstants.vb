Namespace [Shared]
Public Class SharedConstants
    ''' <summary>
    ''' The host program's folder, given as the location of logged exceptions.
    ''' </summary>
    Public Shared ReadOnly HOST_APP_LOCATION As String = AppDomain.CurrentDomain.BaseDirectory
End Class
End Namespace

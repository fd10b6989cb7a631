Namespace [Shared]
''' <summary>
''' Writes an exception to the program's trace listeners (set in its .config). It does not use
''' ExceptionsDAL, which calls it when the database fails.
''' </summary>
Public Module ExceptionHandling

    Public Sub LogException(ByRef ex As Exception, Optional ByVal location As String = "")
        Trace.TraceError("{0} [{1}] {2}: {3}{4}{5}", Now, location, ex.Source, ex.Message, Environment.NewLine, ex.StackTrace)
    End Sub

End Module
End Namespace

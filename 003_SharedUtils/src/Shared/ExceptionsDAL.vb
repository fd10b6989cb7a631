' Wraps one shared exceptions table adapter in static select, insert and delete methods for
' data-bound controls. The Adapter property creates the adapter on first use, and every method
' reuses it. Each method catches any error, passes it to LogException, and returns Nothing or 0
' instead of throwing, so callers must check results rather than catch exceptions.
Imports SharedUtils.[Shared].ExceptionHandling

Namespace [Shared]
''' <summary>
''' The DataObject attributes let design-time data source tools find this class and its select,
''' insert and delete methods.
''' </summary>
<ComponentModel.DataObject>
Public Class ExceptionsDAL

    Private Shared _ExceptionsAdapter As SharedUtils.ExceptionDataSetTableAdapters.tblexceptionsTableAdapter = Nothing
    Protected Shared ReadOnly Property Adapter() As SharedUtils.ExceptionDataSetTableAdapters.tblexceptionsTableAdapter
        Get
            If _ExceptionsAdapter Is Nothing Then
                _ExceptionsAdapter = New SharedUtils.ExceptionDataSetTableAdapters.tblexceptionsTableAdapter()
            End If

            Return _ExceptionsAdapter
        End Get
    End Property

    <System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Select, True)>
    Public Shared Function GetExceptions() As ExceptionDataSet.tblexceptionsDataTable
        Dim dt As ExceptionDataSet.tblexceptionsDataTable
        Try
            dt = Adapter.GetAllExceptions
        Catch ex As Exception
            LogException(ex)
            ' Nothing here means the query failed, not that no rows matched.
            dt = Nothing
        Finally

        End Try
        Return dt
    End Function

    <System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Select, False)>
    Public Shared Function GetExceptionsByDate(ByVal timeStamp As Date) As ExceptionDataSet.tblexceptionsDataTable
        Dim dt As ExceptionDataSet.tblexceptionsDataTable
        Try
            dt = Adapter.GetExceptionsByDate(timeStamp)
        Catch ex As Exception
            LogException(ex)
            dt = Nothing
        Finally

        End Try
        Return dt
    End Function

    <System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Insert, True)>
    Public Shared Function AddException(ByVal source As String, ByVal message As String, ByVal pageOrform As String, ByVal targetSite As String, ByVal stackTrace As String) As Integer
        Dim rowsAffected As Integer = 0

        Try
            ' The stored time is this machine's local clock when the row is inserted, not when the
            ' logged error happened.
            Dim timeStamp As Date = Now()
            ' The adapter takes message before source and targetSite last, so the arguments are
            ' reordered from this method's signature.
            rowsAffected = Adapter.InsertException(message, source, timeStamp, pageOrform, stackTrace, targetSite)
        Catch ex As Exception
            LogException(ex)
            rowsAffected = 0
        Finally

        End Try
        Return rowsAffected

    End Function

    <System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Delete, False)> _
    Public Shared Function DeleteAllExceptions() As Integer
        Dim retVal As Integer
        Try
            retVal = Adapter.DeleteAllExceptions
        Catch ex As Exception
            LogException(ex)
            ' A failed delete returns 0, the same as deleting from an empty table.
            retVal = 0
        Finally

        End Try
        Return retVal
    End Function
End Class
End Namespace

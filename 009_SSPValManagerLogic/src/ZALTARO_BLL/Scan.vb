Imports System.IO.Ports

Namespace ZALTARO_BLL
''' <summary>
''' The serial ports a device scan tries.
''' </summary>
Public Class Scan

    ''' <summary>
    ''' The ports the system lists, with the last connected port first (added when it is not
    ''' listed, such as a pty path), so it is tried first and only once.
    ''' </summary>
    Public Shared Function GetPorts(ByVal lastConnectedPort As String) As List(Of String)
        Dim ports = SerialPort.GetPortNames().Distinct().ToList()
        If Not String.IsNullOrEmpty(lastConnectedPort) Then
            ports.Remove(lastConnectedPort)
            ports.Insert(0, lastConnectedPort)
        End If
        Return ports
    End Function

End Class
End Namespace

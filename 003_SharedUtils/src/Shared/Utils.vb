Imports System.Globalization
Imports System.IO

Namespace [Shared]
Public Class Utils

#Region "GetBooleanFromString"
    ''' <summary>
    ''' Get a boolean value from string.
    ''' </summary>
    ''' <param name="string">
    ''' Use: true, 1, on, yes, off, no, false, 0
    ''' </param>
    ''' <returns>Boolean value</returns>
    Public Shared Function GetBooleanFromString(ByVal [string] As [String]) As Boolean
        ' A Nothing input throws on ToLower and lands in the catch, which returns False.
        Try
            Dim comparableString = [string].ToLower
            If [String].IsNullOrEmpty(comparableString) Then
                Return False
            End If
            Select Case comparableString
                Case "true", "1", "on", "yes"
                    Return True
                ' These values return the same False as unrecognised text.
                Case "false", "0", "off", "no"
            End Select

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns the name defined for enumIndex in the given enum type. Returns Nothing when the
    ''' value has no name or the lookup throws.
    ''' </summary>
    Public Shared Function GetEnumDescription(ByVal enumIndex As UInteger, ByVal [enum] As System.Type) As String
        Try
            Dim eIndexreturn As String = System.Enum.GetName([enum], enumIndex)
            Return eIndexreturn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The whole text as an Integer; text that is not one gives 0.
    ''' </summary>
    Public Shared Function GetNumberInt2(ByVal text As String) As Integer
        Dim number As Integer = 0
        Integer.TryParse(text, number)
        Return number
    End Function

    ''' <summary>
    ''' The whole text as a Double in the current culture; text that is not one gives 0.
    ''' </summary>
    Public Shared Function GetNumberDouble(ByVal text As String) As Double
        Dim number As Double = 0
        Double.TryParse(text, number)
        Return number
    End Function

    ''' <summary>
    ''' "NOT ENOUGH VALUE" and "not enough value" both give "Not Enough Value".
    ''' </summary>
    Public Shared Function ConvertStringToTitleCase(ByVal text As String) As String
        Return CultureInfo.CurrentCulture.TextInfo.ToTitleCase(text.ToLower())
    End Function

    ''' <summary>
    ''' The path of fileName in the AppData folder beside the host program (hostAppFolder, or the
    ''' program's own folder when that is empty). createFolder makes the folder if it is missing.
    ''' </summary>
    Public Shared Function GetAPPDataFilePath(ByVal hostAppFolder As String, ByVal fileName As String, ByVal createFolder As Boolean) As String
        If String.IsNullOrEmpty(hostAppFolder) Then hostAppFolder = SharedConstants.HOST_APP_LOCATION
        Dim folder As String = Path.Combine(hostAppFolder, "AppData")
        If createFolder Then Directory.CreateDirectory(folder)
        Return Path.Combine(folder, fileName)
    End Function

End Class
End Namespace

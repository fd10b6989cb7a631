Imports System.Text.RegularExpressions

Public Class VersionParse

    ''' <summary>
    ''' Needs four dot-separated groups, and only the first must contain digits.
    ''' </summary>
    Private Const versionPattern As String = "(\d+)\.(\d*)\.(\d*)\.(\d*)"

    ''' <summary>
    ''' Read once, when the class is first used.
    ''' </summary>
    Private Shared fileVersion As String = Application.ProductVersion
    Public Shared LastestYEAR As String = Now.Year.ToString

    Public Shared Function GetShortFileVersion() As String
        Dim version As String = ""

        Dim m As Match = Regex.Match(fileVersion, versionPattern)

        If m.Success Then
            If IsEndUserRelease() Then
                version += m.Groups(1).Value + "." + m.Groups(2).Value
            Else
                version += m.Groups(1).Value + "." + m.Groups(2).Value + " (rev " + m.Groups(4).Value + ")"
            End If
        End If

        Return version
    End Function

End Class

' Shared display strings for paired option values: On/Off, Yes/No and High/Low.
Namespace LocalSSPDevice
Public Class VMConstants
    Public Const [ON] As String = "On"
    Public Const OFF As String = "Off"
    Public Const YES As String = "Yes"
    Public Const NO As String = "No"
    Public Const HIGH As String = "High"
    Public Const LOW As String = "Low"


End Class
End Namespace

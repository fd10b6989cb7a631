' Local copy of one device interface, built on ProductOptions. The constructor snapshots the base
' name, description, device code, request code and options into public fields, and starts
' interface_Options as an empty list. Populate then refreshes the description and appends
' SSPDevInterfaceOption copies of a device interface's options.
Imports System.Text
Namespace LocalSSPDevice
Public Class SSPDevInterface
    Inherits SSPDevice.ProductOptions


    Public interface_Name As String
    Public interface_Desc As String
    Public interface_DevCode As DEVICE_CODE

    Public interface_ReqtCode As SSPDevice.REQUEST_CODE
    ''' <summary>
    ''' Empty after construction; only Populate or AttachedSSPDevice.GetInterfaces fill it.
    ''' </summary>
    Public interface_Options As List(Of SSPDevInterfaceOption)
    Private interface_Options2 As SSPDevice.ProductOption()


    Public Sub New(ByVal intName As String, ByVal devCode As DEVICE_CODE, ByVal reqCode As SSPDevice.REQUEST_CODE)
        MyBase.New(intName, devCode, reqCode)
        interface_Name = MyBase.InterfaceName

        interface_Desc = MyBase.InterfaceDescription

        interface_DevCode = MyBase.DeviceCode

        interface_ReqtCode = MyBase.RequestCode

        interface_Options2 = MyBase.Options
        interface_Options = New List(Of SSPDevInterfaceOption)
    End Sub

    ''' <summary>
    ''' Resets only the option list; interface_Options2 keeps its contents.
    ''' </summary>
    Public Sub ClearOptions()
        interface_Options = New List(Of SSPDevInterfaceOption)
    End Sub

    ''' <summary>
    ''' Appends without clearing, so a second call duplicates every option unless ClearOptions runs
    ''' first. Array.Copy needs interface_Options2 to be at least as long as the source options.
    ''' Passing Nothing does nothing and returns Nothing.
    ''' </summary>
    Public Shared Function Populate(ByRef localInterface As SSPDevInterface, ByVal devInterface As SSPDevice.ProductOptions)
        If localInterface IsNot Nothing Then

            localInterface.interface_Desc = devInterface.InterfaceDescription
            Array.Copy(devInterface.Options, localInterface.interface_Options2, devInterface.Options.Count)
            For Each devOption As SSPDevice.ProductOption In devInterface.Options
                With devOption
                    Dim theOption As New SSPDevInterfaceOption(.Name, .Type, .GetDefaultValue)

                    SSPDevInterfaceOption.Populate(theOption, devOption)
                    localInterface.interface_Options.Add(theOption)
                End With
            Next
        End If
        Return localInterface
    End Function

    Public Shared Function ToStringInterfaces(ByVal device As SSPDevice.sspDevice) As String

        Dim stringy As New StringBuilder
        For Each devInterface In device.InterfaceOptions
            ' Narrowing assignment: each element must actually be an SSPDevInterface at runtime,
            ' or the cast throws.
            Dim intF As SSPDevInterface = devInterface
            stringy.Append(intF.ToString)
        Next
        Return stringy.ToString
    End Function

End Class
End Namespace

' Extends ProductOptions with public fields that mirror its base properties, plus a list of
' SSPDevInterfaceOption wrappers, one per product option. The constructor snapshots the base
' values and starts the list empty. Populate then fills the description, the raw options and the
' wrappers from a device's ProductOptions, and ToString renders the result as a text block.
Option Strict On
Option Explicit On
Imports DLLDevice
Imports SharedEnums
Imports SharedUtils.Shared
Imports System.Text

Namespace ZALTARO_BLL
Public Class SSPDevInterface
  Inherits ProductOptions

  Public interface_Name As String
  Public interface_Desc As String
  Public interface_DevCode As DEVICE_CODE
  Public interface_ReqtCode As REQUEST_CODE
  Public interface_Options As List(Of SSPDevInterfaceOption)

  Private interface_Options2() As ProductOption

  Public Sub New(ByVal intName As String, ByVal devCode As DEVICE_CODE, ByVal reqCode As REQUEST_CODE)
    MyBase.New(intName, devCode, reqCode)

    ' These copies are taken once, after the base constructor, and later changes to the base
    ' properties do not reach these fields.
    interface_Name = InterfaceName
    interface_Desc = InterfaceDescription
    interface_DevCode = ProdDeviceCode
    interface_ReqtCode = ProdDeviceType
    interface_Options2 = Options
    interface_Options = New List(Of SSPDevInterfaceOption)
  End Sub

  Public Sub ResetOptions()
    interface_Options = New List(Of SSPDevInterfaceOption)
  End Sub

  ''' <summary>
  ''' Returns the same instance, or Nothing when localInterface is Nothing. Wrappers are appended,
  ''' not replaced, so calling this twice duplicates them unless ResetOptions runs first. Array.Copy
  ''' needs interface_Options2 to be at least as long as devInterface.Options.
  ''' </summary>
  Public Shared Function Populate(ByRef localInterface As SSPDevInterface, devInterface As ProductOptions) As Object
    If Not IsNothing(localInterface) Then
      localInterface.interface_Desc = devInterface.InterfaceDescription
      Array.Copy(devInterface.Options, localInterface.interface_Options2, devInterface.Options.Count)

      For Each myOpt In devInterface.Options
        With myOpt
          Dim interfaceOption = New SSPDevInterfaceOption(.ProdOption_Name, .Type, .GetDefaultValue)
          SSPDevInterfaceOption.Populate(interfaceOption, myOpt)
          localInterface.interface_Options.Add(interfaceOption)
        End With
      Next
    End If

    Return localInterface
  End Function

  Public Overrides Function ToString() As String
    Dim rv As New StringBuilder
    With rv
      .Append("--- INTERFACE  -----" & vbNewLine)
      .Append("Name: " & interface_Name & vbNewLine)
      .Append("Description: " & interface_Desc & vbNewLine)
      .Append("Device Code: " & SharedUtils.Shared.Utils.GetEnumDescription(CUInt(interface_DevCode), GetType(DEVICE_CODE)) & vbNewLine)
      .Append("Request Code: " & SharedUtils.Shared.Utils.GetEnumDescription(CUInt(interface_ReqtCode), GetType(REQUEST_CODE)) & vbNewLine)
      .Append("--- Interface Options -----" & vbNewLine)
      For Each interfaceOpt As SSPDevInterfaceOption In interface_Options
        .Append(interfaceOpt.ToStringSummary())
      Next
      .Append("--------- END ---------")
    End With
    Return rv.ToString
  End Function

  ''' <summary>
  ''' Each entry of device.InterfaceOptions is cast to SSPDevInterface, so the entries must be
  ''' instances of it.
  ''' </summary>
  Public Shared Function ToStringInterfaces(device As DLLDevice.SSPDevice) As String
    Dim rv As New StringBuilder
    For Each itemInt As SSPDevInterface In device.InterfaceOptions
      rv.Append(itemInt.ToString)
    Next
    Return rv.ToString
  End Function
End Class
End Namespace

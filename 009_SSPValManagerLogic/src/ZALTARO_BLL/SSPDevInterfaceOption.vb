' Extends ProductOption with public fields that mirror its base properties. The constructor
' snapshots the base values, and Populate overwrites most of them from a device-supplied
' ProductOption. ToStringSummary gives one line per option for SSPDevInterface.ToString.
Option Explicit On
Imports DLLDevice
Imports SharedEnums

Namespace ZALTARO_BLL
Public Class SSPDevInterfaceOption
  Inherits ProductOption

  Public optName As String
  Public optDesc As String
  Public optType As PRODUCT_OPTION_TYPE
  Public optAccess As PRODUCT_OPTION_ACCESS
  Public optCode As PRODUCT_OPTION_CODE
  Public optTable As Integer
  Public optOffSet As Integer
  Public optBit As Integer
  Public optSizeInBytes As UInteger
  Public optMinFirmwVs As UInteger
  Public optValue As String
  Public optDefaultValue As String
  Public optONvalue As String
  Public optOFFvalue As String
  Public Sub New(ByVal interfaceOptionName As String, ByVal interfaceOptionType As PRODUCT_OPTION_TYPE, ByVal interfaceOptionDefaultValue As String)
    MyBase.New(interfaceOptionName, interfaceOptionType, interfaceOptionDefaultValue)

    ' These are copied once after the base constructor, so the fields hold what that constructor
    ' set from the name, type and default value.
    optName = ProdOption_Name
    optDesc = Description
    optType = Type
    optAccess = Access
    optCode = OptionCode
    optOffSet = OptionOffset
    optBit = RegisterBit
    optMinFirmwVs = MinimumFirmwareVersion
    optValue = Value
    optDefaultValue = GetDefaultValue()
  End Sub

  ''' <summary>
  ''' One line per option for SSPDevInterface.ToString: name, value, default and option code.
  ''' </summary>
  Public Function ToStringSummary() As String
    Return String.Format("{0}: {1} (default {2}, code {3}){4}", optName, optValue, optDefaultValue, optCode, vbNewLine)
  End Function

  Public Sub InterfaceOption()

  End Sub

  ''' <summary>
  ''' Name, default and type keep the values set at construction, so a wrapper keeps its identity
  ''' while taking the device's current value, access, code, offset, bit and firmware minimum.
  ''' Returns the same instance, or Nothing for Nothing input.
  ''' </summary>
  Public Shared Function Populate(ByRef localOption As SSPDevInterfaceOption, devOption As ProductOption) As Object
    If Not IsNothing(localOption) Then
      Dim localOpt As SSPDevInterfaceOption = localOption
      With localOpt
        '.optName - do not change name
        '.optDefaultValue - do not change default
        .optValue = devOption.Value
        .optDesc = devOption.Description
        .optAccess = devOption.Access
        .optCode = devOption.OptionCode
        .optOffSet = devOption.OptionOffset
        .optBit = devOption.RegisterBit
        .optMinFirmwVs = devOption.MinimumFirmwareVersion
      End With
    End If

    Return localOption
  End Function
End Class
End Namespace

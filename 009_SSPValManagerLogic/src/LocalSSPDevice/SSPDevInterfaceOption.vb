' Local copy of one product option, built on ProductOption. The constructor passes the name, type
' and default to the base class and copies the base properties into public fields. Populate later
' overwrites value, description, access, code, offset, bit and minimum firmware from a device
' option. It leaves name, type and default as they came from the constructor.
Namespace LocalSSPDevice
Public Class SSPDevInterfaceOption
    Inherits SSPDevice.ProductOption

    Public optName As String
    Public optDesc As String
    Public optType As SSPDevice.PRODUCT_OPTION_TYPE
    Public optAccess As SSPDevice.PRODUCT_OPTION_ACCESS
    Public optCode As SSPDevice.PRODUCT_OPTION_CODE
    Public optTable As UInteger
    Public optOffSet As UInteger
    Public optBit As UInteger
    Public optSizeInBytes As UInteger
    Public optMinFirmwVs As UInteger
    Public optValue As String
    Public optDefaultValue As String
    Public optONvalue As String
    Public optOFFvalue As String


    Public Sub New(ByVal interfaceOptionName As String, ByVal interfaceOptionType As SSPDevice.PRODUCT_OPTION_TYPE, ByVal interfaceOptionDefaultValue As String)
        MyBase.New(interfaceOptionName, interfaceOptionType, interfaceOptionDefaultValue)

        ' These fields hold what the base constructor produced. Apart from the constructor
        ' arguments, they can differ from the device option until Populate runs.
        optName = MyBase.Name
        optDesc = MyBase.Description
        optType = MyBase.Type
        optAccess = MyBase.Access
        optCode = MyBase.OptionCode
        optOffSet = MyBase.OptionOffset
        optBit = MyBase.RegisterBit
        optMinFirmwVs = MyBase.MinimumFirmwareVersion
        optValue = MyBase.Value


        optDefaultValue = MyBase.GetDefaultValue
    End Sub

    Public Sub InterfaceOption()
    End Sub

    ''' <summary>
    ''' Copies into the existing instance and returns the same reference. A Nothing localOption is
    ''' left untouched and returned as Nothing.
    ''' </summary>
    Public Shared Function Populate(ByRef localOption As SSPDevInterfaceOption, ByVal devOption As SSPDevice.ProductOption)
        If localOption IsNot Nothing Then
            With localOption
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

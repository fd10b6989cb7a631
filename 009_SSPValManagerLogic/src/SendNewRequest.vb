' Sends single NewSystemRequest commands to one SSP device held in shared state. SetDevice must be
' called first. Each public function builds a request for one command and passes it through
' SendRequest, which stores the request and response in shared fields and then returns the
' response. Because this state is shared, SystemRequest and Response reflect the latest call from
' any caller.
Imports SSPDevice

Public Class SendNewRequest

    Private Shared _response As SSP_COMMAND_RESPONSE
    Private Shared _device As AttachedSSPDevice
    Private Shared _request As NewSystemRequest

    Public Shared ReadOnly Property SystemRequest As NewSystemRequest
        Get
            Return _request
        End Get
    End Property

    Public Shared ReadOnly Property Response As SSP_COMMAND_RESPONSE
        Get
            Return _response
        End Get
    End Property

    Public Shared ReadOnly Property Device As AttachedSSPDevice
        Get
            Return _device
        End Get
    End Property

    ''' <summary>
    ''' Has no declared return type, so the response comes back as Object and is converted by each
    ''' public function's As SSP_COMMAND_RESPONSE. If SetDevice has not been called, accessing
    ''' Device.SSPDevice throws NullReferenceException.
    ''' </summary>
    Private Shared Function SendRequest(ByVal request As NewSystemRequest)

        _request = request
        _response = Device.SSPDevice.NewRequest(SystemRequest)
        Return Response

    End Function

    Public Shared Sub SetDevice(ByVal device As AttachedSSPDevice)
        _device = device
    End Sub

    Public Shared Function Enable() As SSP_COMMAND_RESPONSE

        Return SendRequest(New NewSystemRequest With {
            .NewRequest = NEW_REQUEST.ENABLE
        })

    End Function

    Public Shared Function GetLevel(channelValue As Integer, channelCountry As String) As SSP_COMMAND_RESPONSE

        Dim req As New NewSystemRequest With {
            .NewRequest = NEW_REQUEST.COIN_LEVEL_CHECK
        }
        ' Only slot 0 of Country and Value is filled. CUInt throws OverflowException for a
        ' negative channelValue.
        req.Country(0) = channelCountry
        req.Value(0) = CUInt(channelValue)

        Return SendRequest(req)

    End Function

    Public Shared Function EnableCoinMech() As SSP_COMMAND_RESPONSE

        Return SendRequest(New NewSystemRequest With {
            .NewRequest = NEW_REQUEST.COIN_MECH_ENABLE
        })

    End Function

    Public Shared Function Disable() As SSP_COMMAND_RESPONSE

        Return SendRequest(New NewSystemRequest With {
            .NewRequest = NEW_REQUEST.DISABLE
        })

    End Function

    Public Shared Function DisableCoinMech() As SSP_COMMAND_RESPONSE

        Return SendRequest(New NewSystemRequest With {
            .NewRequest = NEW_REQUEST.COIN_MECH_DISABLE
        })

    End Function

    Public Shared Function SetCoinAcceptorInhibits(ByVal channelIndex As Integer, ByVal inhibitState As Byte) As SSP_COMMAND_RESPONSE

        Dim req As New NewSystemRequest
        req.NewRequest = NEW_REQUEST.COIN_MECH_SET_INHIBITS
        ' The country code and value are taken from the device dataset at channelIndex, so the
        ' index must be valid in both ChannelCodes and ChannelValues.
        req.Country(0) = Device.SSPDevice.DeviceDataset.ChannelCodes(channelIndex)
        req.Value(0) = CUInt(Device.SSPDevice.DeviceDataset.ChannelValues(channelIndex))
        ' The inhibit state travels as the only message byte, and the index is also recorded in
        ' SelectedIndex.
        req.MessageBytes = {inhibitState}
        req.SelectedIndex = channelIndex
        Return SendRequest(req)

    End Function

    Public Shared Function GetSmartEmptyResults() As SSP_COMMAND_RESPONSE

        Return SendRequest(New NewSystemRequest With {
            .NewRequest = NEW_REQUEST.SMART_EMPTY_RESULTS
        })

    End Function

End Class

Namespace ZALTARO_BLL
''' <summary>
''' These are the reasons why a reconnect fails
''' </summary>
Public Enum ReconnectReason As Integer
    ''' <summary>
    ''' Null (0) is the default for an unassigned value and is neither success nor a failure reason.
    ''' </summary>
    Null = 0
    Success = 1
    TestFail = 2
    SerialNumberMismatch = 3
    SetupChanged = 4

End Enum

''' <summary>
''' These are the coin options that can be set for a device
''' </summary>
Public Enum COIN_OPTIONS As Byte
    ''' <summary>
    ''' The values are explicit and must fit in a Byte. Renumbering changes every stored or compared
    ''' value.
    ''' </summary>
    Pay_Mode = 0
    Level_Check = 1
    Motor_Speed = 2
    Cashbox_Pay = 3
    Level0_Cashbox = 4
    HighSpeed_Split = 5
    Unknown_CoinRoute = 6
    Report_ValueAdded_Payin = 7
    Reject_Event = 8
    Reject_Event_Full = 9
    SmartEmpty_Route = 10
    Full_2Cashbox = 11
    Report_CoinAdded_Payout = 12
End Enum
End Namespace

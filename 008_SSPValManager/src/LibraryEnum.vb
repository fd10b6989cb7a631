''' <summary>
''' Enumerations shared by the manager. Payout routes use fixed codes, not consecutive values.
''' LibraryTabs is a Flags set combined with Or, so All is 1+2+4+8+16 = 31 and Interfaces is 31
''' minus Details = 30.
''' </summary>
Public Enum ProgramDeviceState
    ProgrammingIdle
    ProgrammingActive
End Enum

Public Enum RunChannelRoute
    Payout = 0
    Cashbox = 1
    Recycler1 = 17
    Recycler2 = 18
    Recycler3 = 19
    Recycler4 = 20
    ReplenishmentCassette = 22
End Enum

Public Enum RunChannelPayInRoute
    Master
    Slave
End Enum

Public Module LibraryEnum

    Public Enum ControlDisplayState
        Shown = 0
        Hidden = 1
    End Enum

    <System.Flags()> _
    Public Enum LibraryTabs
        Details = 1
        SSP = 2
        CCT = 4
        MDB = 8
        Pulse = 16

        'Combos
        All = Details Or SSP Or CCT Or MDB Or Pulse
        Interfaces = SSP Or CCT Or MDB Or Pulse
    End Enum

End Module

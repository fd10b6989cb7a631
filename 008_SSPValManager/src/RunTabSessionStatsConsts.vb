''' <summary>
''' class is a store for constant values used various places
''' within the run tab topic
''' </summary>
Public Class RunTabSessionStatsConsts
  
    ''' <summary>
    ''' Display labels. Const values are copied into calling code at compile time, so a change only
    ''' appears in other assemblies after they are rebuilt.
    ''' </summary>
    Public Const TextTotalStacked As String = "Notes Stacked"
    Public Const TextTotalRejected As String = "Notes Rejected"
    Public Const TextTotalDispensed As String = "Notes Dispensed"
    Public Const TextTotalStored As String = "Notes Stored"
    Public Const TextCoinIn as string = "Coins In"
    Public Const TextCoinOut As string = "Coins Out"
    Public Const TextCoinsRejected As String = "Coins Rejected"
    Public Const TextCoinsCashbox As String = "Coins to Cashbox"

End Class

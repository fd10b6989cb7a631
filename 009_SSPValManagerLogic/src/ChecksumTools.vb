Imports System.Diagnostics.Tracing
Friend Module ChecksumTools
    Public Const CHECKSUM_SEED_DEFAULT As Integer = 65535

    ''' <summary>
    ''' The checksum algorithm used to the verify data integrity
    ''' </summary>
    ''' <param name="p_Array">Data to be checked.</param>
    ''' <param name="p_StartIndex">Start position in array.</param>
    ''' <param name="p_Length">Bytes to be read.</param>
    Public Function CalculateChecksum(ByVal p_Array As Byte(), ByVal p_StartIndex As UInt32, ByVal p_Length As UInt32, Optional ByVal p_Seed As UInt16 = 65535) As UInt16

        ' CRC-16 with polynomial 0x8005, default seed 0xFFFF, most significant bit first, no
        ' reflection and no final XOR. Reads p_Length bytes starting at p_StartIndex.
        Dim l_CheckSumSeed As UInt16 = p_Seed

        If p_Length > 0 Then
        For i As UInt32 = p_StartIndex To (p_StartIndex + p_Length) - 1
            ' Each byte enters the top 8 bits before its 8 shift steps.
            l_CheckSumSeed = l_CheckSumSeed Xor (CUShort(p_Array(i)) << 8)

            For k As Integer = 0 To 7
                If (l_CheckSumSeed And &H8000) <> 0 Then

                    ' The UInt16 left shift drops bit 15, so only the low 16 bits of the
                    ' polynomial are applied.
                    l_CheckSumSeed = (l_CheckSumSeed << 1) Xor &H8005US

                Else

                    l_CheckSumSeed = l_CheckSumSeed << 1

                End If
            Next
        Next
        End If

        Return l_CheckSumSeed

    End Function

    ''' <summary>
    ''' The checksum algorithm used to the verify data integrity.
    ''' </summary>
    ''' <param name="p_List">Data to be checked.</param>
    ''' <param name="p_StartIndex">Start position in array.</param>
    ''' <param name="p_Length">Bytes to be read.</param>
    Public Function CalculateChecksum(ByVal p_List As List(Of Byte), ByVal p_StartIndex As UInt32, ByVal p_Length As UInt32, Optional ByVal p_Seed As UInt16 = 65535) As UInt16

        ' Copies the list to an array, then uses the array version.
        Return CalculateChecksum(p_List.ToArray, p_StartIndex, p_Length, p_Seed)

    End Function

End Module

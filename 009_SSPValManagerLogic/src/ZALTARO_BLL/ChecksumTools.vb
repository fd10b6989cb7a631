Namespace ZALTARO_BLL
Module ChecksumTools

#Region " Checksum Helper Functions "

  ''' <summary>
  ''' Initialisation value used in checksum calculation.
  ''' </summary>
  Public Const CHECKSUM_SEED_DEFAULT As Integer = &HFFFF

  ''' <summary>
  ''' Returns the Checksum associated with the given block.
  ''' </summary>
  ''' <param name="p_Array">Array of byte(s).</param>
  ''' <param name="p_StartIndex">Start index from which the checksum is calculated.</param>
  ''' <param name="p_Length">Length after the start index for which the checksum is calculated.</param>
  ''' <returns>Calculated checksum.</returns>
  Public Function CalculateChecksum(p_Array As Byte(), p_StartIndex As UInt32, p_Length As UInteger, Optional p_Seed As UInt16 = CHECKSUM_SEED_DEFAULT) As UInt16
    ' CRC-16 with polynomial 0x8005, processed most significant bit first, with no reflection and
    ' no final XOR.
    Dim p_Checksum As UInt16 = p_Seed

    ' p_StartIndex + p_Length must not pass the array end, or indexing throws.
    If p_Length = 0 Then Return p_Checksum
    For i As UInt32 = p_StartIndex To p_StartIndex + p_Length - 1
      ' Each byte is folded into the high byte before its eight shift steps.
      p_Checksum = p_Checksum Xor (CType(p_Array(i), UInt16) << 8)
      For j As Integer = 0 To 7
        If ((p_Checksum And &H8000US) <> 0) Then
          p_Checksum = (p_Checksum << 1) Xor &H8005US
        Else
          p_Checksum = p_Checksum << 1
        End If
      Next
    Next

    Return p_Checksum
  End Function

  ''' <summary>
  ''' Returns the CRC associated with the given block.
  ''' </summary>
  ''' <param name="p_List">List</param>
  ''' <param name="p_StartIndex">Start index from which the CRC is calculated.</param>
  ''' <param name="p_Length">Length after the start index for which the CRC is calculated.</param>
  ''' <returns>Calculated CRC for the block.</returns>
  Public Function CalculateChecksum(p_List As List(Of Byte), p_StartIndex As UInt32, p_Length As UInteger, Optional p_Seed As UInt16 = CHECKSUM_SEED_DEFAULT) As UInt16
    ' Copies the list to an array, so the same range rules apply to the list.
    Return CalculateChecksum(p_List.ToArray(), p_StartIndex, p_Length, p_Seed)
  End Function

#End Region

End Module
End Namespace

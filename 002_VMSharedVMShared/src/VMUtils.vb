Imports System.IO
Imports SharedUtils.[Shared]
Imports System.Xml.Linq
Imports System.Xml
Imports System.ComponentModel

Public Class VMUtils

 
    ''' <summary>
    ''' CalculatedDenominationStarts uses these two. 611 - 563 = 48 leaves room for 16 channels at 3
    ''' each before DD_VALUE.
    ''' </summary>
    Public Const DD_CURRENCY As Short = 563
    Public Const DD_VALUE As Short = 611
    Public Const DD_CCTchnls As Short = 106

    ''' <summary>
    ''' The settings file holds page, byte and bit offsets and is what GetDBFlagID searches. The
    ''' default file holds names and descriptions for GetDBFlagName.
    ''' </summary>
    Public Shared Function GetFlagsXMLFilePath(hostAppFolder As String, Optional isSettings As Boolean = False) As String
        If isSettings Then
            Return Utils.GetAPPDataFilePath(hostAppFolder, "PulseFlagSettings.xml", True)
        Else
            Return Utils.GetAPPDataFilePath(hostAppFolder, "PulseFlagsXML.xml", True)
        End If
    End Function

    Public Shared Function GetValidInterfacesXMLFilePath(hostAppFolder As String) As String
        Return Utils.GetAPPDataFilePath(hostAppFolder, "ValidInterface_list.xml", True)
    End Function

    ''' <summary>
    ''' Maps a path inside a ".dlls" folder to the sibling ".src" front-end AppData folder. For
    ''' example, "C:\w\VM.dlls\bin" with "a.xml" gives
    ''' "C:\w\VM.src\SSPValManagerFrontend\AppData\a.xml".
    ''' </summary>
    Public Shared Function GetVMResourceFilePath(localAppFolder As String, fileName As String) As String
        Try
            ' LastIndexOf means only the last ".dlls" in the path is cut. A path without it
            ' returns an empty string.
            Dim positionOfDLLs = localAppFolder.LastIndexOf(".dlls")
            If positionOfDLLs < 0 Then
                Return ""
            End If
            Dim vmLocation = localAppFolder.Substring(0, positionOfDLLs) + ".src\SSPValManagerFrontend"
            Dim resourceLocation As String = "AppData"
            Return Path.Combine(vmLocation, resourceLocation, fileName)
        Catch ex As Exception
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
            Return String.Empty
        End Try
    End Function

    ' ____________________________________________________________________________________________________
    ' The structure of the flags may have changed (Page/Byte/Bit), so the DLL flag codified names/types need to be compared to the XML names/types.
    '
    ' CONCEPTS:
    '   Firmware and DLL need to be changed when a new evolution is added or a bug is fixed (Page/Byte/Bit)
    '   Database values must change if we modify the Flag's name 
    '
    '   1) DLLs have their own defined names and types which may be different than the database ones. This has happened when Page/Byte/Bit offsets
    '      have been modified to fix bug numbers.
    '   2) DLL names and types are hardcoded in the DLL within each definition, cannot be accessed from the database, but can be accessed from the DLL @ runtime.
    '   3) DLL names and types are MatchingEvolutions and they must be as SPECTRAL versions, if applicable ("User", "Advanced", "CCTDiag", ...)
    '       In Regards to Spectral SSP...
    '           - NV200 Spectral SSPFlags readings are more in line with their description, whereas the corresponding NV200 Current Channel is derived from the Spectral SSPFlags.

    Public Shared Function GetDBFlagName(localAppFolder As String, flagID As Long) As Dictionary(Of Short, String)
        ' Returns a dictionary with key 0 holding the name and key 1 the description. Returns
        ' Nothing for flagID 0, an unknown ID or any error, and logs the error.
        Try
            If flagID = 0 Then Return Nothing

            Dim resultDictionary As New Dictionary(Of Short, String)

            Dim strFileName As String = GetFlagsXMLFilePath(localAppFolder)
            Dim allFlags = XMLUtils.GetAllElements(strFileName)

            Dim elementName As String = ""
            Dim elementDesc As String = ""

            ' The flg_id text is compared with the Long numerically. When several nodes share an
            ' ID, .Value on the sequence takes the first match.
            Dim flags = From node In allFlags Where node.Descendants("flg_id").Value = flagID Select node
            elementName = flags.Descendants("flg_name").Value
            elementDesc = flags.Descendants("flg_desc").Value

            'First check if the parent was found
            If elementName IsNot Nothing AndAlso elementDesc IsNot Nothing Then
                resultDictionary.Add(0, elementName)
                resultDictionary.Add(1, elementDesc)
                Return resultDictionary
            Else
                Throw New Exception("Error in GetFlagNameUsingLINQ: Flag_ID " + flagID.ToString + " does not exist!")
            End If
        Catch ex As Exception
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
            Return Nothing
        End Try

    End Function

    Public Shared Function GetDBFlagID(localAppFolder As String, page As Int32, byteOffset As Integer, bitOffset As Integer, dllDefCode As String) As Long
        ' Returns 0 (Nothing as Long) when nothing matches or on error. GetDBFlagName also treats
        ' 0 as no flag.
        Try
            ' Searches the settings file, since only it holds page, byte and bit offsets.
            Dim allFlags = XMLUtils.GetAllElements(GetFlagsXMLFilePath(localAppFolder, True))

            Dim rtnFlagID As String = Nothing

            Dim flagsXMLs = From node In allFlags Where node.Descendants("set_page").Value = page AndAlso node.Descendants("set_byte_offset").Value = byteOffset AndAlso node.Descendants("set_bit_offset").Value = bitOffset Select node

            ' With several matches this is the first one's ID. It is kept unless the sh3/sh4 check
            ' below replaces it.
            rtnFlagID = flagsXMLs.Descendants("flg_id").Value

            If flagsXMLs.Count > 1 Then
                '   HERE WE KINDA CORRECT FOR THOSE EVOLVED FLAGS WITH SPECTRAL VARIATIONS AND MORE... USERS CAN USE ANY FLAGS UP TILL THE AGGREGATED LAST EVOLVED ONE

                Dim deviceType As String = dllDefCode.Substring(0, 3).ToLower

                If deviceType = "sh3" OrElse deviceType = "sh4" Then
                    ' Every match whose name contains the prefix overwrites the result, so the
                    ' last such match in file order wins. Each candidate runs its own
                    ' GetDBFlagName lookup.
                    flagsXMLs.ToList.ForEach(Sub(curFlag)
                                                 Dim tmp_rtnFlagID = curFlag.Element("flg_id").Value
                                                 Dim tmp_rtnFlagName As String = GetDBFlagName(localAppFolder, CInt(tmp_rtnFlagID)).Values(0)
                                                 If tmp_rtnFlagName.ToLower.Contains(deviceType) Then
                                                     rtnFlagID = tmp_rtnFlagID
                                                 End If
                                             End Sub
                                 )
                End If
            End If

            If rtnFlagID IsNot Nothing Then
                Return Convert.ToInt64(rtnFlagID)
            Else
                ' Codes listed as obsolete return 0 silently, with nothing logged.
                If Not IsObsoleteOrHiddenFlag(dllDefCode) Then
                    Throw New Exception("--- Error in GetFlagID ---: cannot find VM flag in XML/DB!" & Environment.NewLine &
                                    dllDefCode & Environment.NewLine & "Table: " & page.ToString & ", Byte Offset: " & byteOffset.ToString + ", Bit Offset: " + bitOffset.ToString)

                End If
            End If
        Catch ex As Exception
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
        End Try

        Return Nothing
    End Function

    ' Check if the dll Flag name tests to equal various Obsoleted flag names 
    ' because vm settings, UI and flags code do not generally use them 
    ' Some of which are known to be legacy validator settings flags or bit shifts which actually represent 2 flags, 
    ' or settings flags whose relationship with flags are not yet evaluated. 
    ' While these do have a flag structure address which maps to a correct value within the SSP bits, 
    ' There is no foreasable SSP return data value that is related - hence they are almost certainly obsolete and should not be integrated into VM screens
    Public Shared Function IsObsoleteOrHiddenFlag(dllDefCode As String) As Boolean

        Dim isObsFlag = False ' default

        ' Exact, case-sensitive match on the full code.
        Select Case dllDefCode

            Case "SH3_EXIT_SECURITY_LEVEL",
         "SH3_CC2_PAYOUT_SECURITY",
         "SH3_CCT_LEVEL1_ENCRYPTION",
         "SH3_CCT_CMF11_ENCRYPTION",
         "SH3_CCT_CMF12_ENCRYPTION",
         "SH3_CCT_CMF13_ENCRYPTION",
         "SH3_CCT_CHKSUM_ENCRYPTION",
         "SH3_CCT_CMF21_ENCRYPTION",
         "SH4_CCT_CHECKSUM_TYPE",
         "CCT_16BIT_CHECKSUM"

                isObsFlag = True

            Case Else
                isObsFlag = False

        End Select

        Return isObsFlag

    End Function

    ''' <summary>
    ''' Example: highestChannel 20 gives 563 + 60 = 623 &gt; 611, so the start is 623, or 723 with
    ''' ddStartAddress 100. At 16 or fewer channels the start stays 611. An omitted or zero
    ''' ddStartAddress adds nothing. The Byte is widened before * 3, so 255 gives 1328 without
    ''' overflow.
    ''' </summary>
    Public Shared Function CalculatedDenominationStarts(highestChannel As Byte, Optional ddStartAddress As Integer = Nothing) As Integer
        Dim spectral As Boolean = False
        If ddStartAddress <> Nothing Then
            spectral = True
        End If

        Dim ddStart As Integer = DD_VALUE
        If highestChannel < 16 Then
            If spectral = True Then
                ddStart = DD_VALUE
            End If
        End If

        If (DD_CURRENCY + (highestChannel * 3)) > DD_VALUE Then
            ddStart = DD_CURRENCY + (highestChannel * 3)
        End If

        If spectral = True Then
            ddStart = ddStart + ddStartAddress
        End If

        Return ddStart
    End Function

    Public Shared Function GetValidInterfaces(localAppFolder As String, headerCode_decimal As Int64) As List(Of String)
        Try
            ' Nothing for Int64 is 0, so a zero header code returns Nothing.
            If headerCode_decimal = Nothing Then Return Nothing

            Dim interfacesXml As String = GetValidInterfacesXMLFilePath(localAppFolder)

            Console.WriteLine("interfacesXml =  " + interfacesXml.ToString)

            Dim allElements = XMLUtils.GetAllElements(interfacesXml)
            If allElements IsNot Nothing Then
                Dim xmlResult = From node In allElements Where node.Descendants(VMConstants.NODE_HeaderCode_Decimal).Value = headerCode_decimal Select node

                If xmlResult IsNot Nothing Then
                    ' Takes the first matching node's list. It is Nothing when no node has this
                    ' header code.
                    Dim interfaceNames As String = xmlResult.Descendants(VMConstants.NODE_ValidInterfaces).Value
                    If interfaceNames IsNot Nothing Then
                        Console.WriteLine("interfaceNames =  " + interfaceNames.ToString)

                        Dim interfaceList As New List(Of String)
                        ' The stored value is a semicolon-separated list of interface names.
                        Dim stringArray() As String = Split(interfaceNames, ";")
                        For Each interfaceName In stringArray
                            If interfaceName IsNot String.Empty Then
                                interfaceList.Add(interfaceName)
                                Console.WriteLine("--- INTERFACE NAME: " & vbTab & interfaceName)
                            End If
                        Next

                        Return interfaceList
                    Else
                        Console.WriteLine("GetValidInterfacesUsingLINQ: HeaderCode_Decimal " + headerCode_decimal.ToString + " not found!")
                        Return Nothing
                    End If
                Else
                    Console.WriteLine("GetValidInterfacesUsingLINQ: xmlResult not found!")
                End If
            Else
                Console.WriteLine("GetValidInterfacesUsingLINQ: allElements not found!")
            End If
            ' Callers get Nothing for a zero code, a missing file, no match or an error. Only
            ' errors are logged through ExceptionHandling.
            Return Nothing
        Catch nullEx As NullReferenceException
            Console.WriteLine("Error in GetValidInterfacesUsingLINQ: HeaderCode_Decimal " + headerCode_decimal.ToString + " not found! (NullReferenceException)")
            ExceptionHandling.LogException(nullEx, SharedConstants.HOST_APP_LOCATION)
            Return Nothing
        Catch ex As Exception
            Console.WriteLine("--- EXCEPTION GetValidInterfacesUsingLINQ ----" + ex.Message + ControlChars.NewLine + ex.StackTrace)
            ExceptionHandling.LogException(ex, SharedConstants.HOST_APP_LOCATION)
            Return Nothing
        End Try
    End Function

End Class

' Loads per-channel payout settings from fixed-size records in device EEPROM pages into a list of
' VirtualHopper rows that the grid is bound to, lets the user edit them, and writes them back on
' save. After the form is shown, a thread-pool callback picks a loader by device code (NV11,
' payout or SH3); each loader reruns itself on the UI thread, decodes the records and closes the
' form if a page read fails. Grid edits keep Address and Route in step and go straight into the
' same VirtualHopper objects, so that list is the one piece of state shared by loading, editing
' and saving. Saving first checks the keys, then, for each device family, reads each page again,
' patches only the record bytes, writes the page back and sets channel routes by SSP command.
' Option Compare Text makes the string = and Select Case tests here case-insensitive.
Option Compare Text
Option Strict On
Imports SSPValManagerLogic.ZALTARO_BLL
Imports SSPValManager.ZALTARO_Interface
Public Class CC1VirtualHopperOptions
#Region "Classes & Enums"
   ''' <summary>
   ''' Holds the dialog's editable state: the note channel chosen on NV11 devices and the hopper
   ''' rows the grid shows.
   ''' </summary>
   Public Class CC1Options
      ''' <summary>
      ''' Index into cmbNoteValue, where 0 is "None" and n is channel index n-1; it is also the byte
      ''' written at offset 33 of the NV9 record and is moved into the first hopper's Channel on
      ''' NV11.
      ''' </summary>
      Public Property NoteChannelID As Integer = 0
      ''' <summary>
      ''' Bound as the grid's DataSource, so hopper n is row n in the order added; the Update
      ''' methods index hoppers by that position.
      ''' </summary>
      ReadOnly Property VirtualHoppers As New ComponentModel.BindingList(Of VirtualHopper)
      ''' <summary>
      ''' ResetBindings forces the bound grid to refresh fully after each add.
      ''' </summary>
      Sub CreateVirtualHopper(virtualHopper As VirtualHopper)
         VirtualHoppers.Add(virtualHopper)
         VirtualHoppers.ResetBindings()
      End Sub
      Function GetVirtualHopper(index As Integer) As VirtualHopper
         Return If(VirtualHoppers.Count = 0 OrElse VirtualHoppers.Count <= index, Nothing, VirtualHoppers(index))
      End Function
   End Class
   ''' <summary>
   ''' One channel's settings as a grid row; its string properties hold exactly the combo item
   ''' texts, which the Encode and Determine methods map to and from the EEPROM byte.
   ''' </summary>
   Public Class VirtualHopper
      Sub New()

      End Sub
      ''' <summary>
      ''' Starts a row with defaults that match the combo items and the fallback keys the loaders
      ''' use; the loaders then overwrite what they read.
      ''' </summary>
      Sub New(channel As Integer, hostDevice As SharedEnums.DEVICE_CODE)
         _hostDevice = hostDevice
         ' The underscore names are the auto-properties' backing fields, which is how the
         ' read-only Channel gets set here and in ChangeChannel.
         _channel = channel
         _address = 3
         _route = "Hopper"
         _denomination = "XX 0.00"
         _security = "None"
         _EncryptionMode = "No Encryption, 8 Bit Checksum"
         _bnvKey = "123456"
         _desKey = "1032547698BADCFE"
         _pin = "00000000"
      End Sub
      Private _hostDevice As SharedEnums.DEVICE_CODE
      ReadOnly Property Channel As Integer
      Property Address As Integer
      Property Denomination As String
      Property Route As String
      Property Security As String
      Property EncryptionMode As String
      Property BNVKey As String
      Property DESKey As String
      Property Pin As String

      ''' <summary>
      ''' Only an NV11 host lets the channel move, since there the single hopper follows the note
      ''' picked in cmbNoteValue; on other hosts the call does nothing.
      ''' </summary>
      Sub ChangeChannel(newChannel As Integer)
         If CommonMethods.IsNV11(_hostDevice) Then _Channel = newChannel
      End Sub

   End Class

#End Region


#Region "Fields & Properties"
   ''' <summary>
   ''' Created once in the constructor and never replaced, so the grid binding made there stays
   ''' valid.
   ''' </summary>
   Private _cc1options As CC1Options
   ''' <summary>
   ''' Set when saving starts so that entering a combo cell no longer drops its list open.
   ''' </summary>
   Private _stopDropDownCellExpanding As Boolean
#End Region

#Region "Methods"

   Public Sub New()

      ' This call is required by the designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      _cc1options = New CC1Options()
      ' Without this the grid would add a column for every public property of VirtualHopper; only
      ' the designer columns and the two key columns below are wanted.
      dgvVirtualHopper.AutoGenerateColumns = False
      dgvVirtualHopper.DataSource = _cc1options.VirtualHoppers

      dgvcolRoute.Items.AddRange(New Object() {"Hopper", "Cashbox"})
      ' Items are the exact strings DetermineSecurityType returns; a cell value not in the list
      ' makes the combo cell raise DataError, which OnDGVDataError swallows.
      dgvcolSecurity.Items.AddRange(New Object() {"None", "Level 1", "CMF 1-1"})
      ' NV200 FTree devices are not offered CMF 1-2 or DES.
      If Not CommonMethods.IsNV200FTree(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode) Then
         dgvcolSecurity.Items.AddRange(New Object() {"CMF 1-2", "DES"})
      End If
      dgvcolEncryption.Items.AddRange(New Object() {"No Encryption, 8 Bit Checksum", "No Encryption, 16 Bit Checksum", "Encrypted with 16 Bit Checksum"})

      ' MaxInputLength 6 and 16 match the six BNV digits and sixteen DES hex characters that
      ' VerifyKeyLengths checks.
      dgvVirtualHopper.Columns.Add(New ZALTARO_Interface.DataGridViewPasswordTextBoxColumn() With {.Name = "BNV Key", .DataPropertyName = "BNVKey", .CellTemplate = New ZALTARO_Interface.DataGridViewPasswordTextBoxCell() With {.MaxInputLength = 6}, .SortMode = DataGridViewColumnSortMode.NotSortable, .Width = 70})
      dgvVirtualHopper.Columns.Add(New ZALTARO_Interface.DataGridViewPasswordTextBoxColumn() With {.Name = "DES Key", .DataPropertyName = "DESKey", .CellTemplate = New ZALTARO_Interface.DataGridViewPasswordTextBoxCell() With {.MaxInputLength = 16}, .SortMode = DataGridViewColumnSortMode.NotSortable, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
      ' Without internal access both key columns are masked with '*' and made read-only, so loaded
      ' keys are saved back unchanged but cannot be edited.
      If Not My.Settings.canAccessInternal Then
         For Each col As DataGridViewColumn In dgvVirtualHopper.Columns
            If IsKeySettingColumn(col) Then
               ' The template is taken, changed and set back so that cells made from it inherit
               ' the password character.
               Dim template = CType(col.CellTemplate, ZALTARO_Interface.DataGridViewPasswordTextBoxCell)
               template.PasswordChar = "*"c
               col.CellTemplate = template
               col.ReadOnly = True
            End If
         Next
      End If
      dgvVirtualHopper.DoubleBuffer(True)
   End Sub
   ''' <summary>
   ''' Hides every grid row at or after index HighestChannel; e.g. seven hoppers with HighestChannel
   ''' 5 hide rows 5 and 6. Hidden hoppers stay in the list and are still written to EEPROM on save.
   ''' </summary>
   Private Sub HideUnusedRows()
      ' Called from the thread-pool callback in OnFormShown, so it reruns itself on the UI thread
      ' before touching rows.
      If InvokeRequired Then
         Me.Invoke(Sub() HideUnusedRows())
      Else
         ' The outer loop only finds the first index at or past HighestChannel; the inner loop
         ' hides that row and every later one, after which Exit For ends the search.
         For row As Integer = 0 To _cc1options.VirtualHoppers.Count - 1
            If row >= ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel Then
               For Each dataRow As DataGridViewRow In dgvVirtualHopper.Rows
                  If dataRow.Index >= row Then
                     dataRow.Visible = False
                  End If
               Next
               Exit For
            End If
         Next
      End If
   End Sub
   ''' <summary>
   ''' NV11 only: fills the note list, selects the stored NoteChannelID and swaps the Route column
   ''' for the note combo.
   ''' </summary>
   Private Sub SetupForNoteFloat()
      If InvokeRequired Then
         Me.Invoke(Sub() SetupForNoteFloat())
      Else
         Dim datasetConfig = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset
         ' "None" at index 0 shifts every channel up by one, so combo index n is channel index
         ' n-1, the NoteChannelID convention.
         cmbNoteValue.Items.Add("None")
         For channelIndex As Integer = 0 To datasetConfig.HighestChannel - 1
            cmbNoteValue.Items.Add(GetChannelDenomination(channelIndex))
         Next
         ' The list holds HighestChannel + 1 items, so any ID up to HighestChannel is a valid
         ' index; larger falls back to "None". Setting SelectedIndex raises
         ' cmbNoteValue_SelectedIndexChanged, which rewrites the first hopper's denomination and
         ' channel.
         If _cc1options.NoteChannelID <= ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel Then
            cmbNoteValue.SelectedIndex = _cc1options.NoteChannelID
         Else
            cmbNoteValue.SelectedIndex = 0
         End If
         dgvcolRoute.Visible = False
         lblNoteValue.Visible = True
         cmbNoteValue.Visible = True
      End If
   End Sub
   ''' <summary>
   ''' Reads the single-hopper record from page 23 in the layout UpdateNV9FTCC1Options writes:
   ''' marker at 32, note channel at 33, two fixed bytes, address at 36, security/encryption byte at
   ''' 37, six BNV key bytes at 38 and eight DES key bytes at 44.
   ''' </summary>
   Private Sub GetNV11Data()
      If InvokeRequired Then
         Me.Invoke(Sub() GetNV11Data())
      Else
         Dim cc1NV11data = ReadEEData(23)
         If cc1NV11data.Length = 0 Then
            Me.Close()
            Return
         End If
         Dim virtualHopper As New VirtualHopper(1, ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode)
         ' &HFC at offset 32 is the marker UpdateNV9FTCC1Options writes; without it the page
         ' counts as unset and defaults are used, note channel 2 and address 3.
         If cc1NV11data(32) = &HFC Then
            _cc1options.NoteChannelID = cc1NV11data(33)
            ' This denomination is replaced once SetupForNoteFloat selects a note.
            virtualHopper.Denomination = GetChannelDenomination(0)
            virtualHopper.Address = cc1NV11data(36)
            virtualHopper.Route = GetChannelRouteFromDevice(0)
            virtualHopper.Security = DetermineSecurityType(cc1NV11data(37))
            virtualHopper.EncryptionMode = DetermineEncryptionType(cc1NV11data(37))
            virtualHopper.BNVKey = GetBNVKey(cc1NV11data, 38)
            virtualHopper.DESKey = GetDESKey(cc1NV11data, 44)
         Else
            _cc1options.NoteChannelID = 2
            virtualHopper.Address = 3
            virtualHopper.Route = GetChannelRouteFromDevice(0)
            virtualHopper.Security = DetermineSecurityType(0)
            virtualHopper.EncryptionMode = DetermineEncryptionType(0)
            virtualHopper.BNVKey = "123456"
            virtualHopper.DESKey = "1032547698BADCFE"
         End If
         _cc1options.CreateVirtualHopper(virtualHopper)
      End If
   End Sub
   ''' <summary>
   ''' Joins pages 14 and 15 into one 128-byte image of seven 16-byte records at offsets 0, 16 … 96:
   ''' address, security/encryption byte, six BNV key bytes, eight DES key bytes.
   ''' </summary>
   Private Sub GetSPOData()
      If InvokeRequired Then
         Me.Invoke(Sub() GetSPOData())
      Else
         Dim cc1SPOdata As New List(Of Byte)
         cc1SPOdata.AddRange(ReadEEData(14))
         cc1SPOdata.AddRange(ReadEEData(15))
         Dim spoDataBytes = cc1SPOdata.ToArray
         ' A failed read of either page adds no bytes, so anything but 128 means incomplete data
         ' and the dialog closes.
         If spoDataBytes.Length <> 128 Then
            Me.Close()
            Return
         End If
         Dim virtualHopper As VirtualHopper
         ' &HD8 at offset &H7F is the marker UpdateNV200CC1Options writes as byte 63 of its second
         ' page: 64 + 63 = 127.
         If spoDataBytes(&H7F) = &HD8 Then
            Dim x As Integer = 0
            For chanId As Integer = 0 To 6
               virtualHopper = New VirtualHopper(chanId + 1, ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode)
               virtualHopper.Denomination = GetChannelDenomination(chanId)
               virtualHopper.Address = spoDataBytes(x + 0)
               ' Route comes from the address here, not from the device, by the same rule as
               ' editing: address 0 means cashbox.
               virtualHopper.Route = If(virtualHopper.Address > 0, "Hopper", "Cashbox")
               virtualHopper.Security = DetermineSecurityType(spoDataBytes(x + 1))
               virtualHopper.EncryptionMode = DetermineEncryptionType(spoDataBytes(x + 1))
               virtualHopper.BNVKey = GetBNVKey(spoDataBytes, x + 2)
               virtualHopper.DESKey = GetDESKey(spoDataBytes, x + 8)
               _cc1options.CreateVirtualHopper(virtualHopper)
               ' Records are 16 bytes apart, so chanId 2 starts at offset 32.
               x += 16
            Next
         Else

            ' Unset data gets defaults: the first two channels go to hoppers at addresses 3 and 4,
            ' the rest to the cashbox with address 0.
            For chanId As Integer = 0 To 6
               virtualHopper = New VirtualHopper(chanId + 1, ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode)
               virtualHopper.Denomination = GetChannelDenomination(chanId)
               If chanId = 0 Or chanId = 1 Then
                  virtualHopper.Address = If(chanId = 0, 3, 4)
                  virtualHopper.Route = "Hopper"
               Else
                  virtualHopper.Address = 0
                  virtualHopper.Route = "Cashbox"
               End If
               virtualHopper.Security = "None"
               virtualHopper.EncryptionMode = "No Encryption, 8 Bit Checksum"
               virtualHopper.BNVKey = "123456"
               virtualHopper.DESKey = "1032547698BADCFE"
               _cc1options.CreateVirtualHopper(virtualHopper)
            Next
         End If
      End If
   End Sub
   ''' <summary>
   ''' Joins pages 8 to 11 into one 256-byte image of eight 32-byte records: address,
   ''' security/encryption byte, BNV key at +2, DES key at +8 and a four-byte PIN at +16.
   ''' </summary>
   Private Sub GetSH3Data()
      If InvokeRequired Then
         Me.Invoke(Sub() GetSH3Data())
      Else
         Dim sh3Data As New List(Of Byte)
         For page As Integer = 8 To 11
            sh3Data.AddRange(ReadEEData(CType(page, Byte)))
         Next
         Dim sh3DataArray = sh3Data.ToArray
         ' Four 64-byte pages give 256; a failed page read adds no bytes and so closes the dialog.
         If sh3DataArray.Length <> 256 Then
            Me.Close()
            Return
         End If
         Dim idx As Integer = 0
         For chanId As Integer = 0 To 7
            Dim virtualHopper As New VirtualHopper(chanId + 1, ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode)
            virtualHopper.Denomination = GetChannelDenomination(chanId)
            virtualHopper.Address = sh3DataArray(idx + 0)
            virtualHopper.Route = GetChannelRouteFromDevice(chanId)
            virtualHopper.Security = DetermineSecurityType(sh3DataArray(idx + 1))
            virtualHopper.EncryptionMode = DetermineEncryptionType(sh3DataArray(idx + 1))
            virtualHopper.BNVKey = GetBNVKey(sh3DataArray, idx + 2)
            virtualHopper.DESKey = GetDESKey(sh3DataArray, idx + 8)
            virtualHopper.Pin = GetPin(sh3DataArray, idx + 16)
            _cc1options.CreateVirtualHopper(virtualHopper)
            ' chanId 4 starts at 4 * 32 = 128, the first byte of page 10.
            idx += 32
         Next
      End If
   End Sub

   ''' <summary>
   ''' Writes one EEPROM page, as ReadEEData reads it: 0x30, 5, EEPROM, WRITE_DATA, the page, the data.
   ''' True when the device answers CMD_OK.
   ''' </summary>
   Private Function WriteEEData(page As Byte, data As Byte()) As Boolean
      Dim response = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SendEXPCommand_MULTDIM(SharedEnumsComs.SSP_EXP_COMMAND.EEPROM, SharedEnumsComs.SSP_EXP_COMMAND.WRITE_DATA, {page}.Concat(data).ToArray(), False)
      Dim result As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())
      ' A Nothing response becomes a default pair, so the Key test below runs without a null
      ' check.
      result = If(response Is Nothing, New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()), CType(response, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())))
      Return result.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK
   End Function
   ''' <summary>
   ''' Patches only bytes 32 to 51 of the page read back, so every other byte goes back unchanged.
   ''' Needs at least one hopper and keys already passed by VerifyKeyLengths, since the conversions
   ''' below throw on non-digit or non-hex text.
   ''' </summary>
   Private Function UpdateNV9FTCC1Options() As Boolean
      Dim cc1NV9data = ReadEEData(VMShared.VM_Shared.VMConstants.E2_CC1OPTION_NV9_STARTPAGE)
      If cc1NV9data.Length = 0 Then Return False
      Dim virtualHopper = _cc1options.VirtualHoppers(0)
      ' The marker tells GetNV11Data the record is set; bytes 34 and 35 get fixed values.
      cc1NV9data(32) = &HFC
      cc1NV9data(33) = CType(_cc1options.NoteChannelID, Byte)
      cc1NV9data(34) = &H64
      cc1NV9data(35) = &H0
      cc1NV9data(36) = CType(virtualHopper.Address, Byte)
      cc1NV9data(37) = EncodeSecurityAndEncryption(virtualHopper)
      Dim bnvKeyString = virtualHopper.BNVKey
      Dim desKeyString = virtualHopper.DESKey
      For bnvIndex As Integer = 0 To 5
         ' Each key character becomes one byte holding its digit value, e.g. "405" gives bytes 4,
         ' 0, 5; GetBNVKey reverses this with CStr on each byte.
         cc1NV9data(38 + bnvIndex) = CByte(CStr(bnvKeyString(bnvIndex)))
      Next
      For desIndex As Integer = 0 To 7
         ' Each pair of hex characters becomes one byte, e.g. "0A" gives 10; GetDESKey reverses
         ' this with Hex.
         cc1NV9data(44 + desIndex) = Convert.ToByte(desKeyString.Substring(desIndex * 2, 2), 16)
      Next
      If Not WriteEEData(VMShared.VM_Shared.VMConstants.E2_CC1OPTION_NV9_STARTPAGE, cc1NV9data) Then Return False
      ' The route is not part of this record, so channel 0's route is set on the device by SSP.
      SetRouteBySSP(0)
      Return True
   End Function
   ''' <summary>
   ''' Page 0 holds hoppers 0 to 3 and page 1 hoppers 4 to 6, each as a 16-byte record at chanId *
   ''' 16. A page is written before the next is read, so a failure on page 1 leaves page 0 already
   ''' written.
   ''' </summary>
   Private Function UpdateNV200CC1Options() As Boolean
      For pageId As Integer = 0 To 1
         Dim cc1NV200data = ReadEEData(CType(VMShared.VM_Shared.VMConstants.E2_CC1OPTION_NV200_STARTPAGE + pageId, Byte))
         If cc1NV200data.Length = 0 Then Return False
         ' Loop bounds are inclusive, so 3 gives four channels and 2 gives three: seven in all,
         ' the count GetSPOData loads.
         Dim numOfChannels = If(pageId = 0, 3, 2)
         For chanId As Integer = 0 To numOfChannels
            ' pageId * 4 + chanId maps page 1, chanId 2 to hopper 6.
            Dim virtualHopper = _cc1options.VirtualHoppers(pageId * 4 + chanId)
            cc1NV200data(chanId * 16 + 0) = CType(virtualHopper.Address, Byte)
            cc1NV200data(chanId * 16 + 1) = EncodeSecurityAndEncryption(virtualHopper)
            Dim bnvKeyString = virtualHopper.BNVKey
            Dim desKeyString = virtualHopper.DESKey
            For bnvIndex As Integer = 0 To 5
               cc1NV200data(chanId * 16 + 2 + bnvIndex) = CByte(CStr(bnvKeyString(bnvIndex)))
            Next
            For desIndex As Integer = 0 To 7
               cc1NV200data(chanId * 16 + 8 + desIndex) = Convert.ToByte(desKeyString.Substring(desIndex * 2, 2), 16)
            Next
         Next
         ' GetSPOData reads this marker back at offset 127 of the joined pages.
         If pageId = 1 Then cc1NV200data(63) = &HD8
         If Not WriteEEData(CType(VMShared.VM_Shared.VMConstants.E2_CC1OPTION_NV200_STARTPAGE + pageId, Byte), cc1NV200data) Then Return False
      Next
      'just set the routes by SSP command for now... avoids complication over hopper type
      For x As Integer = 0 To 6
         ' Routes go only to channels the device has; rows beyond HighestChannel are written to
         ' EEPROM but not routed.
         If x < ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel Then SetRouteBySSP(x)
      Next
      Return True
   End Function
   ''' <summary>
   ''' Like the NV200 path but with two 32-byte records per page over four pages, eight hoppers in
   ''' all, and the PIN written at +16.
   ''' </summary>
   Private Function UpdateSH3CC1Options() As Boolean
      For pageId As Integer = 0 To 3
         Dim cc1SH3data = ReadEEData(CType(VMShared.VM_Shared.VMConstants.E2_CC1OPTION_SH3_STARTPAGE + pageId, Byte))
         If cc1SH3data.Length = 0 Then Return False
         For chanId As Integer = 0 To 1
            ' pageId * 2 + chanId, so page 3, chanId 1 is hopper 7, the last one GetSH3Data loads.
            Dim virtualHopper = _cc1options.VirtualHoppers(pageId * 2 + chanId)
            cc1SH3data(chanId * 32 + 0) = CType(virtualHopper.Address, Byte)
            cc1SH3data(chanId * 32 + 1) = EncodeSecurityAndEncryption(virtualHopper)
            Dim bnvKeyString = virtualHopper.BNVKey
            Dim desKeyString = virtualHopper.DESKey
            For bnvIndex As Integer = 0 To 5
               cc1SH3data(chanId * 32 + 2 + bnvIndex) = CByte(CStr(bnvKeyString(bnvIndex)))
            Next
            For desIndex As Integer = 0 To 7
               cc1SH3data(chanId * 32 + 8 + desIndex) = Convert.ToByte(desKeyString.Substring(desIndex * 2, 2), 16)
            Next
            For pinIndex As Integer = 0 To 3
               ' Each pair of hex characters that GetPin made becomes one byte again.
               cc1SH3data(chanId * 32 + 16 + pinIndex) = Convert.ToByte(virtualHopper.Pin.Substring(pinIndex * 2, 2), 16)
            Next
         Next
         If Not WriteEEData(CType(VMShared.VM_Shared.VMConstants.E2_CC1OPTION_SH3_STARTPAGE + pageId, Byte), cc1SH3data) Then Return False
      Next
      'just set the routes by SSP command for now... avoids complication over hopper type
      For x As Integer = 0 To 7
         If x < ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel Then SetRouteBySSP(x)
      Next
      Return True
   End Function
   ''' <summary>
   ''' Sends a route change for one channel with that channel's value and currency code from the
   ''' dataset; on success it updates the device's Route text, which GetChannelRouteFromDevice
   ''' reads.
   ''' </summary>
   Private Sub SetRouteBySSP(channelIndex As Integer)
      Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
      ' Any Route other than "Hopper" is sent as cashbox.
      Dim routeNewValue = CType(If(_cc1options.VirtualHoppers(channelIndex).Route = "Hopper", SSPDevice.PAYOUT_ROUTE.PAYOUT, SSPDevice.PAYOUT_ROUTE.CASHBOX), Byte)
      Dim value = device.DeviceDataset.ChannelValues(channelIndex)
      Dim currencyCode = device.DeviceDataset.ChannelCodes(channelIndex)
      Dim response = device.SetRoute(CType(routeNewValue, SSPDevice.PAYOUT_ROUTE), CType(value, UInteger), currencyCode)
      Dim result As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())
      result = If(response Is Nothing, New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()), CType(response, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())))
      If result.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
         ' The cached text follows the byte that was sent; GetChannelRouteFromDevice treats every
         ' text but "Cashbox" as a hopper.
         device.Route(channelIndex) = If(routeNewValue = 0, "Payout", "Cashbox")
      End If
      device = Nothing
   End Sub

   Private Sub ResetDevice()
      Dim autoEvent As New System.Threading.AutoResetEvent(False)
      Dim waitTime As New Timers.Timer()
      AddHandler waitTime.Elapsed, Sub()
                                      waitTime.Stop()
                                      autoEvent.Set()
                                   End Sub
      ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.ResetDevice()
      waitTime.Start()
      autoEvent.WaitOne()
      'now do a setup request to figure out a few things as well as do the key exchange
      ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DoDeviceKeyExchange()
      Invoke(Sub() Me.Close())
   End Sub

   ''' <summary>
   ''' Finds the two key columns by bound property, not by name or position.
   ''' </summary>
   Private Function IsKeySettingColumn(column As DataGridViewColumn) As Boolean
      Return (column.DataPropertyName = "BNVKey") OrElse (column.DataPropertyName = "DESKey")
   End Function
   Private Function UserCanChangeKeys() As Boolean
      Dim userCan = False
      If Not CommonMethods.IsNV11(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode) Then userCan = My.Settings.canAccessInternal
      Return userCan
   End Function
   ''' <summary>
   ''' Finds the lowest free hopper address from 3 upward, leaving out the row being edited and
   ''' cashbox rows (address 0). Example: other rows use 3, 4 and 6; prevAddress steps 2 to 3 to 4,
   ''' then 6 is not 5, so 5 is returned. With no other hopper addresses it returns 3.
   ''' </summary>
   Private Function GetNextAvailableAddress(currentSelectedChannel As Integer) As Integer
      Dim addresses As New List(Of Integer)
      For Each hopper In _cc1options.VirtualHoppers
         If hopper.Channel <> currentSelectedChannel AndAlso hopper.Address > 0 Then
            addresses.Add(hopper.Address)
         End If
      Next
      addresses.Sort()
      Dim addressQueue As New Queue(Of Integer)
      For Each address In addresses
         addressQueue.Enqueue(address)
      Next
      Dim prevAddress As Integer = 2
      While addressQueue.Count > 0 AndAlso CInt(prevAddress + 1) = addressQueue.Peek
         prevAddress = addressQueue.Dequeue
         If addressQueue.Count = 0 Then Exit While
      End While
      Return prevAddress + 1
   End Function
   ''' <summary>
   ''' Channels past the device's last one count as cashbox; otherwise any Route text but "Cashbox"
   ''' counts as a hopper.
   ''' </summary>
   Private Function GetChannelRouteFromDevice(channel As Integer) As String
      Dim routeValue = "Cashbox"
      If channel <= ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel - 1 Then
         routeValue = If(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.Route(channel) = "Cashbox", "Cashbox", "Hopper")
      End If
      Return routeValue
   End Function
   ''' <summary>
   ''' "Unused" past the last channel, otherwise the currency's two-letter code and the formatted
   ''' value, the text shown in the grid and the note combo.
   ''' </summary>
   Private Function GetChannelDenomination(channel As Integer) As String
      Dim denominationValue As String = "Unused"
      If channel <= ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel - 1 Then
         Dim currencyInfo As New ISOCurrency.CurrencyInfo(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelCodes(channel))
         Dim denomValue = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelValues(channel)
         Dim formattedDenom As String = ISOCurrency.CurrencyInfo.FormatDenomination(currencyInfo, denomValue)
         denominationValue = String.Format("{0} {1}", currencyInfo.TwoLetterCode, formattedDenom)
      End If
      Return denominationValue
   End Function
   ''' <summary>
   ''' Turns six digit-value bytes into text by appending each byte's decimal form; when the first
   ''' byte is &amp;HFF the bytes 1 to 6 are used instead, giving "123456".
   ''' </summary>
   Private Function GetBNVKey(data As Byte(), startIndex As Integer) As String
      Dim bnvKeyStr = ""
      Dim bnvKeyBytes As New List(Of Byte)
      If data(startIndex) = &HFF Then
         bnvKeyBytes.AddRange(New Byte() {1, 2, 3, 4, 5, 6})
      Else
         For x As Integer = 0 To 5
            bnvKeyBytes.Add(data(startIndex + x))
         Next
      End If
      For Each bnvByte In bnvKeyBytes
         bnvKeyStr &= CStr(bnvByte)
      Next
      Return bnvKeyStr
   End Function
   ''' <summary>
   ''' Eight bytes become sixteen uppercase hex characters, two per byte with a leading zero where
   ''' needed, e.g. 10 gives "0A".
   ''' </summary>
   Private Function GetDESKey(data As Byte(), startIndex As Integer) As String
      Dim desKeyHexString = ""
      Dim desKeyBytes As New List(Of Byte)
      For x As Integer = 0 To 7
         desKeyBytes.Add(data(startIndex + x))
      Next
      For Each desByte In desKeyBytes
         desKeyHexString &= Hex(desByte).PadLeft(2, "0"c)
      Next
      Return desKeyHexString
   End Function
   Private Function GetPin(data As Byte(), startIndex As Integer) As String
      Dim pinStr = ""
      Dim pinBytes As New List(Of Byte)
      For x As Integer = 0 To 3
         pinBytes.Add(data(startIndex + x))
      Next
      For Each pin In pinBytes
         ' Two hex characters per byte, as for the DES key, so an unset &HFF byte is written back
         ' unchanged.
         pinStr &= Hex(pin).PadLeft(2, "0"c)
      Next
      Return pinStr
   End Function
   ''' <summary>
   ''' Only bits &amp;H40 and &amp;H04 count; the same byte carries the security bits, which
   ''' DetermineSecurityType masks out. Any other pattern, such as &amp;H04 alone, returns an empty
   ''' string.
   ''' </summary>
   Private Function DetermineEncryptionType(encryptionByte As Byte) As String
      Dim encryptionMode = ""
      Select Case encryptionByte And &H44
         Case 0
            encryptionMode = "No Encryption, 8 Bit Checksum"
         Case &H40
            encryptionMode = "No Encryption, 16 Bit Checksum"
         Case &H44
            encryptionMode = "Encrypted with 16 Bit Checksum"
      End Select
      Return encryptionMode
   End Function
   ''' <summary>
   ''' &amp;HBB clears the encryption bits &amp;H04 and &amp;H40, so a byte of &amp;H48 decodes to
   ''' DES here and to "No Encryption, 16 Bit Checksum" in DetermineEncryptionType. A value matching
   ''' no case returns an empty string.
   ''' </summary>
   Private Function DetermineSecurityType(securityByte As Byte) As String
      Dim securityTypeStr = ""
      Select Case securityByte And &HBB
         Case &H0
            securityTypeStr = "None"
         Case &H1
            securityTypeStr = "Level 1"
         Case &H2
            securityTypeStr = "CMF 1-1"
         Case &H8
            securityTypeStr = "DES"
         Case &H10
            securityTypeStr = "CMF 1-2"
      End Select
      Return securityTypeStr
   End Function
   ''' <summary>
   ''' Inverse of DetermineEncryptionType; unknown text falls back to 0, the 8-bit checksum mode.
   ''' </summary>
   Private Function EncodeEncryptionType(encryptionType As String) As Byte
      Dim encryptionByte As Byte = 0
      Select Case encryptionType
         Case "No Encryption, 8 Bit Checksum"
            encryptionByte = 0
         Case "No Encryption, 16 Bit Checksum"
            encryptionByte = &H40
         Case "Encrypted with 16 Bit Checksum"
            encryptionByte = &H44
         Case Else
            encryptionByte = 0
      End Select
      Return encryptionByte
   End Function
   ''' <summary>
   ''' Inverse of DetermineSecurityType; unknown or empty text becomes 0, the value for "None".
   ''' </summary>
   Private Function EncodeSecurityType(securityType As String) As Byte
      Dim securityByte As Byte = 0
      Select Case securityType
         Case "None"
            securityByte = &H0
         Case "Level 1"
            securityByte = &H1
         Case "CMF 1-1"
            securityByte = &H2
         Case "DES"
            securityByte = &H8
         Case "CMF 1-2"
            securityByte = &H10
         Case Else
            securityByte = 0
      End Select
      Return securityByte
   End Function
   ''' <summary>
   ''' Returns one EEPROM page's data, or an empty array when the read fails.
   ''' </summary>
   Private Function ReadEEData(page As Byte) As Byte()
      Dim device = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
      Dim data(-1) As Byte
      ' A response other than CMD_OK returns an empty array, which callers check before indexing.
      Dim response = device.ReadDataEXP(SharedEnumsComs.SSP_EXP_COMMAND.EEPROM, page)
      Dim readCc1QR As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())
      ' A Nothing response becomes a default pair, so the Key test runs without a null check.
      readCc1QR = If(response Is Nothing, New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()), CType(response, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())))
      If readCc1QR.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
         ' The reply's data comes with the response code (the device's own command is not the one sent).
         data = readCc1QR.Value
      End If
      Return data
   End Function
   ''' <summary>
   ''' Returns the first channel whose key does not start with 6 decimal digits (BNV) or 16 hex
   ''' digits (DES), the characters the Update methods convert, or Nothing when all pass.
   ''' </summary>
   Private Function VerifyKeyLengths() As Tuple(Of Integer, String)
      For Each virtualHopper In _cc1options.VirtualHoppers
         Dim subStr = ""
         If Not System.Text.RegularExpressions.Regex.IsMatch(virtualHopper.BNVKey, "^[0-9]{6}") Then
            subStr &= "BNV"
         End If
         If Not System.Text.RegularExpressions.Regex.IsMatch(virtualHopper.DESKey, "^[0-9A-Fa-f]{16}") Then
            ' Both failing gives "BNV and DES", whose length tells btnSaveOptions_Click to use the
            ' plural.
            subStr &= If(subStr = "", "DES", " and DES")
         End If
         If subStr <> "" Then
            Return New Tuple(Of Integer, String)(virtualHopper.Channel, subStr)
         End If
      Next
      Return Nothing
   End Function
   ''' <summary>
   ''' Security and encryption use separate bits, so Or joins them into one byte; e.g. DES
   ''' (&amp;H08) with "Encrypted with 16 Bit Checksum" (&amp;H44) gives &amp;H4C.
   ''' </summary>
   Private Function EncodeSecurityAndEncryption(virtualHopper As VirtualHopper) As Byte
      Return CType(EncodeSecurityType(virtualHopper.Security) Or EncodeEncryptionType(virtualHopper.EncryptionMode), Byte)
   End Function
#End Region

#Region "EventHandlers"


   ''' <summary>
   ''' Loading runs on a thread-pool thread after a 500 ms pause; each loader switches to the UI
   ''' thread itself. A device matching none of the three checks loads no rows.
   ''' </summary>
   Private Sub OnFormShown(sender As Object, e As EventArgs) Handles Me.Shown
      Threading.ThreadPool.QueueUserWorkItem(Sub()
                                                System.Threading.Thread.Sleep(500)
                                                Dim acceptor = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode
                                                If CommonMethods.IsNV11(acceptor) Then
                                                   GetNV11Data()
                                                   ' No hopper means the read failed and the dialog closed.
                                                   If _cc1options.VirtualHoppers.Count > 0 Then SetupForNoteFloat()
                                                ElseIf CommonMethods.IsPayout(acceptor) Then
                                                   GetSPOData()
                                                ElseIf CommonMethods.IsDevice(acceptor, SharedEnums.ISDEVICE.SH3) Then
                                                   GetSH3Data()
                                                End If
                                                HideUnusedRows()
                                             End Sub)
   End Sub

   ''' <summary>
   ''' Begins editing on entering any cell so one click is enough, and opens a combo cell's list at
   ''' once unless a save has started.
   ''' </summary>
   Private Sub OnDGVOptionsSelect(sender As Object, e As DataGridViewCellEventArgs) Handles dgvVirtualHopper.CellEnter
      dgvVirtualHopper.BeginEdit(False)
      If TypeOf dgvVirtualHopper.Rows(e.RowIndex).Cells(e.ColumnIndex).OwningColumn Is DataGridViewComboBoxColumn AndAlso
         dgvVirtualHopper.EditingControl IsNot Nothing Then
         If dgvVirtualHopper.EditingControl.GetType Is GetType(DataGridViewComboBoxEditingControl) Then
            DirectCast(dgvVirtualHopper.EditingControl, DataGridViewComboBoxEditingControl).DroppedDown = Not _stopDropDownCellExpanding
         End If
      End If
   End Sub
   ''' <summary>
   ''' Keeps Address and Route in step while the user edits: a positive address makes the route
   ''' Hopper and zero makes it Cashbox; choosing Cashbox sets address 0 and choosing Hopper takes
   ''' GetNextAvailableAddress.
   ''' </summary>
   Private Sub OnDGVOptionChanged(sender As Object, e As EventArgs) Handles dgvVirtualHopper.CurrentCellDirtyStateChanged
      Dim currentCell = dgvVirtualHopper.CurrentCell
      If dgvVirtualHopper.EditingControl IsNot Nothing AndAlso
         currentCell.ColumnIndex >= 0 Then
         Dim editValue = currentCell.EditedFormattedValue
         If currentCell.OwningColumn.DataPropertyName = "Address" AndAlso IsNumeric(editValue) Then
            ' Cells(3) is taken as Route and Cells(2) as Address, so reordering the designer
            ' columns breaks this pairing; CommitEdit pushes the edit into the bound hopper at
            ' once.
            dgvVirtualHopper.Rows(currentCell.RowIndex).Cells(3).Value = If(CInt(editValue) > 0, "Hopper", "Cashbox")
            dgvVirtualHopper.CommitEdit(DataGridViewDataErrorContexts.Commit)
         ElseIf currentCell.OwningColumn.DataPropertyName = "Route" Then
            ' RowIndex + 1 is the row's Channel as the loaders number them, so the row's own
            ' address is left out of the search.
            dgvVirtualHopper.Rows(currentCell.RowIndex).Cells(2).Value = If(CStr(editValue) = "Cashbox", 0, GetNextAvailableAddress(currentCell.RowIndex + 1))
            dgvVirtualHopper.CommitEdit(DataGridViewDataErrorContexts.Commit)
         End If
      End If
   End Sub
   Private Sub OnDGVDataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvVirtualHopper.DataError
      ' Bad edits, such as text in Address, and values missing from a combo's items are ignored
      ' instead of going to the grid's default error handling.
      e.ThrowException = False
   End Sub
   ''' <summary>
   ''' The combo only has items after SetupForNoteFloat, which runs only once the NV11 loader has
   ''' made the first hopper. The picked note text becomes that hopper's denomination and, on NV11,
   ''' its channel; ResetBindings refreshes the grid, since the hopper does not report the change
   ''' itself.
   ''' </summary>
   Private Sub cmbNoteValue_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbNoteValue.SelectedIndexChanged
      _cc1options.NoteChannelID = cmbNoteValue.SelectedIndex
      _cc1options.VirtualHoppers(0).Denomination = CStr(cmbNoteValue.SelectedItem)
      _cc1options.VirtualHoppers(0).ChangeChannel(_cc1options.NoteChannelID)
      _cc1options.VirtualHoppers.ResetBindings()
   End Sub
   Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
      Me.Close()
   End Sub

   ''' <summary>
   ''' Keys are checked first so the byte conversions in the Update methods cannot fail on bad text;
   ''' after that the dialog closes whether or not the write worked.
   ''' </summary>
   Private Sub btnSaveOptions_Click(sender As Object, e As EventArgs) Handles btnSaveOptions.Click
      Dim keyResult = VerifyKeyLengths()
      If keyResult Is Nothing Then
         _stopDropDownCellExpanding = True
         btnCancel.Enabled = False
         btnSaveOptions.Enabled = False
         Threading.Thread.Sleep(500)
         lblStatus.Visible = True
         Dim deviceCode = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode
         Dim saved As Boolean = True
         ' Select Case True runs only the first matching check; a device matching none leaves
         ' saved True and closes without writing.
         Select Case True
            Case CommonMethods.IsNV9FTree(deviceCode)
               saved = UpdateNV9FTCC1Options()
            Case CommonMethods.IsNV200FTree(deviceCode)
               saved = UpdateNV200CC1Options()
            Case CommonMethods.IsDevice(deviceCode, SharedEnums.ISDEVICE.SH3)
               saved = UpdateSH3CC1Options()
         End Select
         If Not saved Then MessageBox.Show("Failed to send CC1 EEPROM settings", "Failed to apply settings", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Me.Close()
      Else
         ' Item2 is "BNV", "DES" or "BNV and DES"; length 3 means one key and gives "key … is",
         ' otherwise "keys … are".
         MessageBox.Show(String.Format("The {0} key{1} set for Channel {2} {3} not valid. BNV Key must be 6 decimal digits (0-9) and DES Key must be 16 hex digits (0-F).",
                                       keyResult.Item2,
                                       If(keyResult.Item2.Length = 3, "", "s"),
                                       keyResult.Item1,
                                       If(keyResult.Item2.Length = 3, "is", "are")), "Invalid Key(s)", MessageBoxButtons.OK)
      End If
   End Sub


#End Region

End Class

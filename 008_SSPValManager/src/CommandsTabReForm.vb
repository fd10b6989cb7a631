' Provides a command console tab that loads the device protocol's command list from a
' configuration file, lets the user fill hex parameter boxes, and sends the chosen command to the
' attached device, logging the TX and RX packets. Loading is queued on the thread pool and then
' re-invokes itself on the UI thread. The full, sorted list stays in _originalCommandData, and the
' grid binds to _viewedCommandData, which GenerateCommandsForGroup rebuilds for the chosen filter
' group. Selecting a row sets up the parameter boxes, the encryption box and the helper menu.
' Sending runs through ProcessCommand, then SendAndProcessCommand, which hands the send to
' gDeviceSystem as a request and afterwards updates cached device state and the rich-text log.
Imports System.ComponentModel
Imports DLLComs
Imports DLLDevice
Imports SharedEnumsComs
Imports SharedUtils
Imports SSPValManagerLogic
Imports SSPValManagerLogic.ZALTARO_BLL
Imports SSPValManager.ZALTARO_Interface
Imports SharedEnums
Imports System.Text
Imports System.Threading

Partial Public Class CommandsTabReForm

#Region "Member Variables"
  ''' <summary>
  ''' Parameter boxes sorted by Tag, so index 0 holds parameter byte 1; read by ProcessCommand,
  ''' SendAndProcessCommand and SetParameterBoxValues.
  ''' </summary>
  Private _packetDataBoxes As List(Of TextBox)
  ''' <summary>
  ''' Every command read from the configuration file; each filter change and each column-header sort
  ''' rebuilds the grid's list from this one.
  ''' </summary>
  Private _originalCommandData As List(Of SSPCommandData)
  ''' <summary>
  ''' Grid rows map index-for-index onto this list, which is how the selection, send and helper
  ''' handlers find the command for a row.
  ''' </summary>
  Private _viewedCommandData As BindingList(Of SSPCommandData)
  Private _bindingSource As BindingSource
  ''' <summary>
  ''' Set by OnCommandSelected; the UI helper methods read it without a Nothing check, so they must
  ''' run only after a row is selected.
  ''' </summary>
  Private _selectedCommandItem As SSPCommandData
  Private _generatorSent As Boolean
  Private _modulusSent As Boolean
  ''' <summary>
  ''' Makes LoadCommands return early once loaded, so Refresh does not append the file's commands a
  ''' second time.
  ''' </summary>
  Private _commandsLoaded As Boolean

  ''' <summary>
  ''' Sort direction flags: 1 means the next click on that column sorts ascending and -1 means
  ''' descending. A click on one column resets the other column's flag to 1.
  ''' </summary>
  Private toggle_Colum_CommandHeader_Int As Integer = 1
  Private toggle_Colum_Name_Int As Integer = 1
#End Region

#Region "Constructor/Init"
  Public Sub New()
    InitializeComponent()

    ' A form with TopLevel False can be placed inside another control, such as a tab page, instead
    ' of opening as its own window.
    TopLevel = False

    _originalCommandData = New List(Of SSPCommandData)
    _viewedCommandData = New BindingList(Of SSPCommandData)
    _bindingSource = New BindingSource
    ' The binding source wraps the binding list, so the grid follows each Clear, Add and
    ' ResetBindings on _viewedCommandData.
    _bindingSource.DataSource = _viewedCommandData

    _packetDataBoxes = New List(Of TextBox)
    For Each childControl As Control In tlpCommandEntry.Controls
      ' Parameter boxes are picked out by a numeric Tag. Other text boxes in the entry table are
      ' left out.
      If TypeOf childControl Is TextBox AndAlso IsNumeric(childControl.Tag) = True AndAlso childControl IsNot txtLength Then
        _packetDataBoxes.Add(DirectCast(childControl, TextBox))
      End If
    Next

    ' Tags give the wire order (1 to 15), while Controls order only follows the designer's Add
    ' calls. txtLength also carries Tag "15", so it is skipped by name above and stays out of this
    ' list. txtCommandByte's "X" keeps it out.
    _packetDataBoxes.Sort(Function(a, b) CInt(a.Tag).CompareTo(CInt(b.Tag)))
    ' Runs during construction, so VMGlobals.gDeviceSystem.AttachedDevice must already be set when
    ' this form is created.
    RemoveUnusableCommands()
  End Sub
#End Region

  Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles Me.Load
    ' Queued so the Load handler returns at once. LoadCommands then moves itself back onto the UI
    ' thread.
    ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf LoadCommands))
  End Sub
  ''' <summary>
  ''' Description: This function will load the commands.
  '''              That will be displayed on the commands tab.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub LoadCommands()

    Try
      ' On a pool thread the method calls itself again through Invoke and the UI-thread call does
      ' all the work. The pool thread waits until that call finishes.
      If Me.InvokeRequired = True Then
        Me.Invoke(New method(AddressOf LoadCommands))
      Else
        If _commandsLoaded = True Then
          Return
        End If

        ' The file path is relative to the executable's folder. If the file is missing nothing
        ' loads, _commandsLoaded stays False, and a later Refresh tries again.
        Dim commandConfigFilePath As String = IO.Path.Combine(Application.StartupPath, "res\sspCommandNew.vmc")
        If IO.File.Exists(commandConfigFilePath) Then
          ' == Read command data from file and populate the dataset ==
          Dim sspCommandStructure As SSPCommandFormat.SSPCommandStucture = If(VMGlobals.gDeviceSystem.AttachedDevice.Device.SSPComs.GetSSP.MELMELINCommands, New SSPCommandFormat.SSPCommandStucture())
          ' Only the result string "OK" counts as success. Any other result leaves both lists
          ' empty and the loaded flag False.
          If sspCommandStructure.InitialiseCommandStructure(commandConfigFilePath) = "OK" Then
            _originalCommandData.AddRange(sspCommandStructure.sspCommandData)
            SortCommandData(_originalCommandData)

            Dim filterOptions As New List(Of String)
            filterOptions.Add("ALL")

            ' The first view holds every command, hidden ones included. The filter offers a group
            ' only when at least one command in that group is supported by the attached device.
            For Each row As SSPCommandData In _originalCommandData
              _viewedCommandData.Add(row)

              'Create a list of command types for the filter combobox.
              Dim commandGroupString As String = [Shared].Utils.GetEnumDescription(CType(row.CommandGroup, UInteger), GetType(SSP_COMMAND_GROUP))
              If Not (filterOptions.Contains(commandGroupString)) AndAlso IsSupportedByDevice(row) Then
                filterOptions.Add(commandGroupString)
              End If
            Next

            ' Columns come from the designer. Column 1 is expected to hold the numeric header, as
            ' SelectBarcodeCmd and CommandListCellFormatting both read it that way.
            dgvCommandList.AutoGenerateColumns = False
            dgvCommandList.DataSource = _bindingSource
            cmbFilter.DataSource = filterOptions.ToArray()

            _commandsLoaded = True
          End If
        End If
      End If

    Catch ex As Exception
      ' Any failure during loading is logged and swallowed, and _commandsLoaded stays False.
      [Shared].ExceptionHandling.LogException(ex, Nothing)
    End Try

  End Sub

  ''' <summary>
  ''' Description: This function will set a command
  '''              in the list as the one selected and 
  '''              after that function runs it will act
  '''              as if a button from tab has been pressed.
  ''' </summary>
  ''' <param name="command"></param>
  ''' <remarks></remarks>
  Public Function SelectBarcodeCmd(command As SSP_COMMAND) As Boolean
    Dim selectedIndex As Integer = -1
    Dim foundInBarcodeFilter As Boolean = False
    Dim success As Boolean

    ' Setting the filter raises OnFilterChanged, which rebuilds the grid for that group before the
    ' rows are searched below.
    cmbFilter.SelectedItem = "BARCODE" 'changes the group select index to barcode so it resets the list
    
    ' If "BARCODE" is not among the filter entries, the selection does not move to it, this test
    ' fails and False is returned.
    If cmbFilter.SelectedValue.Equals("BARCODE") Then 'if the index did not get set to barcode then abort
      For Each row As DataGridViewRow In dgvCommandList.Rows
        selectedIndex = row.Index
        ' The header cell's value is compared as an integer with the enum value.
        If CInt(row.Cells(1).Value) = command Then 'finds the row index of the command in the list
          foundInBarcodeFilter = True
          Exit For
        End If
      Next

      If foundInBarcodeFilter = True Then
        ' Changing the selection raises SelectionChanged, so OnCommandSelected prepares the boxes
        ' just as a user click would. True is returned only for a row that was found.
        dgvCommandList.Rows(selectedIndex).Selected = True 'select it
        
        success = True
      Else
        success = False
      End If
    Else
      success = False
    End If

    Return success
  End Function

  ''' <summary>
  ''' Description: This function will remove commands that
  '''              will not be usable in spvm
  '''              i.e. setting the generator, setting a bezel colour
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub RemoveUnusableCommands()
    ' Uses BaseDeviceCode here, while IsSupportedByDevice compares against DeviceCode.
    Dim spvm_DeviceCode As DEVICE_CODE = VMGlobals.gDeviceSystem.AttachedDevice.BaseDeviceCode

    'Remove Bezel option if the attached device does not contain RGB LEDs as they don't need to
    'be set
    If CommonMethods.HasBezel(spvm_DeviceCode) = False Then
      ' The item is removed for the lifetime of the form, not just disabled.
      ' ModifyContextMenuForCommand still sets Enabled on it.
      cmsPacketHelper.Items.Remove(BezelColourToolStripMenuItem)
    End If

    'Remove Set Channel inhibit if the device is a Coin Vallidator
    If CommonMethods.IsCoinValidator(spvm_DeviceCode) = True Then
      cmsPacketHelper.Items.Remove(ChannelInhibitToolStripMenuItem)
    End If

  End Sub

  ''' <summary>
  ''' Description: This function will clear the packet boxes.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ClearPacketBoxes()
    ' Clears only the listed parameter boxes. txtLength and txtCommandByte keep their text.
    For Each packetBox As TextBox In _packetDataBoxes
      packetBox.Text = ""
    Next packetBox
  End Sub

  ''' <summary>
  ''' Description: This function will disable the  (if applicable)
  '''              encryption option tick box as the command
  '''              that is selected always needs to be encrypted
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ModifyUIForEncryption()
    ' When the command requires encryption the box is only disabled. SendAndProcessCommand ORs the
    ' requirement with the checked state, so the command is encrypted either way.
    chkForceEncryption.Enabled = Not (_selectedCommandItem.EncryptionRequired)
  End Sub

  ''' <summary>
  ''' Description: This function will set the hex character code
  '''              in the command box
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub SetCommandTextboxText()
    ' Uppercase hex with no padding, so header 7 shows "7" and 26 shows "1A".
    txtCommandByte.Text = _selectedCommandItem.CommandHeader.ToString("X")
  End Sub

  ''' <summary>
  ''' Description: This function will shown and make enabled/disabled certain
  '''              textboxes according to the parameters of the command.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ChangeNumberOfVisiblePacketBoxes()
    ' The box with Tag n is shown when n is at most the parameter count. A count of 4 shows Tags 1
    ' to 4 and hides 5 to 15.
    For Each packetBox As TextBox In _packetDataBoxes
      If (CInt(packetBox.Tag) <= _selectedCommandItem.NumberOfCommandParameters) Then
        packetBox.Show()
        packetBox.Enabled = True

        ' Fixed values from SetParameters fill the first boxes in order and are locked. With
        ' SetParameters {&H1, &H2} and 4 parameters, Tags 1 and 2 show "1" and "2" disabled, and
        ' Tags 3 and 4 stay editable.
        If _selectedCommandItem.SetParameters.Count > 0 AndAlso CInt(packetBox.Tag) - 1 < _selectedCommandItem.SetParameters.Count Then
          packetBox.Text = _selectedCommandItem.SetParameters(CInt(packetBox.Tag) - 1).ToString("X")
          packetBox.Enabled = False
        End If
      Else
        packetBox.Hide()
      End If
    Next packetBox
    ' The packet-data labels are shown only when the command has at least one parameter.
    If (_selectedCommandItem.NumberOfCommandParameters > 0) Then
      txtLength.Text = "0"
      lblPacketData.Visible = True
      lblConvertNote.Visible = True
      Return
    End If
    lblPacketData.Visible = False
    lblConvertNote.Visible = False
  End Sub

  ''' <summary>
  ''' Description: This function will disable certain options in the
  '''              context menu depending on the command that is selected.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub ModifyContextMenuForCommand()
    Dim selectedCommand As SSPCommandData = _selectedCommandItem
    ' A helper is enabled only if the command has at least as many bytes as the helper fills. A
    ' 4-parameter command enables the two- and four-byte items but not country code (3 needed) or
    ' currency (7), and not eight-byte (8). The one-byte item is not changed here.
    EightByteValueToolStripMenuItem.Enabled = selectedCommand.NumberOfCommandParameters >= 8
    CurrencyValueToolStripMenuItem.Enabled = selectedCommand.NumberOfCommandParameters >= 7
    FourByteValueToolStripMenuItem.Enabled = selectedCommand.NumberOfCommandParameters >= 4
    CountryCodeToolStripMenuItem.Enabled = selectedCommand.NumberOfCommandParameters >= 3
    TwoByteValueToolStripMenuItem.Enabled = selectedCommand.NumberOfCommandParameters >= 2

    Dim commandEnumValue As SharedEnumsComs.SSP_COMMAND
    ' The header's decimal text is parsed into the enum. TryParse also accepts a number that no
    ' member defines, and such a number ends in Case Else.
    If [Enum].TryParse(CStr(selectedCommand.CommandHeader), commandEnumValue) Then
      ' All three are disabled first, and each matching case enables only its own item.
      BezelColourToolStripMenuItem.Enabled = False
      SetOptionToolStripMenuItem.Enabled = False
      ChannelInhibitToolStripMenuItem.Enabled = False
      Select Case commandEnumValue
        Case SharedEnumsComs.SSP_COMMAND.SET_OPTIONS
          SetOptionToolStripMenuItem.Enabled = True
        Case SharedEnumsComs.SSP_COMMAND.SET_INHIBITS
          ChannelInhibitToolStripMenuItem.Enabled = True
        Case SharedEnumsComs.SSP_COMMAND.CONFIGURE_BEZEL
          BezelColourToolStripMenuItem.Enabled = True
        Case Else
          BezelColourToolStripMenuItem.Enabled = False
          SetOptionToolStripMenuItem.Enabled = False
          ChannelInhibitToolStripMenuItem.Enabled = False
      End Select
    End If
  End Sub

  ''' <summary>
  ''' Description: This function will sort the command data by header.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub SortCommandData(ByRef commandData As List(Of DLLComs.SSPCommandData))
    ' Sorts ascending by numeric header, and sorts the list in place.
    commandData.Sort(Function(a, b) a.CommandHeader.CompareTo(b.CommandHeader))
  End Sub

  ''' <summary>
  ''' Sorts the full list rather than the view, then rebuilds the view for the current filter so the
  ''' grid shows the new order. The first click on Name sorts A to Z and sets its flag to -1, and a
  ''' second click sorts Z to A and sets it back to 1. Any other column sorts by header ascending.
  ''' </summary>
  Private Sub SortByColumnHeader(ByRef commandData As List(Of DLLComs.SSPCommandData), columnIndex As Integer)

    If (dgvCommandList.Columns(columnIndex).DataPropertyName = "Name") Then

      toggle_Colum_CommandHeader_Int = 1

      If (toggle_Colum_Name_Int = 1) Then

        commandData.Sort(Function(a, b) a.Name.CompareTo(b.Name))

      Else
        commandData.Sort(Function(a, b) b.Name.CompareTo(a.Name))

      End If

      toggle_Colum_Name_Int *= -1

    ElseIf (dgvCommandList.Columns(columnIndex).DataPropertyName = "CommandHeader") Then

      toggle_Colum_Name_Int = 1

      If (toggle_Colum_CommandHeader_Int = 1) Then

        commandData.Sort(Function(a, b) a.CommandHeader.CompareTo(b.CommandHeader))

      Else
        commandData.Sort(Function(a, b) b.CommandHeader.CompareTo(a.CommandHeader))

      End If

      toggle_Colum_CommandHeader_Int *= -1

    Else
      commandData.Sort(Function(a, b) a.CommandHeader.CompareTo(b.CommandHeader))

    End If

    ' The filter text is parsed back to a group by member name, as in OnFilterChanged.
    Dim selectedGroup As SSP_COMMAND_GROUP = [Enum].Parse(GetType(SSP_COMMAND_GROUP), CStr(cmbFilter.SelectedValue))
    GenerateCommandsForGroup(selectedGroup)
  End Sub

  ''' <summary>
  ''' Description: This function will set the parameter Box values.
  ''' </summary>
  ''' <param name="data"></param>
  ''' <param name="startIndex"></param>
  ''' <remarks></remarks>
  Private Sub SetParameterBoxValues(data As List(Of String), startIndex As Integer)
    ' Each string goes into the box whose Tag equals startIndex, and then the index moves up by
    ' one. With startIndex 3 and {"A", "1F"}, Tag 3 gets "0A" and Tag 4 gets "1F". PadLeft does
    ' not shorten strings longer than two characters.
    For Each line As String In data
      For Each packetBox As TextBox In _packetDataBoxes
        ' Tag is a string compared with an integer through late binding, so Tag "4" matches
        ' startIndex 4. Values past 15 have no box and are dropped.
        If (packetBox.Tag = startIndex) Then
          packetBox.Text = line.PadLeft(2, "0"c)
        End If
      Next packetBox

      startIndex += 1
    Next line
  End Sub

  ''' <summary>
  ''' Description: This function will generate a list of spook commands for the
  '''              specified group.
  ''' </summary>
  ''' <param name="selectedGroup"></param>
  ''' <remarks></remarks>
  Private Sub GenerateCommandsForGroup(selectedGroup As SSP_COMMAND_GROUP)

    ' The view is cleared and refilled from _originalCommandData, so the order of the full list
    ' sets the grid order.
    _viewedCommandData.Clear()

    For Each commandData As SSPCommandData In _originalCommandData

      ' The non-short-circuit And means IsSupportedByDevice is evaluated for every command, not
      ' just for those in the matching group.
      If (selectedGroup = SSP_COMMAND_GROUP.ALL OrElse selectedGroup = commandData.CommandGroup) And IsSupportedByDevice(commandData) Then
        Dim displayCommand As Boolean = True

        If (commandData.Hidden = True) Then
          displayCommand = False
        End If

        ' Internal-access commands stay hidden unless the canAccessInternal setting is True.
        ' Hidden commands are always left out.
        If (commandData.Access = SSP_COMMAND_ACCESS.INTERNAL AndAlso My.Settings.canAccessInternal = False) Then
          displayCommand = False
        End If

        If (displayCommand = True) Then
          _viewedCommandData.Add(commandData)
        End If

      End If

    Next commandData

    ' Tells the bound grid to reread the whole list after the bulk changes.
    _viewedCommandData.ResetBindings()
  End Sub

  ''' <summary>
  ''' Description: This function will determine if the specified command is
  '''              supported by the device in the tab.
  ''' </summary>
  ''' <param name="commandData"></param>
  ''' <returns>Boolean value.</returns>
  ''' <remarks></remarks>
  Private Function IsSupportedByDevice(commandData As SSPCommandData) As Boolean
    Dim isSupported As Boolean = False

    ' A single entry "ALL" matches any device. "ALL" in a list with other entries does not count.
    ' An empty list returns False.
    If commandData.SupportedDevices.Count = 1 AndAlso commandData.SupportedDevices(0) = "ALL" Then
      isSupported = True
    Else
      For Each deviceCodeString As String In commandData.SupportedDevices
        Dim deviceCodeEnum As DEVICE_CODE = Nothing
        Try
          ' Enum.Parse accepts either a member name or a numeric string. Entries that fail to
          ' parse are skipped rather than ending the check.
          deviceCodeEnum = [Enum].Parse(GetType(DEVICE_CODE), deviceCodeString)
        Catch ex As Exception
          Continue For
        End Try

        If VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode = deviceCodeEnum Then
          isSupported = True
          Exit For
        End If
      Next deviceCodeString
    End If

    Return isSupported
  End Function

  ''' <summary>
  ''' Description: This function will process a command.
  ''' </summary>
  ''' <param name="Custparam"></param>
  ''' <remarks></remarks>
  Public Sub ProcessCommand(Optional ByVal Custparam As List(Of String) = Nothing)
    Dim parameter As Byte
    Dim commandDataSelected As SSPCommandData

    ' Nothing is sent when no row is selected. The first selected row decides the command.
    If (dgvCommandList.SelectedRows.Count > 0) Then
      commandDataSelected = _viewedCommandData(dgvCommandList.SelectedRows(0).Index)
      Dim commandByte As Integer = commandDataSelected.CommandHeader
      Dim numberOfCommandParameters As Integer = commandDataSelected.NumberOfCommandParameters

      ' A header of 0 marks the custom command. Its length comes from txtLength as a decimal
      ' number and its header from txtCommandByte as hex, so "1A" gives 26. Non-hex or empty text
      ' there stops the send with a message.
      If commandDataSelected.CommandHeader = 0 Then
        numberOfCommandParameters = [Shared].Utils.GetNumberInt2(txtLength.Text)
        Try
          commandByte = Convert.ToByte(txtCommandByte.Text, 16)
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is ArgumentException
          MessageBox.Show("Invalid command header. Please enter a hex value.", "Invalid value", MessageBoxButtons.OK, MessageBoxIcon.Warning)
          Return
        End Try
      End If

      Dim packetData As New List(Of Byte)
      Dim count As Integer = 0

      ' When Custparam is given, each string is parsed as a hex byte, the boxes and the parameter
      ' count are ignored, and entries that do not parse, such as "1FF", are dropped without a
      ' message.
      If (Custparam IsNot Nothing) Then
        For Each item As String In Custparam
          If Byte.TryParse(item, System.Globalization.NumberStyles.HexNumber, Nothing, parameter) = True Then
            packetData.Add(parameter)
          End If
        Next item
      Else
        ' Boxes are read in Tag order until the count is reached or a hidden box is met. With a
        ' count of 3 and the boxes "01", "A", "ZZ", the bytes 01 and 0A are kept, then a message
        ' names "ZZ" and nothing is sent.
        For Each packetBox As TextBox In _packetDataBoxes
          If (count >= numberOfCommandParameters OrElse packetBox.Visible = False) Then
            Exit For
          ElseIf (Byte.TryParse(packetBox.Text, System.Globalization.NumberStyles.HexNumber, Nothing, parameter) = True) Then
            packetData.Add(parameter)
          Else
            Dim value As String = packetBox.Text
            If (packetBox.Text = "") Then
              value = "No value entered"
            End If
            MessageBox.Show(String.Format("Invalid data in command parameters: {0}. Please check the parameters.", value), "Invalid value", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
          End If
          count += 1
        Next packetBox
      End If
      ' For user-string commands, the text is appended after the parameter bytes. UnicodeEncoding
      ' defaults to little-endian UTF-16 with no byte order mark, so "AB" appends 41 00 42 00.
      If commandDataSelected.UserString = True Then

        Select Case commandDataSelected.StringEncoding

          Case "UTF-8"

          Case "UTF-16"

            Dim en As New System.Text.UnicodeEncoding

            packetData.AddRange(en.GetBytes(txtUserString.Text))

        End Select



      End If
      ' The header for a listed command comes from the data, while for the custom command it comes
      ' from txtCommandByte.
      SendAndProcessCommand(commandDataSelected, CByte(commandByte), packetData)
    End If

  End Sub

  ''' <summary>
  ''' Description: This function will send and process the command.
  ''' </summary>
  ''' <param name="selectedCommand"></param>
  ''' <param name="headerCode"></param>
  ''' <param name="parameters"></param>
  ''' <remarks></remarks>
  Private Sub SendAndProcessCommand(selectedCommand As SSPCommandData, headerCode As Byte, parameters As List(Of Byte))
    Dim commandToSend As New SSPComs.SSPCommand

    ' Rebuilds the same call on the UI thread when needed, because the encryption box and the
    ' parameter boxes are read below.
    If (Me.InvokeRequired = True) Then
      Me.Invoke(New method(Sub() SendAndProcessCommand(selectedCommand, headerCode, parameters)))
      Return
    End If

    commandToSend.CommandName = selectedCommand.Name
    commandToSend.CommandHeader = headerCode
    ' The length byte counts every byte to send, user-string bytes included.
    commandToSend.ParameterLength = CByte(parameters.Count)
    commandToSend.Command_SSPKey = VMGlobals.gDeviceSystem.AttachedDevice.Device.NewKeys.GetESSPKey()
    ' The command is encrypted when it requires encryption or when the user ticked the force box.
    commandToSend.ESSPCommand = selectedCommand.EncryptionRequired Or chkForceEncryption.Checked
    commandToSend.ParameterData = parameters.ToArray

    Dim deviceComs As SSPComs.sspComs = VMGlobals.gDeviceSystem.AttachedDevice.Device.SSPComs
    Dim paramLength As Integer = parameters.Count
    Dim parameterBytes As New List(Of String)

    ' Collects the text of each visible box whose Tag is at most the byte count. These strings,
    ' not the bytes actually sent, feed the SET_INHIBITS and CONFIGURE_BEZEL state updates below.
    If parameterBytes.Count = 0 Then
      For Each packetBox As TextBox In _packetDataBoxes
        If (packetBox.Visible) AndAlso (CInt(packetBox.Tag) <= paramLength) Then
          parameterBytes.Add(packetBox.Text)
        End If
      Next packetBox
    End If

    With VMGlobals.gDeviceSystem.AttachedDevice.Device
      ' COMMUNICATION commands go to address 64 and GENERIC commands to address 0. Other groups
      ' use the current address. The request below restores lastConnectedAddress after sending.
      Select Case selectedCommand.CommandGroup
        Case SSP_COMMAND_GROUP.COMMUNICATION
          .Self.SSPComs.SetAddress(64)
        Case SSP_COMMAND_GROUP.GENERIC
          .Self.SSPComs.SetAddress(0)
      End Select
    End With

    ' The send and all follow-up work run inside this request when gDeviceSystem executes it. The
    ' log methods it calls move themselves to the UI thread through Invoke when needed.
    VMGlobals.gDeviceSystem.AddNewSystemRequest("CommandsTabRequest", Sub()
                                                                       SendCommand(commandToSend)
                                                                       VMGlobals.gDeviceSystem.AttachedDevice.Device.SSPComs.SetAddress(CByte(My.Settings.lastConnectedAddress))
                                                                       Dim response As SharedEnumsComs.SSP_COMMAND_RESPONSE = commandToSend.GenericResponse
                                                                       ' Cached device state changes only on an OK generic
                                                                       ' response. The log at the end is written whatever
                                                                       ' the response.
                                                                       If commandToSend.GenericResponse = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                                                                         Dim commandEnum As SharedEnumsComs.SSP_COMMAND = commandToSend.CommandHeader
                                                                         ' RESET_COUNTERS and SMART_EMPTY both reset the two
                                                                         ' cached SH4 counters to zero.
                                                                         If headerCode = SharedEnumsComs.SSP_COMMAND.RESET_COUNTERS OrElse headerCode = SharedEnumsComs.SSP_COMMAND.SMART_EMPTY Then
                                                                           VMGlobals.gDeviceSystem.AttachedDevice.Device.SH4_coins2Box = 0
                                                                           VMGlobals.gDeviceSystem.AttachedDevice.Device.SH4_coins2payout = 0
                                                                         End If
                                                                         Select Case commandEnum
                                                                           ' For RESET_CMD, the log entry is written here and
                                                                           ' again after the Select.
                                                                           Case SharedEnumsComs.SSP_COMMAND.RESET_CMD
                                                                             UpdateLog(selectedCommand, commandToSend, deviceComs)
                                                                           Case SharedEnumsComs.SSP_COMMAND.SET_INHIBITS
                                                                             Dim inhibited As UInteger = 0
                                                                             ' Boxes are read most significant first. For
                                                                             ' example, "FF" then "0F" gives lastBoxIndex 1, shifts
                                                                             ' of 8 and 0, and inhibited = &HFF0F.
                                                                             Dim lastBoxIndex As Integer = parameterBytes.Count - 1

                                                                             ' Each box adds one byte to the mask. With three
                                                                             ' boxes the shifts are 16, 8 and 0.
                                                                             For i As Integer = 0 To lastBoxIndex
                                                                               Dim shiftAmount As Integer = (lastBoxIndex - i) * 8
                                                                               Dim iBit As UInteger = Convert.ToUInt32(parameterBytes(i), 16) << shiftAmount
                                                                               inhibited = inhibited Or iBit
                                                                             Next i

                                                                             Hex(inhibited)
                                                                             ' The cached inhibit mask is what the device system
                                                                             ' reads afterward.
                                                                             VMGlobals.gDeviceSystem.AttachedDevice.InhibitedChannels = inhibited

                                                                           Case SharedEnumsComs.SSP_COMMAND.CONFIGURE_BEZEL
                                                                             ' Box i's hex byte is stored in BezelColour(i). The
                                                                             ' bezel helper later reads indexes 0 to 3 back as
                                                                             ' its starting colour.
                                                                             For i As Integer = 0 To parameterBytes.Count - 1
                                                                               VMGlobals.gDeviceSystem.AttachedDevice.Device.BezelColour(i) = Convert.ToByte(parameterBytes(i), 16)
                                                                             Next i

                                                                         End Select
                                                                       End If
                                                                       UpdateLog(selectedCommand, commandToSend, deviceComs)
                                                                     End Sub)
  End Sub

  ''' <summary>
  ''' Description: This function will send the command.
  ''' </summary>
  ''' <param name="selectedCommand"></param>
  ''' <remarks></remarks>
  Private Sub SendCommand(selectedCommand As SSPCommand)
    ' On a False return only a failure line is logged. The caller still goes on to read
    ' GenericResponse and write the normal log entry.
    If VMGlobals.gDeviceSystem.AttachedDevice.SendCommand(selectedCommand) = False Then
      WriteLineToLog(String.Format("Command {0} ({1}) could not be sent. Please try again.", selectedCommand.CommandName, selectedCommand.CommandHeader), Color.BlueViolet, FontStyle.Bold)
      WriteEmptyLine()
    End If
  End Sub

  ''' <summary>
  ''' Description: This function will update the log.
  ''' </summary>
  ''' <param name="selectedCommand"></param>
  ''' <param name="sentCommand"></param>
  ''' <param name="deviceComs"></param>
  ''' <remarks></remarks>
  Private Sub UpdateLog(selectedCommand As SSPCommandData, sentCommand As SSPCommand, deviceComs As SSPComs.sspComs)
    If (Me.InvokeRequired = True) Then
      Me.Invoke(New method(Sub() UpdateLog(selectedCommand, sentCommand, deviceComs)))
      Return
    End If

    ' The header is shown in decimal here, next to the name.
    Dim commandName As String = String.Format("{0} ({1}) - ", sentCommand.CommandName, sentCommand.CommandHeader)
    Dim genericResponse As String = String.Format("{0}", sentCommand.GenericResponse.ToString())
    Dim txPacket As String = String.Format("TX: {0}", deviceComs.GetSSP.SSPLog.TxPacketEncrypted)
    Dim rxPacketPlain As String = String.Format("RX: {0}", deviceComs.GetSSP.SSPLog.RxPacketPlain)
    Dim rxPacketEncrypted As String = String.Format("RX: {0}", deviceComs.GetSSP.SSPLog.RxPacketEncrypted)
    Dim replyTime As String = String.Format("Reply Time: {0}ms", deviceComs.GetSSP.SSPLog.ReplyTime)

    AppendLineToLog(commandName, Color.Black, FontStyle.Bold)
    WriteLineToLog(genericResponse, Color.DarkGreen, FontStyle.Bold)
    ' The plain TX packet is always logged. The encrypted TX packet is added only for encrypted
    ' commands.
    AppendPacketDataToLog(deviceComs.GetSSP.SSPLog.TxPacketPlain.Split(" "c), "TX: ")
    If (sentCommand.ESSPCommand = True) Then
      WriteLineToLog(txPacket, Color.DarkSlateBlue, FontStyle.Regular)
    End If
    ' The plain RX packet is always logged. For encrypted commands the encrypted RX packet
    ' follows.
    AppendPacketDataToLog(deviceComs.GetSSP.SSPLog.RxPacketPlain.Split(" "c), "RX: ")
    If (sentCommand.ESSPCommand = True) Then
      WriteLineToLog(rxPacketEncrypted, Color.DarkSlateBlue, FontStyle.Regular)
    End If
    WriteLineToLog(replyTime, Color.Blue, FontStyle.Regular)

    WriteEmptyLine()
  End Sub

  ''' <summary>
  ''' Description: This function will append the packet data to the log.
  ''' </summary>
  ''' <param name="packetData"></param>
  ''' <param name="startText"></param>
  ''' <remarks></remarks>
  Private Sub AppendPacketDataToLog(packetData As String(), startText As String)
    AppendLineToLog(startText, Color.Black, FontStyle.Regular)

    For i As Integer = 0 To packetData.Length - 1
      ' The first three and last two tokens are regular and the rest are bold, so the middle bytes
      ' stand out. For 8 tokens, 0 to 2 are regular, 3 to 5 bold and 6 and 7 regular.
      If (i < 3 Or i >= packetData.Length - 2) Then
        AppendLineToLog(String.Format("{0} ", packetData(i)), Color.Black, FontStyle.Regular)
      Else
        AppendLineToLog(String.Format("{0} ", packetData(i)), Color.Black, FontStyle.Bold)
      End If
    Next i

    WriteEmptyLine()
  End Sub

  ''' <summary>
  ''' Description: This function will add a line to the log.
  ''' </summary>
  ''' <param name="logText"></param>
  ''' <param name="textColor"></param>
  ''' <param name="textStyle"></param>
  ''' <remarks></remarks>
  Private Sub AppendLineToLog(logText As String, textColor As Color, textStyle As FontStyle)
    If (Me.InvokeRequired = True) Then
      Me.Invoke(New method(Sub() AppendLineToLog(logText, textColor, textStyle)))
      Return
    End If

    ' Colour and font are set on the selection before AppendText so that the new text takes that
    ' style. No newline is added.
    rtbLog.SelectionColor = textColor
    rtbLog.SelectionFont = New Font(rtbLog.Font.FontFamily, rtbLog.Font.SizeInPoints, textStyle)
    rtbLog.AppendText(logText)
  End Sub

  ''' <summary>
  ''' Description: This function will write a line to the log.
  ''' </summary>
  ''' <param name="logText"></param>
  ''' <param name="textColor"></param>
  ''' <param name="textStyle"></param>
  ''' <remarks></remarks>
  Private Sub WriteLineToLog(logText As String, textColor As Color, textStyle As FontStyle)
    If (Me.InvokeRequired = True) Then
      Me.Invoke(New method(Sub() WriteLineToLog(logText, textColor, textStyle)))
      Return
    End If

    ' Appends the text and then ends the line, so each call produces one styled line.
    AppendLineToLog(logText, textColor, textStyle)
    WriteEmptyLine()
  End Sub

  ''' <summary>
  ''' Description: This function will write an empty line to the log.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub WriteEmptyLine()
    If (Me.InvokeRequired = True) Then
      Me.Invoke(New method(Sub() WriteEmptyLine()))
      Return
    End If

    ' Scrolling to the caret keeps the newest entry in view after each line.
    rtbLog.AppendText(ControlChars.NewLine)
    rtbLog.ScrollToCaret()
  End Sub

  Private Sub CommandListMouseClick(sender As Object, e As MouseEventArgs) Handles dgvCommandList.MouseClick

    ' Only the right button opens the command list's menu.
    If (e.Button = MouseButtons.Right) Then cmsCommandList.Show()


  End Sub

  Private Sub RefreshCommands(sender As Object, e As EventArgs) Handles RefreshToolStripMenuItem.Click

    ' Runs on the UI thread. Once commands are loaded it returns at once because of
    ' _commandsLoaded.
    LoadCommands()

  End Sub

  Private Sub OnCommandSelected(sender As Object, e As EventArgs) Handles dgvCommandList.SelectionChanged
    If (dgvCommandList.SelectedRows.Count > 0) Then
      Dim selectedIndex As Integer = dgvCommandList.SelectedRows(0).Index
      _selectedCommandItem = _viewedCommandData(selectedIndex)
      ' Real commands put their parameter count in the length box. A header of 0, the custom
      ' command, puts 0.
      txtLength.Text = CStr(If(_selectedCommandItem.CommandHeader > 0, _selectedCommandItem.NumberOfCommandParameters, 0))


      ' The user-string box is shown only for commands flagged with UserString.
      txtUserString.Visible = _selectedCommandItem.UserString

      ' The boxes are cleared before ChangeNumberOfVisiblePacketBoxes runs, so the fixed
      ' SetParameters values it writes survive.
      ClearPacketBoxes()
      ChangeNumberOfVisiblePacketBoxes()
      ModifyUIForEncryption()
      ModifyContextMenuForCommand()
      SetCommandTextboxText()
      ' The length controls show only for the entry named exactly "Custom Command", while
      ' ProcessCommand treats any header of 0 as custom.
      If _selectedCommandItem.Name = "Custom Command" Then
        lblLength.Visible = True
        txtLength.Visible = True
      Else
        lblLength.Visible = False
        txtLength.Visible = False
      End If

    End If
  End Sub

  Private Sub OnCMSPacketHelperItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles cmsPacketHelper.ItemClicked
    If TypeOf (sender) Is ToolStripSeparator Then
      Return
    End If

    ' The Tag of the box the menu was opened on is the first box to fill. Opened on Tag 5, a
    ' four-byte result fills Tags 5 to 8.
    Dim textBoxIndex As Integer = CInt(DirectCast(e.ClickedItem.Owner, ContextMenuStrip).SourceControl.Tag)
    Dim selectedDataForm As CommandTabHelper = Nothing

    'Get the the current command data
    Dim selectedCommand As SSPCommandData = _viewedCommandData(dgvCommandList.SelectedRows(0).Index)

    Select Case DirectCast(e.ClickedItem, ToolStripMenuItem).Name
      Case OneByteValueToolStripMenuItem.Name
        ' The second argument to ConvertValueToByte is True unless the command is marked
        ' little-endian. The same holds for each byte-size case below.
        Dim isLittleEndian As Boolean = selectedCommand.Endian = ENDIANNESS.LITTLE
        selectedDataForm = New CommandTabHelper(New ConvertValueToByte(1, Not isLittleEndian), selectedCommand)
      Case TwoByteValueToolStripMenuItem.Name
        Dim isLittleEndian As Boolean = selectedCommand.Endian = ENDIANNESS.LITTLE
        selectedDataForm = New CommandTabHelper(New ConvertValueToByte(2, Not isLittleEndian), selectedCommand)
      Case FourByteValueToolStripMenuItem.Name
        Dim isLittleEndian As Boolean = selectedCommand.Endian = ENDIANNESS.LITTLE
        selectedDataForm = New CommandTabHelper(New ConvertValueToByte(4, Not isLittleEndian), selectedCommand)
      Case EightByteValueToolStripMenuItem.Name
        Dim isLittleEndian As Boolean = selectedCommand.Endian = ENDIANNESS.LITTLE
        selectedDataForm = New CommandTabHelper(New ConvertValueToByte(8, Not isLittleEndian), selectedCommand)
      Case ChannelInhibitToolStripMenuItem.Name
        Dim isNV200 As Boolean = CommonMethods.IsNV200FTree(VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode)
        ' The helper is given the device's highest channel from its dataset.
        selectedDataForm = New CommandTabHelper(New InhibitChannel(VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel), selectedCommand)


      Case BezelColourToolStripMenuItem.Name
        With VMGlobals.gDeviceSystem.AttachedDevice.Device
          ' The four cached bezel bytes are the helper's starting values.
          selectedDataForm = New CommandTabHelper(New CommandBezelColour(.BezelColour(0), .BezelColour(1), .BezelColour(2), .BezelColour(3)), selectedCommand)
        End With
      Case CountryCodeToolStripMenuItem.Name
        Dim numberOfChannels As Byte = VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel
        Dim countryCodes As New List(Of String)
        ' Collects unique country codes for channels 0 to HighestChannel - 1 in first-seen order.
        ' Codes EUR, EUR, GBP give {EUR, GBP}.
        For i As Integer = 0 To numberOfChannels - 1
          Dim countryCode As String = VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelCodes(i)
          If countryCodes.Contains(countryCode) = False Then
            countryCodes.Add(countryCode)
          End If
        Next i
        selectedDataForm = New CommandTabHelper(New ConvertCountryToBytes(countryCodes), selectedCommand)
      Case CurrencyValueToolStripMenuItem.Name
        Dim numberOfChannels As Byte = VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.HighestChannel
        ' New String(n - 1) makes n elements, one code and one value for each channel.
        Dim codes As String() = New String(numberOfChannels - 1) {}
        Dim values As String() = New String(numberOfChannels - 1) {}
        For i As Integer = 0 To numberOfChannels - 1
          codes(i) = VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelCodes(i)
          values(i) = CStr(VMGlobals.gDeviceSystem.AttachedDevice.Device.DeviceDataset.ChannelValues(i))
        Next i
        selectedDataForm = New CommandTabHelper(New ConvertCurrencyToBytes(codes, values), selectedCommand)
    End Select

    If (selectedDataForm IsNot Nothing) Then
      selectedDataForm.StartPosition = FormStartPosition.CenterParent
      ' Boxes are written only when the dialog returns OK. The dialog is disposed either way.
      If (selectedDataForm.ShowDialog(Me) = DialogResult.OK) Then
        SetParameterBoxValues(selectedDataForm.DataBytes, textBoxIndex)
      End If
      selectedDataForm.Dispose()
    End If
  End Sub

  Private Sub CommandListCellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvCommandList.CellFormatting
    ' Sub-commands get a "--" prefix in column 0.
    If (e.ColumnIndex = 0 AndAlso _viewedCommandData(e.RowIndex).IsSubCommand = True) Then
      e.Value = String.Join("", "--", e.Value)
    End If
    If (e.ColumnIndex = 1) Then
      ' String.Join with a space gives hex and then decimal, so 26 shows as "1A ( 26 )".
      e.Value = String.Join(" ", Hex(CInt(e.Value)), "(", e.Value, ")")
    End If
  End Sub

  Private Sub OnFilterChanged(sender As System.Object, e As System.EventArgs) Handles cmbFilter.SelectedValueChanged
    ' The filter text must match an SSP_COMMAND_GROUP member name, "ALL" included, or Enum.Parse
    ' throws.
    Dim selectedGroup As SSP_COMMAND_GROUP = [Enum].Parse(GetType(SSP_COMMAND_GROUP), CStr(cmbFilter.SelectedValue))
    GenerateCommandsForGroup(selectedGroup)
  End Sub

  Private Sub btnSendCommand_Click(sender As Object, e As EventArgs) Handles btnSendCommand.Click
    'Send single command in box
    ProcessCommand(Nothing)

  End Sub

  ''' <summary>
  ''' A double-click sends the selected command by the same path as the Send button.
  ''' </summary>
  Private Sub DoubleClickCommandList(sender As Object, e As System.EventArgs) Handles dgvCommandList.MouseDoubleClick
    'Send command
    ProcessCommand(Nothing)
  End Sub

  Private Sub SaveLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveLogToolStripMenuItem.Click
    ' Nothing is written if the dialog is cancelled.
    If saveFileDialog.ShowDialog() <> DialogResult.OK Then
      Return
    End If

    Dim fileName As String = saveFileDialog.FileName
    If (fileName <> "") Then

      Using fileStream As New System.IO.FileStream(fileName, System.IO.FileMode.Create)
        Using streamWriter As New System.IO.StreamWriter(fileStream)
          ' Device details come first in the file, then every line of the on-screen log.
          ' FileMode.Create overwrites an existing file.
          streamWriter.WriteLine(String.Format("Date: {0}", DateTime.Now))
          streamWriter.WriteLine()
          streamWriter.WriteLine(String.Format("Device: {0} ({1})", VMGlobals.gDeviceSystem.AttachedDevice.DeviceName, VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode.ToString("X")))
          streamWriter.WriteLine(String.Format("Serial: {0}", VMGlobals.gDeviceSystem.AttachedDevice.SerialNumber))
          streamWriter.WriteLine(String.Format("Port/Address: {0}/{1}", VMGlobals.gDeviceSystem.AttachedDevice.PortName, VMGlobals.gDeviceSystem.AttachedDevice.SSPAddress))
          streamWriter.WriteLine(String.Format("Com Type: {0}", VMGlobals.gDeviceSystem.AttachedDevice.Device.ComPortType.ToString))
          streamWriter.WriteLine(String.Format("Firmware: {0}_{1}", VMGlobals.gDeviceSystem.AttachedDevice.Device.DatasetVersion, VMGlobals.gDeviceSystem.AttachedDevice.Device.FirmwareVersion))
          streamWriter.WriteLine()
          For Each line As String In rtbLog.Lines
            streamWriter.WriteLine(line)
          Next line
          streamWriter.Close()
        End Using

      End Using
    End If
  End Sub

  Private Sub ClearParametersToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearParametersToolStripMenuItem.Click
    ' txtLength is not in the list and keeps its value.
    For Each packetDataBox In _packetDataBoxes
      packetDataBox.Text = ""
    Next
  End Sub

  Private Sub ClearLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClearLogToolStripMenuItem.Click
    rtbLog.Clear()
  End Sub

  Private Sub dgvCommandList_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvCommandList.ColumnHeaderMouseClick

    ' Column clicks sort the full list, and the view is rebuilt from it for the current filter.
    SortByColumnHeader(_originalCommandData, e.ColumnIndex)
  End Sub

End Class

''' <summary>
''' A method with no arguments, run on the UI thread through Invoke.
''' </summary>
Public Delegate Sub method()

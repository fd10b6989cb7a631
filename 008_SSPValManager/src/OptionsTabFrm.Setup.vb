' Runs the options tab for the attached device. It lists the device's interfaces, lists the
' options of the chosen interface, and sends each accepted option edit to the device through
' SetOptionsInDLL. It also shows the device keys in text boxes and collects them again, and it
' reads, previews, tests and stores bezel colours. SetupFormUI must run first, because it builds
' the key text box lists, the OptionsTabFunctions helper and the SetOptionsInDLL object that later
' handlers use; FormPreSetup and FormSetup then fill the keys and interface rows. Many methods
' call themselves again through Invoke when reached off the UI thread, so device work queued with
' AddNewSystemRequest can update the form.
Imports SSPValManager.ZALTARO_Interface
Imports SSPValManagerLogic.ZALTARO_BLL
Imports SharedUtils.Shared
Imports SharedEnums
Imports DLLDevice


Partial Public Class OptionsTabFrm
    Inherits Form

#Region " Custom Events Definitions "

#End Region

#Region " Form Controls Events "

    ''' <summary>
    ''' Acts only while an editing control is open on column 1, the value column. Validation goes
    ''' through ValidateOptionCell, and response is read again after it. On failure, a byte cell's
    ''' editor gets that text back. On success, the option is written at once, so the device sees
    ''' each edit as soon as it is accepted.
    ''' </summary>
    Private Sub OptionsDataGridView_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvOptions.CellValidating
        If Not IsNothing(dgvOptions.EditingControl) Then
            If e.ColumnIndex = 1 Then
                Dim cellValidator As New ValidateOptionCell()
                Dim po As ProductOption = GetProductOption(e.RowIndex)
                Dim response As String = dgvOptions.EditingControl.Text
                ' Reads the first selected interface row, so at least one row of dgvInterfaces
                ' must be selected when a value cell is validated.
                Dim value As Integer = 0, interfaceName As String = dgvInterfaces.SelectedRows(0).Cells(0).Value

                If Not cellValidator.Validate(po, response) Then
                    If dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is "ByteCell" Then
                        dgvOptions.EditingControl.Text = response
                    End If
                    ' Cancelling and setting CurrentCell again keep the user in the failed cell.
                    ' _invalidState stays True until a later edit passes, which makes
                    ' CanApplyChanges return False.
                    e.Cancel = True
                    dgvOptions.CurrentCell = dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex)
                    If response.Equals("Invalid") Then
                        ' Only a combo box cell can hold the "Invalid" choice, so the cast assumes
                        ' one. The cell is shown red in flat style while it is current.
                        Dim cell As DataGridViewComboBoxCell = DirectCast(dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
                        cell.Style.ForeColor = Color.Red
                        cell.DisplayStyleForCurrentCellOnly = True
                        cell.FlatStyle = FlatStyle.Flat
                    End If
                    _invalidState = True
                    Exit Sub
                Else
                    ' A valid edit clears the flag. For a bool cell, a leftover "Invalid" item is
                    ' removed and the normal look comes back.
                    _invalidState = False
                    If dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag Is "BoolCell" Then
                        Dim cell As DataGridViewComboBoxCell = DirectCast(dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex), DataGridViewComboBoxCell)
                        If cell.Items.Contains("Invalid") Then
                            cell.Items.Remove("Invalid")
                            cell.DisplayStyleForCurrentCellOnly = False
                            cell.Style.ForeColor = Color.Black
                            cell.FlatStyle = FlatStyle.System
                        End If
                    End If

                    ' Each branch turns the shown text into what SetOption expects for that option
                    ' code.
                    Select Case po.OptionCode
                        Case PRODUCT_OPTION_CODE.HID_PROTOCOL, PRODUCT_OPTION_CODE.KEYPAD_PROTOCOL, PRODUCT_OPTION_CODE.OPT_PROTOCOL
                            Dim sspOption As String, hhpOption As String
                            ' The position of the chosen item sets a pair of values. 0 gives both
                            ' On; 1 gives the option Off and its HHP partner On; 2 gives both Off.
                            ' For example, picking the second item sends "Off" for po and "On" for
                            ' the partner.
                            Dim selectedIndex As Integer = GetOptionIndexFromDGV(e.RowIndex, response)

                            Select Case selectedIndex
                                Case 0
                                    sspOption = "On"
                                    hhpOption = "On"
                                Case 1
                                    sspOption = "Off"
                                    hhpOption = "On"
                                Case 2
                                    sspOption = "Off"
                                    hhpOption = "Off"
                            End Select

                            _setOptionsInDLL.SetOption(po, sspOption, interfaceName)
                            ' Picks the partner code. OPT_PROTOCOL pairs with OPT_PROTOCOLHHP,
                            ' HID_PROTOCOL with HID_PROTOCOLHHP, and KEYPAD_PROTOCOL falls to
                            ' SSPPROTOCOL_HHP. The partner is then looked up among the same
                            ' interface's options.
                            Dim pro As PRODUCT_OPTION_CODE
                            If po.OptionCode = PRODUCT_OPTION_CODE.OPT_PROTOCOL Then
                                pro = PRODUCT_OPTION_CODE.OPT_PROTOCOLHHP
                            ElseIf po.OptionCode = PRODUCT_OPTION_CODE.HID_PROTOCOL Then
                                pro = PRODUCT_OPTION_CODE.HID_PROTOCOLHHP
                            Else
                                pro = PRODUCT_OPTION_CODE.SSPPROTOCOL_HHP
                            End If
                            Dim hhpOpt As ProductOption = ProductOptions.GetProductOptionForInterface(VMGlobals.gDeviceSystem.AttachedDevice.Device.InterfaceOptions, interfaceName, pro)
                            _setOptionsInDLL.SetOption(hhpOpt, hhpOption, interfaceName)
                            Exit Sub
                        Case PRODUCT_OPTION_CODE.keypad_type
                            Dim optionStr As String = ""
                            ' Only the exact text "HID" gives "On"; every other choice sends
                            ' "Off".
                            optionStr = If(String.Equals(response, "HID"), "On", "Off")
                            _setOptionsInDLL.SetOption(po, optionStr, interfaceName)
                        Case PRODUCT_OPTION_CODE.OPTION_DEVICE_BAUD
                            ' Baud text becomes a position, sent as an integer and not as text.
                            ' For example, "38400" gives 1, and any text not listed gives 255.
                            Select Case response
                                Case "9600"
                                    value = 0
                                Case "38400"
                                    value = 1
                                Case "115200"
                                    value = 2
                                Case Else
                                    value = 255
                            End Select
                            _setOptionsInDLL.SetOption(po, value, interfaceName)
                            Exit Sub
                        Case PRODUCT_OPTION_CODE.PROTOCOL_CONFIG
                            ' "Off" sends 255 and "On" sends 165. Any other text sends the 0 that
                            ' value started with.
                            Select Case response
                                Case "Off"
                                    value = 255
                                Case "On" ' SSP
                                    value = 165
                            End Select
                            _setOptionsInDLL.SetOption(po, value, interfaceName)
                            Exit Sub
                        Case Else
                            ' All other options send the cell text unchanged.
                            _setOptionsInDLL.SetOption(po, response, interfaceName)
                            Exit Sub
                    End Select
                End If
            End If
        End If
    End Sub

#End Region

#Region " Form Methods "

#Region " Form Setup "

    ''' <summary>
    ''' Hides each box in the given list.
    ''' </summary>
    Private Sub HideTextboxes(textBoxes As List(Of TextBox))
        For Each txtbx As TextBox In textBoxes
            txtbx.Hide()
        Next
    End Sub

    ''' <summary>
    ''' Fills the four key text box lists. Their order sets the order in which SetDeviceKeys joins
    ''' the boxes, while DisplayKeyValues picks a key part by the last character of each box name.
    ''' </summary>
    Private Sub SetupFormUI()
        Try
            Dim baseDeviceCode As DEVICE_CODE = VMGlobals.gDeviceSystem.AttachedDevice.BaseDeviceCode
            _listeSSPTextBoxes = New List(Of TextBox)()
            _listccTDefaultTextBoxes = New List(Of TextBox)()
            _listccTUserTextBoxes = New List(Of TextBox)()
            _listccTDESTextBoxes = New List(Of TextBox)()

            ' The SSP key uses eight boxes, the default and user keys six each, and the DES key
            ' eight.
            _listeSSPTextBoxes.AddRange({txtESSPKey0, txtESSPKey1, txtESSPKey2, txtESSPKey3,
                             txtESSPKey4, txtESSPKey5, txtESSPKey6, txtESSPKey7})
            _listccTDefaultTextBoxes.AddRange({txtDefaultBNVKey0, txtDefaultBNVKey1, txtDefaultBNVKey2,
                                 txtDefaultBNVKey3, txtDefaultBNVKey4, txtDefaultBNVKey5})
            _listccTUserTextBoxes.AddRange({txtUserBNVKey0, txtUserBNVKey1, txtUserBNVKey2,
                                 txtUserBNVKey3, txtUserBNVKey4, txtUserBNVKey5})
            _listccTDESTextBoxes.AddRange({txtDESKey0, txtDESKey1, txtDESKey2,
                                 txtDESKey3, txtDESKey4, txtDESKey5,
                                 txtDESKey6, txtDESKey7})

            Dim canAccessInternal As Boolean = My.Settings.canAccessInternal
            ' The bezel group is shown only for devices with a bezel, and only then are the bezels
            ' read into _currentBezels.
            If CommonMethods.HasBezel(baseDeviceCode) Then
                grpBezelColor.Show()
                _currentBezels = New Bezels()
                ShowDeviceBezel(_currentBezels)
            Else
                grpBezelColor.Hide()
            End If

            If CommonMethods.IsNV200FTree(baseDeviceCode) Then
                grpCardPin.Show()
            End If

            If CommonMethods.IsDevice(baseDeviceCode, ISDEVICE.SSP_CCT) Then
                grpCCTKeys.Hide()
            End If

            grpInterfaces.Enabled = True
            optionsTabFunctions = New OptionsTabFunctions()
            dgvOptions.PerformLayout()
            ' The DLL option writer gets whatever interface index the field holds at this point;
            ' FormSetup sets the field to 0 only after this line.
            _setOptionsInDLL = New ZALTARO_Interface.SetOptionsInDLL(_currentlySelectedInterfaceIndex)
            FormPreSetup()
            ToggleButtons(True)
        Catch ex As Exception
            ExceptionHandling.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' bezels is ByRef, so the caller's field, such as _currentBezels, gets the new Bezels that was
    ''' filled from the device. The bezel type works as a one-based position in bezels.bezels, and a
    ''' value of 0 or less falls back to the first entry.
    ''' </summary>
    Public Sub ShowDeviceBezel(ByRef bezels As Bezels, Optional selectedBz As BezelType = BezelType.Enabled)
        bezels = New Bezels()
        bezels.GetBezelsFromDevice(bezels)
        SetBezelColourOnUI(bezels.bezels(Math.Max(0, selectedBz - 1)).Colour, , , True)
        _bezelInitialized = True
    End Sub

    ''' <summary>
    ''' Rebuilds the option grid for one interface on the grid's thread. The title becomes the name
    ''' plus " Options".
    ''' </summary>
    Private Sub ChangeSelectedInterface(interfaceName As String)
        Try
            If dgvOptions.InvokeRequired Then
                dgvOptions.Invoke(Sub()
                                      ChangeSelectedInterface(interfaceName)
                                  End Sub)
            Else
                Dim device As DLLDevice.SSPDevice = VMGlobals.gDeviceSystem.AttachedDevice.Device
                Utilities.ChangeText(grpOptions, interfaceName & " Options")
                dgvOptions.Rows.Clear()
                Dim prodOptions As ProductOptions = device.InterfaceOption(interfaceName)
                ' An interface with no options gets a single read-only text row. Exit Sub then
                ' leaves before the sort and EnableForm below, so the buttons keep their state on
                ' this path.
                If prodOptions.[Options] Is Nothing Then
                    Dim dgvRow As New DataGridViewRow()
                    dgvRow.Cells.Add(New DataGridViewTextBoxCell() With {
                      .Value = "No options available",
                      .[ReadOnly] = True
                    })
                    dgvOptions.Rows.Add(dgvRow)
                    Exit Sub
                Else
                    For i As Integer = 0 To prodOptions.[Options].Length - 1
                        Dim po As ProductOption = prodOptions.[Options](i)
                        Dim pocDgvRow As DataGridViewRow = CreateOption(po, interfaceName)

                        If pocDgvRow IsNot Nothing Then
                            ' For an option of type 5, a context menu is built from the value
                            ' cell's value, and the row's last cell is made read-only.
                            If po.Type = 5 Then
                                Me.InhibitFlipContextStrip = optionsTabFunctions.CreateContextMenuStrip(pocDgvRow.Cells(1).Value)
                                pocDgvRow.Cells(pocDgvRow.Cells.Count - 1).ReadOnly = True
                            End If
                            ' The Tag keeps the option's position in Options. The sort below
                            ' reorders rows, and GetProductOption relies on this Tag to find the
                            ' right option.
                            pocDgvRow.Tag = i
                            dgvOptions.Rows.Add(pocDgvRow)
                        End If
                    Next

                    ' CC1 gets an extra button row on supported devices. That row has no Tag, so
                    ' GetProductOption returns Nothing for it.
                    If interfaceName = "CC1" AndAlso IsSupportedCC1Device() Then
                        AddVirtualHopperRow()
                    End If
                End If
            End If
            ' Sorts by the name column, ascending. Row tags move with the rows, so option lookups
            ' still match.
            dgvOptions.Sort(dgvOptions.Columns(0), ComponentModel.ListSortDirection.Ascending)
            EnableForm()
        Catch ex As Exception
            ExceptionHandling.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the controls back on and hides the loading picture, on the UI thread.
    ''' </summary>
    Private Sub EnableForm()
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          EnableForm()
                      End Sub)
        Else
            ToggleButtons(True)
            pcxLoading.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Refills the interface rows with name and description only; no Selected value is set. It then
    ''' shows the device keys again, re-enables the form and asks for the current bezel colour.
    ''' </summary>
    Private Sub ReloadInterface()
        If dgvInterfaces.InvokeRequired Then
            dgvInterfaces.Invoke(Sub()
                                     ReloadInterface()
                                 End Sub)
        Else
            Dim device As DLLDevice.SSPDevice = VMGlobals.gDeviceSystem.AttachedDevice.Device
            dgvInterfaces.Rows.Clear()
            For i As Integer = 0 To device.NumberOfInterfaceOptions - 1
                Dim dgvRow As New DataGridViewRow()
                Dim interfaceName As String = device.InterfaceOptions(i).InterfaceName
                Dim interfaceDesc As String = device.InterfaceOptions(i).InterfaceDescription
                dgvRow.Cells.Add(New DataGridViewTextBoxCell() With {
                    .Value = interfaceName})
                dgvRow.Cells.Add(New DataGridViewTextBoxCell() With {
                    .Value = interfaceDesc})
                dgvInterfaces.Rows.Add(dgvRow)
            Next
            DisplayKeyValues(device.NewKeys)
            device = Nothing
            EnableForm()
            ' Calls the button handler directly to queue a bezel read. The handler returns at once
            ' on devices without a bezel.
            btnGetColour_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Ticks the Selected column (column 2) of the row named by device.LastInterface, selects that
    ''' row and unticks the others. If no name matches, row 0 is ticked but not selected. For
    ''' example, with LastInterface "CC1" and no CC1 row, the first interface ends up ticked.
    ''' </summary>
    Private Sub SelectLastInterfaceRow()
        Dim device As DLLDevice.SSPDevice = VMGlobals.gDeviceSystem.AttachedDevice.Device
        If device.NumberOfInterfaceOptions > 0 Then
            Dim selected As Boolean = False
            For Each row As DataGridViewRow In dgvInterfaces.Rows
                Select Case CStr(row.Cells(0).Value)
                    Case device.LastInterface
                        selected = True
                        row.Cells(2).Value = True
                        row.Selected = True
                    Case Else
                        row.Cells(2).Value = False
                End Select
            Next
            If selected = False AndAlso dgvInterfaces.Rows.Count > 0 Then
                Dim defaultInterface As String = dgvInterfaces.Rows(0).Cells(0).Value
                dgvInterfaces.Rows(0).Cells(2).Value = True
            End If
        End If
        device = Nothing
    End Sub

    ''' <summary>
    ''' Sets the flag that OptionsTabFrm_Enter checks, so the next time the tab is entered it
    ''' reloads once.
    ''' </summary>
    Public Sub ForceReloadOnNextEnter()
        _reloadVariablesOnEnter = True
    End Sub

    ''' <summary>
    ''' Turns all the tab's action controls on or off together.
    ''' </summary>
    Private Sub ToggleButtons(state As Boolean)
        Utilities.EnableDisableControl(btnApplyChanges, state)
        Utilities.EnableDisableControl(btnReload, state)
        Utilities.EnableDisableControl(btnSetPin, state)
        Utilities.EnableDisableControl(dgvOptions, state)
        Utilities.EnableDisableControl(dgvInterfaces, state)
        Utilities.EnableDisableControl(btnTestBezel, state)
        Utilities.EnableDisableControl(btn_Current, state)
        Utilities.EnableDisableControl(btn_setColour, state)
    End Sub


    ''' <summary>
    ''' Brings the loading picture to the front and shows it before setup. FormSetup hides it again
    ''' when it ends.
    ''' </summary>
    Private Sub FormPreSetup()
        pcxLoading.BringToFront()
        pcxLoading.Visible = True
        FormSetup()
    End Sub


    ''' <summary>
    ''' Resets the interface index, shows the keys, builds the interface grid and then refreshes the
    ''' option grid's layout.
    ''' </summary>
    Private Sub FormSetup()
        _currentlySelectedInterfaceIndex = 0

        DisplayKeyValues(VMGlobals.gDeviceSystem.AttachedDevice.Device.NewKeys)
        ' Add interface column to the DataGridView
        FormInterfaceSetup()
        DataGridViewRefreshScrollbar(dgvOptions)

        ' Invoke runs on the UI thread whichever thread calls it, and it moves focus to the
        ' interface grid.
        Me.Invoke(Sub()
                      dgvInterfaces.Select()
                      pcxLoading.Visible = False
                  End Sub)
    End Sub

    ''' <summary>
    ''' Builds the interface grid on the UI thread.
    ''' </summary>
    Private Sub FormInterfaceSetup()
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          FormInterfaceSetup()
                      End Sub)
        Else
            If VMGlobals.gDeviceSystem.AttachedDevice.BaseDeviceCode = DEVICE_CODE.SSP_CCT Then
                grpCCTKeys.Hide()
            End If

            ' Removes the columns after the first two, then adds a new "Selected" check box
            ' column. That column becomes column 2, which SelectLastInterfaceRow and
            ' GetSelectedInterface read.
            If dgvInterfaces.Columns.Count > 2 Then
                For x As Integer = 2 To dgvInterfaces.Columns.Count - 1
                    dgvInterfaces.Columns.RemoveAt(x)
                Next
            End If
            Dim chk As New DataGridViewCheckBoxColumn() With {
                .HeaderText = "Selected"
            }
            dgvInterfaces.Columns.Add(chk)

            ' Add interfaces to dataGridView
            dgvInterfaces.Rows.Clear()
            ' Adds one row per interface option, with its name and description.
            For i As Integer = 0 To VMGlobals.gDeviceSystem.AttachedDevice.Device.NumberOfInterfaceOptions - 1
                Dim dgvRow As New DataGridViewRow()
                Dim interfaceName As String = VMGlobals.gDeviceSystem.AttachedDevice.Device.InterfaceOptions(i).InterfaceName
                Dim interfaceDesc As String = VMGlobals.gDeviceSystem.AttachedDevice.Device.InterfaceOptions(i).InterfaceDescription
                dgvRow.Cells.Add(New DataGridViewTextBoxCell() With {
                    .Value = interfaceName})
                dgvRow.Cells.Add(New DataGridViewTextBoxCell() With {
                    .Value = interfaceDesc})
                dgvInterfaces.Rows.Add(dgvRow)
            Next

            SelectLastInterfaceRow()
            Dim deviceCode As UInteger = VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode
            ' When the list of valid interfaces is Nothing, every row stays visible. Otherwise all
            ' rows are hidden and only rows whose name is in the list are shown again. For
            ' example, a list holding only "CC1" leaves just the CC1 row visible.
            Dim validInterfaces As List(Of String) = VMShared.VM_Shared.VMUtils.GetValidInterfaces(VMGlobals.APP_LOCATION, deviceCode)
            If validInterfaces IsNot Nothing Then
                For Each row As DataGridViewRow In dgvInterfaces.Rows
                    row.Visible = False
                Next
                For Each interfaceName As String In validInterfaces
                    For Each row As DataGridViewRow In dgvInterfaces.Rows
                        If interfaceName = row.Cells(0).Value Then
                            row.Visible = True
                        End If
                    Next
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the Keys object into its four key strings and passes them on, on the UI thread.
    ''' </summary>
    Private Sub DisplayKeyValues(deviceKeys As SSPDevice.Keys)
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          DisplayKeyValues(deviceKeys.GetSSPDeviceKey, deviceKeys.GetCCT_DESKey, deviceKeys.GetCCT_DefKey, deviceKeys.GetCCT_CustKey)
                      End Sub)
        Else
            DisplayKeyValues(deviceKeys.GetSSPDeviceKey, deviceKeys.GetCCT_DESKey, deviceKeys.GetCCT_DefKey, deviceKeys.GetCCT_CustKey)
        End If
    End Sub

    ''' <summary>
    ''' Each key string is split at "-", and each box gets the part whose position is the last
    ''' character of the box name. For example, txtESSPKey3 takes part 3. A key with too few parts
    ''' throws at that box, and the Catch below logs it; boxes not yet reached keep their old text.
    ''' </summary>
    Private Sub DisplayKeyValues(fixedSSPKey As String, ccTDesKey As String, ccTDefaultKey As String, ccTUserKey As String)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(Sub()
                              DisplayKeyValues(fixedSSPKey, ccTDesKey, ccTDefaultKey, ccTUserKey)
                          End Sub)
            Else
                Dim index As Integer = 0
                Dim keyParts() As String = fixedSSPKey.Split("-"c) ' Note the existing key is held with dash delimiter, the new has no dashes

                For Each txtbx As TextBox In _listeSSPTextBoxes
                    index = Utils.GetNumberInt2(Mid(txtbx.Name, txtbx.Name.Length))
                    txtbx.Text = keyParts(index)
                Next

                keyParts = ccTDefaultKey.Split("-")
                For Each txtbx As TextBox In _listccTDefaultTextBoxes
                    index = Utils.GetNumberInt2(Mid(txtbx.Name, txtbx.Name.Length))
                    txtbx.Text = keyParts(index)
                Next

                keyParts = ccTUserKey.Split("-")
                For Each txtbx As TextBox In _listccTUserTextBoxes
                    index = Utils.GetNumberInt2(Mid(txtbx.Name, txtbx.Name.Length)) ' Return last number

                    txtbx.Text = keyParts(index)
                Next

                keyParts = ccTDesKey.Split("-")
                Dim iTxt As New TextBox
                For i As Integer = 0 To _listccTDESTextBoxes.Count() - 1
                    iTxt = _listccTDESTextBoxes(i)
                    ' Takes the last character of the name the same way, so txtDESKey6 shows part
                    ' 6.
                    index = CInt(iTxt.Name.Reverse.First.ToString) '  Return last number
                    iTxt.Text = keyParts(index)
                Next

            End If

        Catch ex As Exception
            ' A Nothing key string or a key with too few parts ends here and is only logged.
            ExceptionHandling.LogException(ex, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs PerformLayout on the grid's own thread, so the scrollbar matches the current rows.
    ''' </summary>
    Public Sub DataGridViewRefreshScrollbar(dgv As DataGridView)
        If dgv.InvokeRequired Then
            dgv.Invoke(Sub()
                           dgv.PerformLayout()
                       End Sub)
        Else
            dgv.PerformLayout()
        End If
    End Sub

    ''' <summary>
    ''' Adds a name cell and a "Show Options" button cell to the option grid. The row has no Tag.
    ''' </summary>
    Private Sub AddVirtualHopperRow()
        Dim vhRow As New DataGridViewRow()

        Dim btnCell As New DataGridViewButtonCell
        Dim vhName As New DataGridViewTextBoxCell() With {
            .Value = "Virtual Hopper Options",
            .ToolTipText = "Configure the CC1 Virtual Hopper settings."}

        btnCell.Value = "Show Options"
        btnCell.Tag = "ShowOptionsButton"
        ' Right padding shrinks the button to about its text width, on the left of the column. For
        ' example, a 200-pixel column and 80-pixel text give 200 - 80 - 12 = 108 pixels of
        ' padding.
        Dim pxlX As Integer = TextRenderer.MeasureText(btnCell.Value, If(btnCell.Style.Font, dgvOptions.Font)).Width
        pxlX = dgvOptions.Columns(1).Width - pxlX - 12
        btnCell.Style.Padding = New Padding(0, 0, pxlX, 0)

        vhRow.Cells.Add(vhName)
        vhRow.Cells.Add(btnCell)

        dgvOptions.Rows.Add(vhRow)
    End Sub

    ''' <summary>
    ''' Off the UI thread, the box is shown through Invoke but the result is dropped and None is
    ''' returned. None is also returned when the form has no handle or MessageBox.Show throws.
    ''' </summary>
    Private Function DisplayMessage(message As String, caption As String) As DialogResult
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          DisplayMessage(message, caption)
                      End Sub)
            Return Windows.Forms.DialogResult.None
        Else
            If Me.IsHandleCreated Then
                Try
                    Return MessageBox.Show(Me, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    Return Windows.Forms.DialogResult.None
                End Try
            Else
                Return Windows.Forms.DialogResult.None
            End If
        End If
    End Function

    ''' <summary>
    ''' Joins the key boxes into three strings and passes them to OptionsTabFunctions.SetDeviceKeys,
    ''' returning its result. Any exception is logged and gives False.
    ''' </summary>
    Private Function SetDeviceKeys() As Boolean
        Try
            Dim ccTDefaultKey As String = "", ccTUserKey As String = "", ccTDesKey As String = ""
            ' The BNV keys are six decimal digits, one a box (an empty box counts as 0), as
            ' DisplayKeyValues shows them.
            For Each txtBox As TextBox In _listccTDefaultTextBoxes
                ccTDefaultKey &= If(txtBox.Text = "", "0", txtBox.Text)
            Next
            For Each txtBox As TextBox In _listccTUserTextBoxes
                ccTUserKey &= If(txtBox.Text = "", "0", txtBox.Text)
            Next
            Dim txt As New TextBox
            ' Walks the DES list backwards, so the string starts with the last box in
            ' SetupFormUI's order and ends with the first.
            For i As Integer = _listccTDESTextBoxes.Count() - 1 To 0 Step -1
                txt = _listccTDESTextBoxes(i)
                ' A box shorter than its MaxLength gets one leading zero: with MaxLength 2, "5"
                ' becomes "05".
                ccTDesKey &= (If(txt.Text.Length < txt.MaxLength, "0", "") & txt.Text)
            Next
            SetDeviceKeys = optionsTabFunctions.SetDeviceKeys(ccTDefaultKey, ccTUserKey, ccTDesKey)
        Catch ex As Exception
            ExceptionHandling.LogException(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the name of the last row whose Selected box is ticked, or "" when no row is ticked.
    ''' </summary>
    Private Function GetSelectedInterface() As String
        GetSelectedInterface = ""
        For Each row As DataGridViewRow In dgvInterfaces.Rows
            If row.Cells(2).Value = True Then
                GetSelectedInterface = row.Cells(0).Value.ToString
            End If
        Next
    End Function

    ''' <summary>
    ''' Turns the controls back on and clears the parent's Tag, so the form must have a parent.
    ''' </summary>
    Private Sub CancelOperation()
        ToggleButtons(True)
        Me.Parent.Tag = ""
    End Sub

#End Region

#End Region

#Region " Members the other parts call "

    ''' <summary>
    ''' The option shown in a row of dgvOptions. The row's Tag holds the option's position in the
    ''' selected interface's Options (rows are sorted by name); rows without one give Nothing.
    ''' </summary>
    Private Function GetProductOption(rowIndex As Integer) As DLLDevice.ProductOption
        ' Returns Nothing for an out-of-range row, a row without a Tag (such as the placeholder or
        ' the virtual hopper row), or when no interface is selected.
        If rowIndex < 0 OrElse rowIndex >= dgvOptions.Rows.Count OrElse dgvOptions.Rows(rowIndex).Tag Is Nothing OrElse dgvInterfaces.SelectedRows.Count = 0 Then Return Nothing
        Dim interfaceName As String = dgvInterfaces.SelectedRows(0).Cells(0).Value
        Return VMGlobals.gDeviceSystem.AttachedDevice.Device.InterfaceOption(interfaceName).Options(CInt(dgvOptions.Rows(rowIndex).Tag))
    End Function

    ''' <summary>
    ''' The position of the chosen text among the choices of a row's value cell; -1 when the cell
    ''' has no such choice.
    ''' </summary>
    Private Function GetOptionIndexFromDGV(rowIndex As Integer, response As String) As Integer
        ' Returns -1 both for a non-combo cell and for text that is not among its items.
        Dim cell = TryCast(dgvOptions.Rows(rowIndex).Cells(1), DataGridViewComboBoxCell)
        Return If(cell Is Nothing, -1, cell.Items.IndexOf(response))
    End Function

    ''' <summary>
    ''' False while an option cell failed validation or still shows an "Invalid" value.
    ''' </summary>
    Private Function CanApplyChanges() As Boolean
        If _invalidState Then Return False
        For Each row As DataGridViewRow In dgvOptions.Rows
            ' CStr of an empty cell gives Nothing, so such rows are skipped. Any value starting
            ' with "Invalid" blocks applying changes.
            If row.Cells.Count > 1 AndAlso CStr(row.Cells(1).Value) IsNot Nothing AndAlso CStr(row.Cells(1).Value).StartsWith("Invalid") Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' A row for one option: its name, with the description as tooltip, and the value cell that
    ''' OptionsTabGridFactory makes for the option's type.
    ''' </summary>
    Private Function CreateOption(po As DLLDevice.ProductOption, interfaceName As String) As DataGridViewRow
        ' A new OptionsTabGridFactory is made for each row.
        Dim row As New DataGridViewRow()
        row.Cells.Add(New DataGridViewTextBoxCell() With {.Value = po.Name, .ToolTipText = po.Description})
        row.Cells.Add(New OptionsTabGridFactory().GetOptionCell(po, interfaceName))
        Return row
    End Function

    ''' <summary>
    ''' The CC1 virtual hopper settings exist on the NV9 and NV200 families.
    ''' </summary>
    Private Function IsSupportedCC1Device() As Boolean
        ' Checks the full DeviceCode, not the BaseDeviceCode that SetupFormUI uses.
        Dim code = VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode
        Return CommonMethods.IsNV200FTree(code) OrElse CommonMethods.IsNV9FTree(code)
    End Function

    ''' <summary>
    ''' Shows a bezel colour in the preview panel and, with updateControls, in the sliders and
    ''' number boxes too. The mode and type chosen on the form stay as they are.
    ''' </summary>
    Private Sub SetBezelColourOnUI(colour As ZALTARO_Interface.BezelColour, Optional mode As BezelMode = BezelMode.Solid, Optional type As BezelType = BezelType.Enabled, Optional updateControls As Boolean = False)
        ' Calls itself again on the UI thread and returns, so the update below runs only on that
        ' thread.
        If InvokeRequired Then
            Invoke(Sub() SetBezelColourOnUI(colour, mode, type, updateControls))
            Return
        End If
        ' The colour's red, green and blue parts become an opaque colour for the preview.
        pnlBzlColourPreview.BackColor = Color.FromArgb(colour.Red, colour.Green, colour.Blue)
        If updateControls Then
            ' Setting the sliders raises their ValueChanged handler, which sets the number boxes
            ' too. The slider and number box ranges must accept each channel's value.
            tbarRedAmount.Value = colour.Red
            tbarGreenAmount.Value = colour.Green
            tbarBlueAmount.Value = colour.Blue
            nudRedValue.Value = colour.Red
            nudGreenValue.Value = colour.Green
            nudBlueValue.Value = colour.Blue
        End If
    End Sub

    ''' <summary>
    ''' Reads the bezel colours from a device that has a bezel and shows the selected one.
    ''' </summary>
    Private Sub btnGetColour_Click(sender As Object, e As EventArgs) Handles btn_Current.Click
        ' The bezel type is read on the UI thread before the request is queued, so the device read
        ' shows the type chosen at click time.
        If Not CommonMethods.HasBezel(VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode) Then Return
        Dim selected As BezelType = SelectedBezelType()
        VMGlobals.gDeviceSystem.AddNewSystemRequest("OptionsTab", Sub() ShowDeviceBezel(_currentBezels, selected))
    End Sub

#End Region

#Region " Bezel colour "

    ''' <summary>
    ''' The sliders and the number boxes follow each other; the preview repaints with them.
    ''' </summary>
    Private Sub BezelSlider_ValueChanged(sender As Object, e As EventArgs) Handles tbarRedAmount.ValueChanged, tbarGreenAmount.ValueChanged, tbarBlueAmount.ValueChanged
        ' Copies all three channels whatever slider moved. Invalidate makes the preview's Paint
        ' handler take the new colour.
        nudRedValue.Value = tbarRedAmount.Value
        nudGreenValue.Value = tbarGreenAmount.Value
        nudBlueValue.Value = tbarBlueAmount.Value
        pnlBzlColourPreview.Invalidate()
    End Sub

    ''' <summary>
    ''' Copies all three number boxes back onto the sliders.
    ''' </summary>
    Private Sub BezelNumber_ValueChanged(sender As Object, e As EventArgs) Handles nudRedValue.ValueChanged, nudGreenValue.ValueChanged, nudBlueValue.ValueChanged
        tbarRedAmount.Value = CInt(nudRedValue.Value)
        tbarGreenAmount.Value = CInt(nudGreenValue.Value)
        tbarBlueAmount.Value = CInt(nudBlueValue.Value)
    End Sub

    Private Sub pnlBzlColourPreview_Paint(sender As Object, e As PaintEventArgs) Handles pnlBzlColourPreview.Paint
        ' The preview colour always comes from the three sliders.
        pnlBzlColourPreview.BackColor = Color.FromArgb(tbarRedAmount.Value, tbarGreenAmount.Value, tbarBlueAmount.Value)
    End Sub

    Private Function SelectedBezelType() As BezelType
        ' Any state other than Disabled being checked counts as Enabled.
        Return If(rdoBezelDisabled.Checked, BezelType.Disabled, BezelType.Enabled)
    End Function

    Private Function ColourOnUI() As ZALTARO_Interface.BezelColour
        ' CByte needs each slider value to be in 0 to 255.
        Return New ZALTARO_Interface.BezelColour(CByte(tbarRedAmount.Value), CByte(tbarGreenAmount.Value), CByte(tbarBlueAmount.Value))
    End Function

    ''' <summary>
    ''' Switching bezel type shows that bezel's colour as last read from the device.
    ''' </summary>
    Private Sub rdoBezel_CheckedChanged(sender As Object, e As EventArgs) Handles rdoBezelEnabled.CheckedChanged, rdoBezelDisabled.CheckedChanged
        ' Unchecking also raises this event, so only the newly checked button goes on, and only
        ' after the bezels are read. Flash mode is offered only for the Enabled bezel.
        If Not DirectCast(sender, RadioButton).Checked OrElse _currentBezels Is Nothing Then Return
        prevRadio = SelectedBezelType()
        Dim bz = _currentBezels.GetBezel(prevRadio)
        chkFlashMode.Enabled = (prevRadio = BezelType.Enabled)
        SetBezelColourOnUI(bz.Colour, , , True)
    End Sub

    ''' <summary>
    ''' Flash, Restore Rainbow and Restore Default are a choice of one; clicking the chosen one
    ''' again clears it. Default and Rainbow show their colour, and clearing them brings back the
    ''' colour shown before.
    ''' </summary>
    Private Sub BezelMode_Click(sender As Object, e As EventArgs) Handles chkFlashMode.Click, chkRestoreDefault.Click, chkRestoreRainbow.Click
        ' prevControl holds the last mode chosen. Clicking it again unchecks it and replaces
        ' prevControl with a new RadioButton that is on no form, so the next click on any mode
        ' counts as a new choice.
        Dim rdo = DirectCast(sender, RadioButton)
        If rdo Is prevControl Then
            rdo.Checked = False
            prevControl = New RadioButton
        Else
            ' The user's colour is saved only when leaving a state that is not Default or Rainbow.
            ' For example, going Default then Rainbow then clearing brings back the colour shown
            ' before Default.
            If prevControl IsNot chkRestoreDefault AndAlso prevControl IsNot chkRestoreRainbow Then prevBezColour = ColourOnUI()
            prevControl = rdo
        End If
        ' The previewed colour follows the checked mode: Default shows a new BezelColour, Rainbow
        ' shows the device's default rainbow, and with neither the saved colour comes back.
        isBezRainb = chkRestoreRainbow.Checked
        If chkRestoreDefault.Checked Then
            SetBezelColourOnUI(New ZALTARO_Interface.BezelColour(), , , True)
        ElseIf isBezRainb Then
            SetBezelColourOnUI(ZALTARO_Interface.BezelColour.GetDefaultRainbow(VMGlobals.gDeviceSystem.AttachedDevice.DeviceCode), , , True)
        Else
            SetBezelColourOnUI(prevBezColour, , , True)
        End If
    End Sub

    ''' <summary>
    ''' Shows the colour on the device's bezel without storing it.
    ''' </summary>
    Private Sub btnTestBezel_Click(sender As Object, e As EventArgs) Handles btnTestBezel.Click
        ' The colour is read on the UI thread before the request is queued.
        Dim colour = ColourOnUI()
        VMGlobals.gDeviceSystem.AddNewSystemRequest("OptionsTab", Sub() Bezels.TestColourOnDevice(colour))
    End Sub

    ''' <summary>
    ''' Stores the selected bezel's colour and mode on the device (the default or rainbow colour
    ''' when one of those is chosen), then reads the bezels back.
    ''' </summary>
    Private Sub btn_setColour_Click(sender As Object, e As EventArgs) Handles btn_setColour.Click
        ' Does nothing until the bezels have been read from the device.
        If _currentBezels Is Nothing Then Return
        Dim type = SelectedBezelType()
        Dim bz = _currentBezels.GetBezel(type)
        bz.SetColours(ColourOnUI())
        ' Flashing needs both the flash box and the Enabled type; otherwise Rainbow wins over
        ' Solid. For example, the Disabled type with flash checked and rainbow unchecked stores
        ' Solid.
        bz.Mode = If(chkFlashMode.Checked AndAlso type = BezelType.Enabled, BezelMode.Flashing, If(isBezRainb, BezelMode.Rainbow, BezelMode.Solid))
        ' Records separately, for the Enabled and Disabled bezels, whether Default was chosen.
        If type = BezelType.Enabled Then isEnableBezelDefault = chkRestoreDefault.Checked Else isDisableBezelDefault = chkRestoreDefault.Checked
        ' Write and read-back go in one queued request, so the read happens after the write.
        VMGlobals.gDeviceSystem.AddNewSystemRequest("OptionsTab", Sub()
                                                                      Bezels.SetBezelOnDevice(bz)
                                                                      ShowDeviceBezel(_currentBezels, type)
                                                                  End Sub)
    End Sub

    ''' <summary>
    ''' After ForceReloadOnNextEnter, entering the tab reads the options and bezels again.
    ''' </summary>
    Private Sub OptionsTabFrm_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        ' The flag is cleared before the click, so each ForceReloadOnNextEnter gives one reload.
        If Not _reloadVariablesOnEnter Then Return
        _reloadVariablesOnEnter = False
        btnReload.PerformClick()
    End Sub

#End Region

End Class

' Handles the user's actions on an options tab that is embedded in another control. It moves focus
' between fixed-length key boxes, filters keystrokes, edits option rows in a grid, and starts
' card-PIN, reload and interface-change work on the device. Device work is queued as lambdas
' through VMGlobals.gDeviceSystem.AddNewSystemRequest rather than run inline. Results come back as
' events from optionsTabFunctions, and the handlers here turn them into message boxes, button
' re-enabling or a UI reload. _invalidState is shared between applying changes and the interface
' grid's row validation.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports System.Timers
Imports SSPValManager.ZALTARO_Interface
Imports SSPValManager.ZALTARO_Interface.OptionsTabFunctions
Imports SSPValManagerLogic.ZALTARO_BLL

Partial Public Class OptionsTabFrm
    Inherits Form
#Region "Fields"

    ''' <summary>
    ''' Filled by OptionsDataGridView_OnCellBeginEdit with the text the option cell held before
    ''' editing began.
    ''' </summary>
    Private _previousOptionValue As String = ""
    Private _bezelInitialized = False
    ''' <summary>
    ''' While True, dgvInterfaces_RowValidating stops the user from leaving the current interface
    ''' row. btnApplyOptions_Click sets it back to False when it refuses to apply.
    ''' </summary>
    Private _invalidState As Boolean = False

    ''' <summary>
    ''' Row and column indexes of the cell last handled by OptionsDataGridView_CellFormating, joined
    ''' as text, so repeated formatting of the same cell skips the tooltip lookup.
    ''' </summary>
    Private _previousOptionToolTip As String = ""

    Private prevControl As RadioButton = New RadioButton
    Private prevBezColour As ZALTARO_Interface.BezelColour = New ZALTARO_Interface.BezelColour()
#End Region

#Region "Properties"
    ''' <summary>
    ''' Reads and writes the restore-default checkbox directly, so the value always matches what the
    ''' user sees.
    ''' </summary>
    Public Property RestoreDefaultBezel() As Boolean
        Get
            Return Me.chkRestoreDefault.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkRestoreDefault.Checked = value
        End Set
    End Property

    Public Property RestoreRainbow() As Boolean
        Get
            Return Me.chkRestoreRainbow.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.chkRestoreRainbow.Checked = value
        End Set
    End Property

#End Region

#Region "Constructor"
    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' A Form must have TopLevel set to False before it can be added as a child of another
        ' control, which is how this tab is hosted.
        Me.TopLevel = False
    End Sub

    Private Sub OptionForm_Load(sender As System.Object, e As EventArgs) Handles MyBase.Load
        ' Builds the tab's UI once the form loads, after InitializeComponent has created the
        ' controls.
        SetupFormUI()
    End Sub
#End Region

#Region "Control Events"

    Private Sub CardPin_TextChanged(sender As Object, e As EventArgs) Handles txtCardPin.TextChanged
        Dim textBox = DirectCast(sender, TextBox)
        ' When the PIN box reaches MaxLength, focus moves to the set button so the user can press
        ' it straight away.
        If textBox.TextLength = textBox.MaxLength Then
            Me.btnSetPin.Focus()
        End If
    End Sub


    Private Sub SetCardPinButton_Click(sender As Object, e As EventArgs) Handles btnSetPin.Click
        ' Only numerals are sent, so the "<Enter Pin>" placeholder is refused as btnSetCardPin_Click
        ' refuses it.
        If Integer.TryParse(txtCardPin.Text, Nothing) Then
            ' The send runs later on the device system's request queue under the "CardPin" name,
            ' not on the click's thread. For example, "12345" parses and is queued, "<Enter Pin>"
            ' gives the invalid-pin message, and "" gives the empty message.
            VMGlobals.gDeviceSystem.AddNewSystemRequest("CardPin", Sub()
                                                                       Me.optionsTabFunctions.SendCardPin(txtCardPin.Text)
                                                                   End Sub)
        ElseIf txtCardPin.Text.Length > 0 Then
            MessageBox.Show(Me, "Card pin is not valid. Please enter a 5 digit pin number, using numerals only.")
        Else
            MessageBox.Show(Me, "Card Pin is empty")
        End If
    End Sub

    Private Sub eSSPKeyTextShift(sender As Object, e As EventArgs) Handles txtESSPKey0.TextChanged, txtESSPKey1.TextChanged, txtESSPKey2.TextChanged, txtESSPKey3.TextChanged, txtESSPKey4.TextChanged, txtESSPKey5.TextChanged, txtESSPKey6.TextChanged, txtESSPKey7.TextChanged

        Dim textBox = DirectCast(sender, TextBox)
        If textBox.TextLength = textBox.MaxLength AndAlso textBox.Name <> _listeSSPTextBoxes.Last.Name AndAlso _listeSSPTextBoxes IsNot Nothing Then
            ' The next box is found from the last character of the sender's name: "txtESSPKey3"
            ' gives 3 + 1 = 4, the fifth box. This depends on list order matching the name
            ' suffixes. The last box is excluded, so the index stays in range.
            Dim index As Integer = Int32.Parse(textBox.Name(textBox.Name.Length() - 1)) + 1
            _listeSSPTextBoxes(index).Select()
            ' SelectAll after Select means the next keystroke replaces the following box's text
            ' instead of adding to it.
            _listeSSPTextBoxes(index).SelectAll()
        End If
    End Sub

    Private Sub cctDESKeyShift(sender As Object, e As EventArgs) Handles txtDESKey0.TextChanged, txtDESKey1.TextChanged, txtDESKey2.TextChanged, txtDESKey3.TextChanged, txtDESKey4.TextChanged, txtDESKey5.TextChanged, txtDESKey7.TextChanged, txtDESKey6.TextChanged

        Dim textBox = DirectCast(sender, TextBox)
        If _listccTDESTextBoxes IsNot Nothing AndAlso textBox.TextLength = textBox.MaxLength AndAlso textBox.Name <> _listccTDESTextBoxes.Last.Name Then
            Dim index As Integer = Int32.Parse(textBox.Name(textBox.Name.Length() - 1)) + 1
            _listccTDESTextBoxes(index).Select()
            _listccTDESTextBoxes(index).SelectAll()
        End If
    End Sub

    Private Sub cctDefaultKeyShift(sender As Object, e As EventArgs) Handles txtDefaultBNVKey0.TextChanged, txtDefaultBNVKey1.TextChanged, txtDefaultBNVKey2.TextChanged, txtDefaultBNVKey5.TextChanged, txtDefaultBNVKey3.TextChanged, txtDefaultBNVKey4.TextChanged

        Dim textBox = DirectCast(sender, TextBox)
        If textBox.TextLength = textBox.MaxLength Then
            ' The last default-key box hands focus on to the first user-key box, so the two key
            ' groups are typed as one run.
            If textBox.Name = _listccTDefaultTextBoxes.Last.Name Then
                txtUserBNVKey0.Select()
                txtUserBNVKey0.SelectAll()
            Else
                Dim index As Integer = Int32.Parse(textBox.Name(textBox.Name.Length() - 1)) + 1
                _listccTDefaultTextBoxes(index).Select()
                _listccTDefaultTextBoxes(index).SelectAll()
            End If
        End If
    End Sub

    Private Sub NumberValidator(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtDefaultBNVKey0.KeyPress, txtDefaultBNVKey1.KeyPress, txtDefaultBNVKey2.KeyPress, txtUserBNVKey1.KeyPress, txtUserBNVKey2.KeyPress, txtDefaultBNVKey5.KeyPress, txtDefaultBNVKey3.KeyPress, txtDefaultBNVKey4.KeyPress, txtUserBNVKey4.KeyPress, txtUserBNVKey3.KeyPress, txtUserBNVKey5.KeyPress, txtUserBNVKey0.KeyPress
        ' Only digits and control characters such as Backspace reach the box. Any other key is
        ' swallowed by setting Handled.
        If Char.IsControl(e.KeyChar) = False AndAlso Char.IsDigit(e.KeyChar) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub NumberValidatorHex(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtESSPKey0.KeyPress, txtESSPKey1.KeyPress, txtESSPKey2.KeyPress, txtESSPKey3.KeyPress, txtESSPKey4.KeyPress, txtESSPKey5.KeyPress, txtESSPKey6.KeyPress, txtDESKey0.KeyPress, txtDESKey1.KeyPress, txtDESKey2.KeyPress, txtDESKey3.KeyPress, txtDESKey4.KeyPress, txtDESKey5.KeyPress, txtDESKey7.KeyPress, txtDESKey6.KeyPress, txtESSPKey7.KeyPress
        Dim tmp As Integer = 0
        ' A single character parses as hex only for 0-9, a-f and A-F, so those and control keys
        ' get through. The parsed value in tmp is discarded.
        If Char.IsControl(e.KeyChar) = False AndAlso Char.IsDigit(e.KeyChar) = False AndAlso Not Integer.TryParse(e.KeyChar, NumberStyles.HexNumber, NumberFormatInfo.CurrentInfo, tmp) Then
            e.Handled = True
        End If
    End Sub

    Private Sub cctUserKeyShift(sender As Object, e As EventArgs) Handles txtUserBNVKey1.TextChanged, txtUserBNVKey2.TextChanged, txtUserBNVKey4.TextChanged, txtUserBNVKey3.TextChanged, txtUserBNVKey5.Validated, txtUserBNVKey0.TextChanged

        Dim textbox = DirectCast(sender, TextBox)
        If textbox.TextLength = textbox.MaxLength AndAlso textbox.Name <> _listccTUserTextBoxes.Last.Name Then
            Dim index As Integer = Int32.Parse(textbox.Name(textbox.Name.Length() - 1)) + 1
            _listccTUserTextBoxes(index).Select()
            _listccTUserTextBoxes(index).SelectAll()
        End If
    End Sub

    Private Sub InhibitFlipContextStrip_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles InhibitFlipContextStrip.Closing
        ' The menu is kept open when an item is clicked, so several inhibits can be toggled in one
        ' visit. Other close reasons still close it.
        e.Cancel = (e.CloseReason = ToolStripDropDownCloseReason.ItemClicked)
    End Sub

    Private Sub InhibitFlipContextStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles InhibitFlipContextStrip.ItemClicked

        Dim data As String = ""

        For i As Integer = 0 To InhibitFlipContextStrip.Items.Count - 1 Step 1
            Dim item = DirectCast(InhibitFlipContextStrip.Items(i), ToolStripMenuItem)
            ' The clicked item counts as if its Checked state were inverted, and each other item
            ' counts as it stands. For items tagged A, B and C with only B checked, clicking C
            ' gives "B, C", while clicking B gives an empty list and so "None".
            If (item Is e.ClickedItem AndAlso item.Checked = False) OrElse (item IsNot e.ClickedItem AndAlso item.Checked = True) Then
                If data <> "" AndAlso i < InhibitFlipContextStrip.Items.Count Then
                    data = data & ", "
                End If
                data = data & item.Tag
            End If
        Next
        If data = "" Then
            data = "None"
        End If

        dgvOptions.SelectedCells(1).Value = data

        ' Interface name comes from the first cell of the selected interface row. The option is
        ' found from the selected option row's index through GetProductOption, and SetOption
        ' records the new inhibit text against that interface.
        Dim iface As String = dgvInterfaces.SelectedRows(0).Cells(0).Value
        Dim index As Integer = dgvOptions.SelectedRows(0).Index

        'Change Inhibits when a user checks the inhibits in the UI
        Dim opt As DLLDevice.ProductOption = GetProductOption(index)
        _setOptionsInDLL.SetOption(opt, data, iface)

    End Sub

    Private Sub ReEnableButtons() Handles optionsTabFunctions.e_ReEnableButtons
        Me.ToggleButtons(True)
    End Sub

    Private Sub TrustedModeRequired() Handles optionsTabFunctions.e_TrustedModeRequired
        DisplayMessage("There was an error processing this command - is the device in trusted mode?", "Trusted Mode?")
    End Sub

    Private Sub FailedToReseteSSPKey() Handles optionsTabFunctions.e_FailedToReseteSSPKey
        DisplayMessage("Request to reset eSSP key failed.", "Key reset fail")
    End Sub

    Private Sub ResetNotOK() Handles optionsTabFunctions.e_ResetNotOK
        DisplayMessage("Options set, but restart may not have occurred correctly." & vbCrLf & "Manual restart may be required for options to take effect.", "Restart Error")
    End Sub

    Private Sub PortError() Handles optionsTabFunctions.e_PortError
        DisplayMessage("Could not open port. Please try again", "Unable to open port")
    End Sub

    Private Sub OptionSetSuccess() Handles optionsTabFunctions.e_OptionSetSuccess
        DisplayMessage("Options set successfully", "Options")
        ' Besides showing the message, the success is passed on as this form's own
        ' e_OptionSetSuccess event for its listeners.
        RaiseEvent e_OptionSetSuccess()
    End Sub

    Private Sub CardPinSetSuccess() Handles optionsTabFunctions.e_CardPinSetSuccess
        DisplayMessage("Key set successfully", "Success")
    End Sub

    Private Sub CCTalkBNVKeySetSuccess() Handles optionsTabFunctions.e_ccTBNVKeySetSuccess
        DisplayMessage("BNV Key set successfully", "Success")
    End Sub

    Private Sub CCTalkDESKeySetSuccess() Handles optionsTabFunctions.e_ccTDESKeySetSuccess
        DisplayMessage("DES Key set successfully", "Success")
    End Sub

    Private Sub ESSPKeySetSuccess() Handles optionsTabFunctions.e_eSSPKeySetSuccess
        DisplayMessage("eSSP Key set successfully", "Success")
    End Sub

    Private Sub InvalidKeyFormat() Handles optionsTabFunctions.e_InvalidKeyFormat
        DisplayMessage("Incorrect key format", "Error")
    End Sub

    Private Sub IncorrectDeviceReply(ByVal replyReceived As SharedEnumsComs.SSP_COMMAND_RESPONSE) Handles optionsTabFunctions.e_IncorrectDeviceReply
        ' The raw response enum value is turned into its description text, so the message shows
        ' readable wording.
        Dim strReply As String = SharedUtils.[Shared].Utils.GetEnumDescription(replyReceived, GetType(SharedEnumsComs.SSP_COMMAND_RESPONSE))
        Dim text As String = String.Format("Incorrect reply from device: {0}", strReply)

        DisplayMessage(text, "Error")
    End Sub

    Private Sub ESSPReset() Handles optionsTabFunctions.e_ESSPReset
        DisplayMessage("eSSP key has been reset", "Key Reset")
    End Sub

    Private Sub CC1SettingsFailed() Handles optionsTabFunctions.e_CC1SettingsFailed
        DisplayMessage("Failed to send CC1 EEPROM settings", "Failed to apply settings")
    End Sub

    Private Sub DisconnectedDevice(ByVal device As AttachedSSPDevice) Handles optionsTabFunctions.e_DisconnectEvent
        DisplayMessage("Device would not communicate after updating." & vbCrLf & vbCrLf & _
                       "Please remove device from list. Ensure the validator is in SSP mode " & vbCrLf & _
                       "and re-add it to continue using Validator Manager", "Connection Lost")

        ' After the message, the remove-devices click handler of the open form named "MainFrm" is
        ' invoked directly, as if its button had been pressed.
        CType(Application.OpenForms("MainFrm"), MainFrm).btnRemoveDevices_Click(Nothing, Nothing)
    End Sub

    Private Sub OnDeviceBusySettingKey()
        DisplayMessage("The device is currently busy setting another key. Please wait and try again.", "Device is busy")
    End Sub

    Private Sub FailedToReloadOptions() Handles optionsTabFunctions.e_FailedToReloadOptions
        ' Failure path of a reload: restores the buttons and hides the loading image that
        ' btnReloadOptions_Click showed.
        Me.ToggleButtons(True)
        Me.pcxLoading.Visible = False
    End Sub

    Public Sub ReloadOptions() Handles optionsTabFunctions.e_ReloadOptions
        ' Success path of a reload: rebuilds the tab from the reloaded options.
        Me.ReloadInterface()
    End Sub

    Private Sub OnCardPinTextBoxGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtCardPin.GotFocus
        Dim textBox = DirectCast(sender, TextBox)
        ' Either placeholder text is cleared on focus and the default text colour restored, so the
        ' user types into an empty box.
        If textBox.Text = "<Enter Pin>" Or textBox.Text = "<pin set>" Then
            textBox.ForeColor = Control.DefaultForeColor
            textBox.Text = String.Empty
        End If
    End Sub

    Private Sub OnCardPinTextBoxLostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtCardPin.LostFocus
        Dim textBox = DirectCast(sender, TextBox)
        ' Leaving the box empty puts the "<Enter Pin>" placeholder back.
        If textBox.Text = String.Empty Then
            textBox.Text = "<Enter Pin>"
        End If
    End Sub

    ''' <summary>
    ''' Not wired: btnSetPin.Click sends the PIN through SetCardPinButton_Click, once.
    ''' </summary>
    Private Sub btnSetCardPin_Click(sender As Object, e As EventArgs)
        If txtCardPin.Text.Length = 0 Then
            MessageBox.Show("Card pin is empty. Please enter a 5 digit pin number, using numerals only.")
        Else
            Dim cardPin As Integer = 0
            If Integer.TryParse(txtCardPin.Text, cardPin) Then
                ' cardPin is the parsed Integer, so leading zeros in the text are not kept in it.
                ' The background thread keeps the UI responsive and does not keep the process
                ' alive.
                Dim setPinThread As New System.Threading.Thread(Sub() optionsTabFunctions.SendCardPin(cardPin)) With {.IsBackground = True}
                setPinThread.Start()
            Else
                MessageBox.Show("Card pin is not valid. Please enter a 5 digit pin number, using numerals only.")
            End If
        End If
    End Sub

    Private Sub btnReloadOptions_Click(sender As Object, e As EventArgs) Handles btnReload.Click
        ' The loading image is shown before queuing. Inside the request, buttons are disabled
        ' around ReloadOptionsFromDevice and enabled again after it returns.
        pcxLoading.Visible = True
        VMGlobals.gDeviceSystem.AddNewSystemRequest("OptionsTab", Sub()
                                                                      ToggleButtons(False)
                                                                      optionsTabFunctions.ReloadOptionsFromDevice()
                                                                      ToggleButtons(True)
                                                                  End Sub)
    End Sub

    Private Sub btnApplyOptions_Click(sender As Object, e As EventArgs) Handles btnApplyChanges.Click
        ' The parent control's Tag holds "R" while the apply runs, and is set back to "" when the
        ' apply is refused below.
        Me.Parent.Tag = "R"

        'Check that no options are in invalid state before proceeding
        If Not CanApplyChanges() Then
            DisplayMessage("An Interface's option is in an invalid state. Please check and resolve this before proceeding." & vbCrLf & vbCrLf & _
                           "It is also recommended to check all interfaces' options.", "Cannot Modify Device")
            ' Clearing the flag lets the user move between interface rows again to fix the invalid
            ' option.
            _invalidState = False
            Me.Parent.Tag = ""
            Exit Sub
        End If

        'Apply Changes if No invalid states exist
        ToggleButtons(False)


        Dim device As DLLDevice.SSPDevice = VMGlobals.gDeviceSystem.AttachedDevice.Device

        ' The ccTalk keys go to the device with the options; the eSSP key is sent when it differs.
        SetDeviceKeys()
        ' Each eSSP box is left-padded to two characters and the results are joined in list order,
        ' so a one-character entry "A" adds "0A".
        uiSSPKey = String.Concat(_listeSSPTextBoxes.Select(Function(t) t.Text.PadLeft(2, "0"c)))
        ' A local copy is captured by the queued lambda below, so later writes to uiSSPKey do not
        ' change the key queued here.
        Dim eSSPKey As String = uiSSPKey

        Dim interfaceSelected As Boolean = False

        For i As Integer = 0 To dgvInterfaces.Rows.Count - 1 Step 1
            ' Column 2 holds the interface's selected flag. For a non-SSP interface the user
            ' chooses: Cancel aborts, Yes switches with a restart, and any other answer changes
            ' without a restart. SSP always restarts.
            If dgvInterfaces.Rows(i).Cells(2).Value = True Then
                interfaceSelected = True
                Dim iName As String = dgvInterfaces.Rows(i).Cells(0).Value
                Dim bail As Boolean = False
                Dim restart As Boolean = False
                If iName <> "SSP" Then
                    Dim control As IUCNotify = New UCNotifyInterfaceChange
                    Dim text As String = String.Concat(iName, " has been selected as the desired interface." & vbCrLf & vbCrLf & "Do you want to change to this interface now or stay in SSP?")
                    Dim uniBox As NotificationBox = New NotificationBox(control, text)
                    uniBox.ShowDialog(Me)
                    If uniBox.DialogResult = DialogResult.Cancel Then
                        bail = True
                    End If
                    If uniBox.DialogResult = DialogResult.Yes Then
                        restart = True
                    End If
                Else
                    restart = True
                End If
                If (bail = False) Then
                    VMGlobals.gDeviceSystem.AddNewSystemRequest("OptionsTab", Sub() optionsTabFunctions.ChangeSelectedInterfaceAttemptReset(iName, restart, eSSPKey))
                Else
                    CancelOperation()
                End If
            ElseIf i = dgvInterfaces.Rows.Count - 1 AndAlso interfaceSelected = False Then
                MessageBox.Show(Me, "No interface was selected", "Invalid operation", MessageBoxButtons.OK, MessageBoxIcon.Information)
                CancelOperation()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds what choice the user has selected and displays the selected value in code
    ''' </summary>
    Private Sub InterfacesDataGridView_SelectionChanged(sender As Object, e As EventArgs) Handles dgvInterfaces.SelectionChanged
        If dgvInterfaces.Rows.Count > 0 AndAlso dgvInterfaces.SelectedRows.Count > 0 Then
            Dim index As Integer = dgvInterfaces.SelectedRows(0).Index

            If index >= 0 Then
                For Each row As DataGridViewRow In dgvInterfaces.Rows
                    ' Only the selected row's flag is set True and every other row is set False,
                    ' so at most one interface is marked.
                    row.Cells(2).Value = (row.Index = index)
                Next
                ChangeSelectedInterface(dgvInterfaces.Rows(index).Cells(0).Value)
            End If
        End If
    End Sub

    Private Sub dgvInterfaces_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvInterfaces.RowValidating
        ' Cancelling validation keeps the current interface row selected while an option is
        ' invalid.
        If _invalidState Then
            e.Cancel = True
        End If
    End Sub

    Private Sub DgvOptions_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvOptions.DataError

        ' Only ConstraintException is handled: the row and cell are marked with error text and the
        ' throw is suppressed. Other data errors keep the grid's default handling.
        If TypeOf e.Exception Is ConstraintException Then
            Dim view As DataGridView = DirectCast(sender, DataGridView)
            view.Rows(e.RowIndex).ErrorText = "an error"
            view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"

            e.ThrowException = False
        End If

    End Sub

    Private Sub OptionsDataGridView_CellFormating(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvOptions.CellFormatting
        ' The tooltip lookup runs only when the formatted cell differs from the previous one,
        ' since formatting fires repeatedly for the same cell.
        If (_previousOptionToolTip Is String.Empty) OrElse (String.Compare(_previousOptionToolTip, e.RowIndex.ToString() + e.ColumnIndex.ToString()) <> 0) Then

            If ((e.ColumnIndex = 0) And (Not e.Value Is Nothing)) Then

                Dim option1 As DLLDevice.ProductOption = GetProductOption(e.RowIndex)
                If (Not option1 Is Nothing) Then
                    ' The "Virtual Hopper Options" row gets no description tooltip. Every other
                    ' named option gets its product option's Description.
                    If dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).Value <> "Virtual Hopper Options" Then
                        dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = option1.Description
                    End If

                End If

            End If
            _previousOptionToolTip = (e.RowIndex.ToString() + e.ColumnIndex.ToString())
        End If

    End Sub
    Private Sub OnDGVOptionsSelect(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvOptions.CellEnter
        Try

            ' Editing starts as soon as a cell is entered, without selecting its contents.
            dgvOptions.BeginEdit(False)

            If e.ColumnIndex = 1 Then
                If (dgvOptions.EditingControl IsNot Nothing) AndAlso (dgvOptions.EditingControl.GetType() Is GetType(DataGridViewComboBoxEditingControl)) Then
                    ' Column 1 holds option values. A combo box editor is dropped open at once, so
                    ' a single click shows the choices.
                    DirectCast(dgvOptions.EditingControl, DataGridViewComboBoxEditingControl).DroppedDown = True
                End If
                ' A button cell in column 1 opens the virtual hopper dialog modally. The loop
                ' matches exactly one row, so the dialog opens once per entry.
                If dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).GetType() Is GetType(DataGridViewButtonCell) Then
                    For Each row As DataGridViewRow In dgvOptions.Rows
                        If (row.Index = e.RowIndex) Then
                            Dim virtualHopperSettings As New CC1VirtualHopperOptions()
                            virtualHopperSettings.StartPosition = FormStartPosition.CenterScreen
                            virtualHopperSettings.ShowDialog()
                        End If
                    Next
                End If
            End If
        Catch exception As Exception
            ' Any failure here is logged instead of being shown, so a bad cell does not interrupt
            ' the grid.
            SharedUtils.[Shared].ExceptionHandling.LogException(exception, SharedUtils.[Shared].SharedConstants.HOST_APP_LOCATION)
        End Try
    End Sub
    ''' <summary>
    ''' stores the cell's value before it is edited
    ''' </summary>
    Private Sub OptionsDataGridView_OnCellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvOptions.CellBeginEdit

        ' When the cell is empty, the earlier stored value stays in _previousOptionValue.
        If (Not IsNothing(DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex).Value)) Then
            _previousOptionValue = DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString()
        End If

    End Sub

    Private Sub OptionsDataGridView_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOptions.CellClick
        ' Index -1 means a header was clicked, which opens nothing.
        If Not (e.RowIndex = -1 Or e.ColumnIndex = -1) Then
            If (dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = "InhibitCell") Then
                ' Cells tagged "InhibitCell" open the inhibit menu at the cursor. Its ItemClicked
                ' handler writes the chosen tags back into the selected row.
                InhibitFlipContextStrip.Show(Control.MousePosition)
            End If
            If e.ColumnIndex = 1 Then
                ' Clicking a button cell in the value column opens the same virtual hopper dialog
                ' as entering it does.
                If dgvOptions.Rows(e.RowIndex).Cells(e.ColumnIndex).GetType() Is GetType(DataGridViewButtonCell) Then
                    For Each row As DataGridViewRow In dgvOptions.Rows
                        If (row.Index = e.RowIndex) Then
                            Dim virtualHopperSettings As New CC1VirtualHopperOptions()
                            virtualHopperSettings.StartPosition = FormStartPosition.CenterScreen
                            virtualHopperSettings.ShowDialog()
                        End If
                    Next
                End If
            End If
        End If
    End Sub

#End Region
End Class

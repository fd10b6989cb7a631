' A dialog that reads each channel's lateral level from the attached device when it is built,
' lists one row per channel in a grid, and writes edited levels back to the row items. The
' constructor calls BuildDenominationLateralLevels, which sends one expansion command per channel
' through GetDenominationLateralLevel and fills the BindingList before the grid is bound to it.
' Levels can be edited in the grid or, for selected rows, through the context-menu input box. Set
' Levels copies each row's route cell into its bound item and closes with OK, while Cancel closes
' without copying.
Option Strict On

Imports SSPValManagerLogic

Public Class SetLateralLevel

   ''' <summary>
   ''' Stays Nothing until BuildDenominationLateralLevels runs, which is why the constructor binds
   ''' the grid only after that call.
   ''' </summary>
   Private _denominationLateralLevels As System.ComponentModel.BindingList(Of DenominationLateralLevel)

   Public ReadOnly Property DenominationLateralLevels() As List(Of DenominationLateralLevel)
      Get
         ' ToList returns a new list, so callers can't add or remove rows, but the items in it are
         ' the same objects the grid edits.
         Return Me._denominationLateralLevels.ToList
      End Get
   End Property

   Public Sub New()
      ' This call is required by the Windows Form Designer.
      Me.InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      Me.BuildDenominationLateralLevels()

      Me.dgvLevels.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
      Me.dgvLevels.DataSource = Me._denominationLateralLevels
   End Sub
   ''' <summary>
   ''' Returns -1 if the device refuses the command or an exception is caught. channelNumber is
   ''' zero-based, and every message adds 1.
   ''' </summary>
   Private Function GetDenominationLateralLevel(channelNumber As Integer, ByVal country As String, ByVal value As Integer) As Integer
      ' Stays -1 when the device refuses the command or any step throws, and that value is shown
      ' in the grid as "-1".
      Dim level As Integer = -1
      ' Country needs at least three ASCII bytes; a shorter code throws IndexOutOfRangeException
      ' below, which the Catch turns into a message box and -1.
      Dim countryBytes As Byte() = System.Text.Encoding.ASCII.GetBytes(country)
      ' Gives four bytes in the platform's byte order, little-endian on common hardware, so a
      ' value of 500 becomes 244, 1, 0, 0.
      Dim denominationBytes As Byte() = BitConverter.GetBytes(value)
      ' The command data is Unknown x 1, Denomination x 4, Country code x 3
      Dim cmdData(8) As Byte

      Console.WriteLine("GetLateralLevels() ")

      Try
         ' Marks the shared device system busy for the exchange; the Catch swallows every
         ' exception, so the reset after End Try is always reached.
         ZALTARO_Interface.VMGlobals.gDeviceSystem.SystemBusy = True
         ' Should be 5 for most commands 
         cmdData(0) = 5
         ' 137 is 0x89, the expansion subcommand named in the comment before the send.
         cmdData(1) = 137

         cmdData(2) = denominationBytes(0)
         Console.WriteLine("denominationBytes(0) " & denominationBytes(0).ToString)
         cmdData(3) = denominationBytes(1)
         Console.WriteLine("denominationBytes(1) " & denominationBytes(1).ToString)
         cmdData(4) = denominationBytes(2)
         Console.WriteLine("denominationBytes(2) " & denominationBytes(2).ToString)
         cmdData(5) = denominationBytes(3)
         Console.WriteLine("denominationBytes(3) " & denominationBytes(3).ToString)

         cmdData(6) = countryBytes(0)
         Console.WriteLine("countryBytes(0) " & countryBytes(0).ToString)
         cmdData(7) = countryBytes(1)
         Console.WriteLine("countryBytes(1) " & countryBytes(1).ToString)
         cmdData(8) = countryBytes(2)
         Console.WriteLine("countryBytes(2) " & countryBytes(2).ToString)


         ' send the expansion command GetDenominationLateralLevel (0x89)
         Dim cmdResp As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) = CType(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand(SharedEnumsComs.SSP_COMMAND.EXPANSION, cmdData), KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))

         ' if command successful
         If (cmdResp.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK) Then
            Dim respData() As Byte = cmdResp.Value
            Console.WriteLine("cmdRespData(0) " & respData(0).ToString)
            Console.WriteLine("cmdRespData(1) " & respData(1).ToString)
            ' Reads the first two response bytes as a signed 16-bit value in platform byte order,
            ' so bytes 10, 0 give level 10.
            level = BitConverter.ToInt16(respData, 0)
            ' Only the local copy changes, to make the message one-based; the caller's channel
            ' index is unaffected.
            channelNumber += 1
            Console.WriteLine("Channel " + channelNumber.ToString() + ": GetDenominationLateralLevel successful")
         Else
            Console.WriteLine("Channel " + (channelNumber + 1).ToString() + ": Could not get Denomination Lateral Level")


            ' Runs during construction, so each refusing channel shows its own box before the form
            ' appears.
            MessageBox.Show("Channel " & (channelNumber + 1).ToString & ": Could not get Denomination Lateral Level", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
         End If

      Catch ex As Exception
         MessageBox.Show("Channel " & (channelNumber + 1).ToString & ": Could not get Denomination Lateral Level " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
         Console.WriteLine("Channel " & (channelNumber + 1).ToString & ": Could not get Denomination Lateral Level " & ex.Message & vbCrLf)


      End Try

      ZALTARO_Interface.VMGlobals.gDeviceSystem.SystemBusy = False
      Return level
   End Function

   Private Sub BuildDenominationLateralLevels()
      Dim lateralLevels As New List(Of DenominationLateralLevel)
      With ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
         ' find number of channels and scroll through them all...
         For pChan As Integer = 0 To .DeviceDataset.HighestChannel - 1
            Dim country As String = .DeviceDataset.ChannelCodes(pChan)
            Dim value As Integer = .DeviceDataset.ChannelValues(pChan)
            Dim DenominationFormatted As String = ISOCurrency.CurrencyInfo.FormatDenomination(country, value)
            Dim lateralLevel As Integer = Me.GetDenominationLateralLevel(pChan, country, value)

            ' The lateral level is stored as text, with "-1" for a channel that could not be read.
            lateralLevels.Add(New DenominationLateralLevel(DenominationFormatted, country, .StoredLevel(pChan), lateralLevel.ToString()))
         Next
      End With

      Me._denominationLateralLevels = New System.ComponentModel.BindingList(Of DenominationLateralLevel)
      For Each _denoLatLevel In lateralLevels
         Me._denominationLateralLevels.Add(_denoLatLevel)
      Next
   End Sub

   Private Sub OnDGVCellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevels.CellMouseEnter
      ' Negative indexes mean a header cell, which is ignored.
      If (e.RowIndex < 0) Or (e.ColumnIndex < 0) Then Exit Sub
      CType(sender, DataGridView).Cursor = Cursors.Arrow
   End Sub

   Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.Close()
   End Sub

   Private Sub OnDGVCellHover(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLevels.CellMouseEnter
      If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then Return
      ' Column 2 gets a text cursor and every other cell an arrow.
      If e.ColumnIndex = 2 Then
         CType(sender, DataGridView).Cursor = Cursors.IBeam
      Else
         CType(sender, DataGridView).Cursor = Cursors.Arrow
      End If
   End Sub

   Private Sub btnSetLevels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetLevels.Click
      ' Find selected denominations
      'Loop through all DenominationLateralLevels in the datagridview
      For Each dgvr As DataGridViewRow In Me.dgvLevels.Rows
         ' Find the selected denomination in the collection
         For Each ls As DenominationLateralLevel In Me._denominationLateralLevels
            ' Rows are matched by the item each row is bound to, so channels with the same
            ' denomination each write into their own item.
            If ls Is dgvr.DataBoundItem Then
               Console.Write("SetLateralLevel Form OK ")
               ' The route cell is read as text and passed to the bound item; an empty cell gives
               ' Nothing.
               ls.ChangeDenominationLateralLevel(CType(dgvr.Cells.Item("dgvcolRoute").Value, String))
               Exit For
            End If
         Next
      Next
      ' OK is set only after every row has been copied into its item.
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
      Me.Close()
   End Sub

#Region "Context Menu"
   Private Sub OnCMSSetLevel(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetLateralLevelToolStripMenuItem.Click
      ' Get the current lateral level
      Dim currentLevel As String = "0"
      ' The input box is pre-filled with the item's alf only when exactly one row is selected;
      ' otherwise it shows "0".
      If Me.dgvLevels.SelectedRows.Count = 1 Then
         currentLevel = Me._denominationLateralLevels.Item(Me.dgvLevels.SelectedRows(0).Index).alf
      End If
      ' Get Lateral Level
      Dim response As String = InputBox("Set new lateral level for selected channel:", "Set Lateral Level", currentLevel)
      'Do nothing if user hits cancel
      If response = "" Then Return
      Dim responseInt As Integer = 0
      ' TryParse accepts a sign and surrounding spaces but rejects decimals, so "1.5" ends at the
      ' error box.
      If Integer.TryParse(response, responseInt) Then
         'Change lateral level for each denomination lateral level in selected rows
         For Each dr As DataGridViewRow In Me.dgvLevels.SelectedRows
            With Me._denominationLateralLevels.Item(dr.Index)
               Console.Write("SetLateralLevel Right Click ")
               ' The parsed number is passed back as text, so an entry of "+07" is stored as "7"
               ' in every selected row.
               .ChangeDenominationLateralLevel(responseInt.ToString)
            End With
         Next
         'Have the bound datagridview update itself, not sure this works without the bindinglist
         Me._denominationLateralLevels.ResetBindings()
      Else
         ' No row is changed when the entry is not an integer.
         MessageBox.Show(Me, "The level chosen must be an integer.", "Invalid Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If
   End Sub

#End Region

End Class

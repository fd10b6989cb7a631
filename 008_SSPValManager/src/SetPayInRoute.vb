' Shows a dialog that lists each channel of the attached device with its denomination, stored
' level and pay-in route, and lets the user set each route to Master or Slave. The constructor
' asks the device for every channel's current route, one SSP expansion command per channel. The
' answers are kept as PayInDenominationLevel items in a binding list that the grid displays.
' Context-menu items change the route on the selected rows. The Set Levels button copies each
' row's route cell into its item and closes with OK, after which the caller reads
' DenominationLevels.
Imports System.Text
Imports System.ComponentModel
Imports System.Linq
Imports DLLDevice
Imports SharedEnumsComs
Imports VMShared
Imports VMSharedGlobals

Public Class SetPayInRoute
  ''' <summary>
  ''' Items bound to the grid, one per channel in channel order; stays Nothing until
  ''' BuildDenominationLevels creates it.
  ''' </summary>
  Private _denominationLevels As BindingList(Of PayInDenominationLevel)

  ''' <summary>
  ''' ToList returns a new list holding the same item objects, so adding or removing entries in the
  ''' result does not affect the grid.
  ''' </summary>
  Public ReadOnly Property DenominationLevels() As List(Of PayInDenominationLevel)
    Get
      Return _denominationLevels.ToList
    End Get
  End Property

  Public Sub New()
    InitializeComponent()
    ' Must run before the DataSource assignment below, because _denominationLevels is Nothing
    ' until this call creates it.
    Call BuildDenominationLevels()

    dgvLevels.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    dgvLevels.DataSource = _denominationLevels
  End Sub

  ''' <summary>
  ''' Returns the route byte that the device reports for one channel, or -1 if the answer is not OK
  ''' or an exception is caught. The device is marked busy for the whole exchange.
  ''' </summary>
  Private Function GetPayInRoute(channelNumber As Integer, country As String, value As Integer) As Int32
    ZALTARO_Interface.VMGlobals.gDeviceSystem.SystemBusy = True
    Dim tReturnRoute As Int32 = -1
    ' The country code needs at least three characters, because the first three bytes are indexed
    ' below, outside the Try.
    Dim tCountryBytes As Byte() = Encoding.ASCII.GetBytes(country)
    Dim tValueBytes As Byte() = BitConverter.GetBytes(value)
    ' The payload is the two fixed bytes, then the value's four bytes in BitConverter order, then
    ' three ASCII country bytes, for nine bytes in all.
    Dim tDatas As Byte() = {&H5, &H86, tValueBytes(0), tValueBytes(1), tValueBytes(2), tValueBytes(3), tCountryBytes(0), tCountryBytes(1), tCountryBytes(2)}

    Try
      Dim tResponse = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.SendSSPCommand(SSP_COMMAND.EXPANSION, tDatas)
      ' A Nothing response is replaced by a default pair, so the Key test below never reads a null
      ' reference.
      Dim tResponseKvp = If(tResponse Is Nothing,
                            New KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()),
                            CType(tResponse, KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte())))

      If tResponseKvp.Key = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
        tReturnRoute = CInt(tResponseKvp.Value(0))
        ' channelNumber is a zero-based ByVal copy; it is raised only for the one-based message,
        ' and the caller's index is unchanged.
        channelNumber += 1
        Console.WriteLine("Channel " + channelNumber.ToString + ": Get PayIn Route successful")
      Else
        Console.WriteLine("SetPayInRoute GetPayInRoute Channel " + (channelNumber + 1).ToString + ": Could not get PayIn Route")
        MessageBox.Show("Channel " + (channelNumber + 1).ToString + ": Could not get PayIn Route", "Error 2", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
      End If
    Catch ex As Exception
      MessageBox.Show("SetPayInRoute GetPayInRoute Channel " + (channelNumber + 1).ToString + ": Could not get PayIn Route " + ex.Message, "Error 3", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Console.WriteLine("Channel " + (channelNumber + 1).ToString + ": Could not get PayIn Route " + ex.Message + vbNewLine)
    End Try

    ' Sits after the Try, so the busy flag is cleared after both success and a caught exception.
    ZALTARO_Interface.VMGlobals.gDeviceSystem.SystemBusy = False

    Return tReturnRoute

  End Function

  Private Sub BuildDenominationLevels()
    Dim tLevels As New List(Of PayInDenominationLevel)
    With ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
      ' Makes one device round trip per channel, so the dialog opens only after every channel has
      ' answered.
      For i As Integer = 0 To .DeviceDataset.HighestChannel - 1
        Dim tCountry = .DeviceDataset.ChannelCodes(i)
        Dim tValue = .DeviceDataset.ChannelValues(i)
        Dim tDenominationString = ISOCurrency.CurrencyInfo.FormatDenomination(tCountry, tValue)
        Dim tRoute As Integer = GetPayInRoute(i, tCountry, tValue)
        Dim tRouteString As String = "Master"
        ' Route 0 maps to Master and 1 to Slave; the -1 failure value, or any other byte, shows as
        ' "N-A".
        Select Case tRoute
          Case 0
            tRouteString = "Master"
          Case 1
            tRouteString = "Slave"
          Case Else
            Console.WriteLine("SetPayInRoute BuildDenominationLevels Channel " + (i + 1).ToString + ": Could not Get PayIn Route")
            tRouteString = "N-A"
        End Select
        tLevels.Add(New PayInDenominationLevel(tDenominationString, tCountry, .StoredLevel(i), tRouteString))
      Next
    End With

    _denominationLevels = New BindingList(Of PayInDenominationLevel)
    For Each denominationLevel In tLevels
      _denominationLevels.Add(denominationLevel)
    Next

  End Sub

  Private Sub OnDGVCellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) _
Handles dgvLevels.CellMouseEnter
    ' Header cells have index -1, so they are skipped.
    If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then

      CType(sender, DataGridView).Cursor = Cursors.Arrow
    End If
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    DialogResult = Windows.Forms.DialogResult.Cancel
    Close()
  End Sub

  ''' <summary>
  ''' Shows an I-beam over column 2, the editable route, and an arrow over all other data cells.
  ''' </summary>
  Private Sub OnDGVCellHover(sender As Object, e As DataGridViewCellEventArgs) _
        Handles dgvLevels.CellMouseEnter
    If e.ColumnIndex >= 0 AndAlso
        e.RowIndex >= 0 Then
      If e.ColumnIndex = 2 Then
        CType(sender, DataGridView).Cursor = Cursors.IBeam
      Else
        CType(sender, DataGridView).Cursor = Cursors.Arrow
      End If
    End If

  End Sub

  Private Sub btnSetLevels_Click(sender As Object, e As EventArgs) Handles btnSetLevels.Click
    For Each dgvRow As DataGridViewRow In dgvLevels.Rows
      For Each denominationLevel In _denominationLevels
        ' Rows are matched by the item each row is bound to, so items that share a denomination
        ' are each updated from their own row.
        If denominationLevel Is dgvRow.DataBoundItem Then
          denominationLevel.ChangePayInRoute(CStr(dgvRow.Cells("dgvcolRoute").Value))
          Exit For
        End If
      Next
    Next


    DialogResult = Windows.Forms.DialogResult.OK
    Me.Close()

  End Sub

  Private Sub OnCMSSetRouteSlave(sender As Object, e As EventArgs) _
Handles SlaveToolStripMenuItem.Click
    For Each SelectedRow As DataGridViewRow In dgvLevels.SelectedRows
      ' Uses the grid row index as the list index, so the grid rows must stay in the same order as
      ' the bound list.
      Dim denominationLevel = _denominationLevels(SelectedRow.Index)
      ChangePayInRoute(denominationLevel, "Slave")
    Next

    ' Refreshes the grid so that the new routes appear in the rows.
    _denominationLevels.ResetBindings()
  End Sub

  Private Sub OnCMSSetRouteMaster(sender As Object, e As EventArgs) _
  Handles MasterToolStripMenuItem.Click
    For Each SelectedRow As DataGridViewRow In dgvLevels.SelectedRows
      Dim denominationLevel = _denominationLevels(SelectedRow.Index)
      ChangePayInRoute(denominationLevel, "Master")
    Next

    _denominationLevels.ResetBindings()
  End Sub

  Private Sub ChangePayInRoute(denominationLevel As PayInDenominationLevel, payInRoute As String)
    denominationLevel.ChangePayInRoute(payInRoute)
  End Sub

End Class

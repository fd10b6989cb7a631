Imports System.Windows.Forms
Imports SSPValManager
Imports SSPValManager.ZALTARO_Interface

' 008 Commands tab, its parameter helpers and the TEBS tab, with the stand-in device (stubs/device).
<Collection("Program")>
Public Class CommandsTabTests
    Implements IDisposable

    Private device As StandInDevice

    ''' <summary>
    ''' Starts the stand-in and connects the device system to it as the scan does.
    ''' </summary>
    Private Function Connect(kind As String, Optional options As String = "") As SSPValManagerLogic.ZALTARO_BLL.AttachedSSPDevice
        device = New StandInDevice(kind, options)
        Assert.Equal(SharedEnums.DEVICECONNECT_FAILREASON.SUCCESS, VMGlobals.gDeviceSystem.ConnectToDevice(VMGlobals.APP_LOCATION, device.Link, 0, 9600, SSPValManager.My.MySettings.Default.hostESSPKey))
        Return VMGlobals.gDeviceSystem.AttachedDevice
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        VMGlobals.gDeviceSystem.EndSystem()
        device?.Dispose()
    End Sub

    ''' <summary>
    ''' Hosts a tab form in the shown window, as MainFrm does.
    ''' </summary>
    Private Shared Function Host(tab As Form) As Form
        Dim window As New Form
        window.Show()
        tab.TopLevel = False
        tab.Dock = DockStyle.Fill
        window.Controls.Add(tab)
        tab.Show()
        Return window
    End Function

    ''' <summary>
    ''' The list holds the commands of res\sspCommandNew.vmc that the device supports; one is picked,
    ''' its parameters typed in, and it is sent plain, then encrypted; the log
    ''' shows the replies and is cleared.
    ''' </summary>
    <Fact>
    Public Sub SendsACommandFromTheListAndLogsTheReply()
        ' The tab reads the list beside the running program, which the test host is not.
        Dim list As String = IO.Path.Combine(Application.StartupPath, "res", "sspCommandNew.vmc")
        Dim placed As Boolean = Not IO.File.Exists(list)
        If placed Then
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(list))
            IO.File.Copy(IO.Path.Combine(AppContext.BaseDirectory, "res", "sspCommandNew.vmc"), list)
        End If
        Try
            Connect("nv200")
            Using tab As New CommandsTabReForm, window As Form = Host(tab)
                ' Once loaded, the first filter entry (all groups) is chosen and the list built.
                Assert.True(StandInDevice.WaitFor(Function() "ALL".Equals(tab.cmbFilter.SelectedValue)))
                ' The list fills from a pool thread: read it once it holds the command and stands still.
                Dim names As List(Of String) = Nothing
                Assert.True(StandInDevice.WaitFor(Function()
                                                      Try
                                                          names = tab.dgvCommandList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
                                                          Return names.Contains("GET_SERIAL_NUMBER")
                                                      Catch ex As InvalidOperationException
                                                          Return False
                                                      End Try
                                                  End Function))
                ' No payout in an NV200.
                Assert.DoesNotContain("PAYOUT_BY_AMOUNT", names)
                Dim send = Function(name As String)
                               tab.rtbLog.Clear()
                               tab.dgvCommandList.CurrentCell = tab.dgvCommandList.Rows(names.IndexOf(name)).Cells(0)
                               tab.btnSendCommand.PerformClick()
                               Assert.True(StandInDevice.WaitFor(Function() tab.rtbLog.Text.Contains("Reply Time")))
                               Return tab.rtbLog.Text
                           End Function

                Dim log As String = send("GET_SERIAL_NUMBER")
                Assert.Contains("GET_SERIAL_NUMBER (12) - OK", log)
                Assert.Matches("RX: 7F [08]0 05 F0 00 BC 61 4E", log)

                ' Parameters typed into the boxes go out in order.
                tab.rtbLog.Clear()
                tab.dgvCommandList.CurrentCell = tab.dgvCommandList.Rows(names.IndexOf("SET_INHIBITS")).Cells(0)
                tab.txtPacketData0.Text = "FD"
                tab.txtPacketData1.Text = "0"
                tab.btnSendCommand.PerformClick()
                Assert.True(StandInDevice.WaitFor(Function() tab.rtbLog.Text.Contains("Reply Time")))
                Assert.Matches("TX: 7F [08]0 03 02 FD 00", tab.rtbLog.Text)

                tab.chkForceEncryption.Checked = True
                log = send("GET_SERIAL_NUMBER")
                Assert.Matches("RX: 7F [08]0 05 F0 00 BC 61 4E", log)
                Assert.Matches("TX: 7F [08]0 [0-9A-F]{2} 7E ", log)

                tab.ClearLogToolStripMenuItem.PerformClick()
                Assert.Equal("", tab.rtbLog.Text)
            End Using
        Finally
            If placed Then IO.File.Delete(list)
        End Try
    End Sub

    ''' <summary>
    ''' Each helper turns the entry into the command's bytes, hex without padding; a bad entry is
    ''' refused as each one does it.
    ''' </summary>
    <Fact>
    Public Sub ParameterHelpersTurnEntriesIntoBytes()
        ' Little-endian as SSP sends values, or big-endian; too large is cut to the most the bytes
        ' hold; no number shows ?? and gives no bytes.
        Using value As New ConvertValueToByte(2, False)
            value.txtRawValue.Text = "258"
            Assert.Equal({"2", "1"}, value.GetDataBytes())
            value.rdoBigEndian.Checked = True
            Assert.Equal({"1", "2"}, value.GetDataBytes())
            value.txtRawValue.Text = "70000"
            Assert.Equal({"FF", "FF"}, value.GetDataBytes())
            value.txtRawValue.Text = "x"
            Assert.Equal("??", value.txtConverted0.Text)
            Assert.Empty(value.GetDataBytes())
        End Using

        Using country As New ConvertCountryToBytes(New List(Of String) From {"EUR", "GBP"})
            Assert.Equal({"45", "55", "52"}, country.GetDataBytes())
            country.cmbValues.SelectedIndex = 1
            Assert.Equal({"47", "42", "50"}, country.GetDataBytes())
        End Using

        ' The value in minor units, then the currency; with no channel there is nothing to pick.
        Using currency As New ConvertCurrencyToBytes({"EUR", "EUR"}, {"500", "1000"})
            Assert.Equal({"F4", "1", "0", "0", "45", "55", "52"}, currency.GetDataBytes())
            currency.cmbCountries.SelectedIndex = 1
            Assert.Equal({"E8", "3", "0", "0", "45", "55", "52"}, currency.GetDataBytes())
        End Using
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New ConvertCurrencyToBytes({}, {}))

        Using bezel As New CommandBezelColour(10, 20, 255, 1)
            Assert.Equal({"A", "14", "FF", "1"}, bezel.GetDataBytes())
        End Using

        ' Ticked is enabled: channels 1 to 8 in the first byte.
        Using inhibit As New InhibitChannel(10)
            Dim boxes = inhibit.Controls(0).Controls.OfType(Of CheckBox)().ToList()
            boxes(1).Checked = False
            boxes(8).Checked = False
            Assert.Equal({"FD", "2"}, inhibit.GetDataBytes())
        End Using
    End Sub

    ''' <summary>
    ''' A TEBS validator (the stand-in as unit type 13): refresh reads its five tables, the first
    ''' being the bag now in it, and the pages step through them.
    ''' </summary>
    <Fact>
    Public Sub TebsTabReadsAndPagesTheTransactionTables()
        Dim attached = Connect("nv200", "--unit 13")
        Assert.Equal(SharedEnums.DEVICE_CODE.TEBS, attached.DeviceCode)
        attached.Device.SendSSPCommand(SharedEnumsComs.SSP_COMMAND.ENABLE_CMD)
        device.Send("note 2")
        device.Send("note 2")
        device.Send("note 5")
        Using tab As New TEBSTabFrm(attached), window As Form = Host(tab)
            ' The notice shown during the read is closed once its button is enabled again.
            StandInDevice.WithDialog(Of NotificationBox)(Sub() tab.btnRefresh.PerformClick(),
                                                         Sub(d) DirectCast(d.Controls.Find("btnClose", True).Single(), Button).PerformClick(),
                                                         Function(d) d.Controls.Find("btnClose", True).Single().Enabled)
            Dim rows = Function() tab.lstBottom.Items.Cast(Of ListViewItem).Where(Function(i) i.Text <> "").ToDictionary(Function(i) i.Text, Function(i) i.SubItems(1).Text)
            Assert.Equal("12345678", rows()("Barcode"))
            Assert.Equal("2", rows()("Channel 2"))
            Assert.Equal("3", rows()("Total Notes"))
            Assert.Equal("1 / 5", tab.lblCurrentMaxPage.Text)
            Assert.False(tab.btnPrev.Enabled)

            tab.btnNext.PerformClick()
            Assert.Equal("2 / 5", tab.lblCurrentMaxPage.Text)
            Assert.Equal("00000000", rows()("Barcode"))
            Assert.Equal("0", rows()("Total Notes"))
            tab.btnLast.PerformClick()
            Assert.Equal("5 / 5", tab.lblCurrentMaxPage.Text)
            Assert.False(tab.btnNext.Enabled)
        End Using
    End Sub

End Class

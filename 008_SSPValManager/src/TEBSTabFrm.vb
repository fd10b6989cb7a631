' Embeddable form that pages through up to five transaction records from the attached device, one
' record per page, and shows each record in a list view or shows a no-data label instead. The
' constructor copies the device's current records into a local list. Form load and every
' navigation button then call UpdateUI, which reads the record for the current page and sets the
' button states. Refresh queries the device on a background thread while a modal wait notice is
' shown, replaces the local list on success, and redraws once the notice closes.
Imports SSPValManagerLogic
Imports DLLDevice

Public Class TEBSTabFrm

    ''' <summary>
    ''' One-based page number, kept between MinPage and MaxPage; page 3 reads list index 2.
    ''' </summary>
    Private _currentPage As Int32
    Private Const MinPage As Int32 = 1
    Private Const MaxPage As Int32 = 5

    Private _transactionData As List(Of BRIVOVIK.TEBS.TransactionData)


    Public Sub New(ByVal attachedDevice As ZALTARO_BLL.AttachedSSPDevice)

        TopLevel = False ' enable form being embedded in another control

        ' This call is required by the designer.
        InitializeComponent()

        _currentPage = MinPage

        _transactionData = New List(Of BRIVOVIK.TEBS.TransactionData)
        ' The page view reads only this local list, never the device's collection directly, until
        ' Refresh clears and refills it.
        _transactionData.AddRange(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.TEBSTransactionData)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateUI()
    End Sub

    Private Sub UpdateUI()



        ' A Nothing entry for the current page selects the no-data view; the label sits in row 0
        ' when hidden and row 1 when shown.
        Dim rdata As BRIVOVIK.TEBS.TransactionData = _transactionData(_currentPage - 1)
        If rdata IsNot Nothing Then
            'show the table
            tlpTransactionData.SetRow(lblNoData, 0)
            lblNoData.Hide()
            SetupTable(rdata)
            lstBottom.Show()
        Else
            'show no data
            lstBottom.Hide()
            tlpTransactionData.SetRow(lblNoData, 1)
            lblNoData.Show()

        End If


        'setup page control
        lblCurrentMaxPage.Text = String.Format("{0} / {1}", _currentPage, MaxPage)
        ' At page 1 First and Prev are disabled, at page 5 Next and Last are disabled, and on
        ' pages 2 to 4 all four are enabled.
        btnFirst.Enabled = _currentPage <> MinPage
        btnPrev.Enabled = _currentPage <> MinPage
        btnNext.Enabled = _currentPage <> MaxPage
        btnLast.Enabled = _currentPage <> MaxPage
    End Sub


    ''' <summary>
    ''' The list is cleared and rebuilt on every call, with blank rows separating the groups;
    ''' channel indices 0 to 7 are labelled Channel 1 to Channel 8.
    ''' </summary>
    Private Sub SetupTable(ByVal tdata As BRIVOVIK.TEBS.TransactionData)
        lstBottom.Items.Clear()

        ZALTARO_Interface.Utilities.AddListViewItem(lstBottom, 0, "Table Checksum", tdata.TableChecksum)
        ZALTARO_Interface.Utilities.AddEmptyListViewItem(lstBottom, 0)
        ZALTARO_Interface.Utilities.AddListViewItem(lstBottom, 0, "Barcode", tdata.Barcode)
        ZALTARO_Interface.Utilities.AddEmptyListViewItem(lstBottom, 0)
        ZALTARO_Interface.Utilities.AddListViewItem(lstBottom, 0, "Country", tdata.CountryCode)
        ZALTARO_Interface.Utilities.AddEmptyListViewItem(lstBottom, 0)

        For i = 0 To 7
            ZALTARO_Interface.Utilities.AddListViewItem(lstBottom, 0, String.Format("Channel {0}", i + 1), tdata.ChannelNoteCount(i))
        Next

        ZALTARO_Interface.Utilities.AddListViewItem(lstBottom, 0, "Unknown", tdata.UnknownNoteCount)
        ZALTARO_Interface.Utilities.AddEmptyListViewItem(lstBottom, 0)
        ZALTARO_Interface.Utilities.AddListViewItem(lstBottom, 0, "Total Notes", tdata.GetTotalNoteCount)

    End Sub

    'go to first page
    Private Sub btnFirst_Click(sender As Object, e As EventArgs) Handles btnFirst.Click
        _currentPage = MinPage
        UpdateUI()
    End Sub

    'go to the previous page
    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        ' Prev is disabled on page 1, so this is reached only from pages 2 to 5; from page 3 it
        ' moves to page 2.
        _currentPage = ZALTARO_Interface.Utilities.BoundedValue(_currentPage - 1, MinPage, MaxPage)
        UpdateUI()
    End Sub

    'go to the next page
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        _currentPage = ZALTARO_Interface.Utilities.BoundedValue(_currentPage + 1, MinPage, MaxPage)
        UpdateUI()
    End Sub

    'go to the last page
    Private Sub btnLast_Click(sender As Object, e As EventArgs) Handles btnLast.Click
        _currentPage = MaxPage
        UpdateUI()
    End Sub

    'collect the transaction data
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click

        ' The worker calls EnableControls on this same notice after either outcome, pairing with
        ' this DisableControls call.
        Dim ucwait As IUCNotify = New UCNotifyPleaseWait
        ucwait.DisableControls()
        Dim note As New NotificationBox(ucwait, "Please wait while the transaction data is collected...")

        ' The device query runs off the UI thread so the modal ShowDialog below can display while
        ' it works.
        Dim noteThread As New Threading.Thread(Sub()

                                                   If ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.GetTEBSTransactionData = SSP_COMMAND_RESPONSE.OK Then
                                                       _transactionData.Clear()
                                                       _transactionData.AddRange(ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device.TEBSTransactionData)
                                                       ' Only a successful query resets to the first page;
                                                       ' on failure the previous records and page are kept.
                                                       _currentPage = MinPage
                                                       ucwait.SetMessage("Data  collection  complete")
                                                   Else
                                                       ucwait.SetMessage("Data could not be collected")

                                                   End If

                                                   ucwait.EnableControls()
                                               End Sub)
        noteThread.IsBackground = True
        noteThread.Start()

        ' ShowDialog blocks until the notice closes, so UpdateUI below redraws with whatever the
        ' worker has stored by then.
        note.ShowDialog(Me)
        ' Disposed only once the worker, which still writes to the notice, has ended.
        If Not noteThread.IsAlive Then note.Dispose()

        UpdateUI()

    End Sub
End Class

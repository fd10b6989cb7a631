' Hosts, inside another window, a tab control whose pages show a firmware or dataset file, or the
' dataset read from an attached device, as a file-details page and SSP, ccTalk and MDB pages.
' Opening a file parses it into an UpdateFile and hands that to the pages through
' SetupLibraryFileData and RefreshData. Reading a device queues a request on the global device
' system, and the resulting OnDeviceDataset reaches the pages back on the UI thread.
' UseDatasetOnDevice records which of the two is open, and that decides what UpdateButtons enables
' and what ProgramDevice sends. While a read or a programming run is going, SetBusy tags the
' selected tab "R", which the Deselecting handler uses to refuse tab changes.
Imports SSPValManagerLogic

Public Partial Class LibraryParent

    ''' <summary>
    ''' A selected tab tagged "R" cannot be left. SetBusy sets the tag during device work, and the
    ''' one-argument RefreshData sets it for Spectral items. The cancel happens in every such case;
    ''' only the message depends on enable_ConfigSettings_CHECKED being False and the item not being
    ''' Spectral.
    ''' </summary>
    Private Sub TabsFileData_Deselecting(sender As Object, e As TabControlCancelEventArgs) Handles TabsFileData.Deselecting
        If TabsFileData.SelectedTab IsNot Nothing AndAlso TabsFileData.SelectedTab.Tag = "R" Then
            e.Cancel = True
            ' After ClearCurrentData the item is Nothing, so an empty item is stored to give
            ' IsSPECTRAL a code to test; it stays in _libraryItem until the next load.
            If _libraryItem Is Nothing Then
                _libraryItem = New ZALTARO_Interface.FirmwareLibraryItem

            End If
            If enable_ConfigSettings_CHECKED = False AndAlso Not (ZALTARO_BLL.CommonMethods.IsSPECTRAL(_libraryItem.ValidatorCode)) Then
                MessageBox.Show(Me, "Unable to change tab whilst data is being gathered. Please wait until the process has finished.", "Device is Busy", MessageBoxButtons.OK)
            End If
        End If
    End Sub


    ''' <summary>
    ''' The item currently shown; Nothing after ClearCurrentData and before a file or device dataset
    ''' is loaded.
    ''' </summary>
    Private _libraryItem As ZALTARO_Interface.FirmwareLibraryItem
    Private _useDatasetOnDevice As Boolean
    ''' <summary>
    ''' Read only by the Deselecting handler, where True suppresses the busy message but not the
    ''' cancel.
    ''' </summary>
    Public enable_ConfigSettings_CHECKED As Boolean

    ''' <summary>
    ''' Which of the update file and the device dataset is used is decided by _useDatasetOnDevice.
    ''' Opening a file does not clear _onDeviceDataset, while showing a device dataset sets
    ''' UpdateFile to Nothing.
    ''' </summary>
    Private _updateFile As ZALTARO_BLL.UpdateFile
    Private _modifyFile As ZALTARO_BLL.ModifyFile
    Private _onDeviceDataset As ZALTARO_BLL.OnDeviceDataset
    ''' <summary>
    ''' _fileData is replaced by a new FileDataUI each time SetupBV1FileUI runs; the other three
    ''' views live as long as this form.
    ''' </summary>
    Private _fileData As FileDataUI
    Private _sspData As frmSSPData
    Private _ccTalkData As ccTalkData
    Private _mdbData As MDBData

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' With TopLevel False the form can be placed inside another control as a child, which a
        ' top-level form cannot.
        Me.TopLevel = False
        _libraryItem = Nothing
        ' Add any initialization after the InitializeComponent() call.

        _modifyFile = Nothing

        Dim tabPadding As New ZALTARO_Interface.TabPadding(TabsFileData)
        _fileData = New FileDataUI
        _sspData = New frmSSPData
        _ccTalkData = New ccTalkData
        _mdbData = New MDBData

        ' Each view fills its tab page. The pages may later be taken out of TabsFileData by
        ' HideTabs and put back by ShowTabs, and the views go with them.
        _fileData.Dock = DockStyle.Fill
        tabFileData.Controls.Add(_fileData)
        _fileData.Show()

        _sspData.Dock = DockStyle.Fill
        tabSSPData.Controls.Add(_sspData)
        _sspData.Show()

        _ccTalkData.Dock = DockStyle.Fill
        tabccTalkData.Controls.Add(_ccTalkData)
        _ccTalkData.Show()

        _mdbData.Dock = DockStyle.Fill
        tabMDBData.Controls.Add(_mdbData)
        _mdbData.Show()

        ' The pages start read-only; OpenFile and ShowDeviceDataset allow modification once
        ' something is loaded.
        AllowChildModify(False)

    End Sub

    Public Property UpdateFile As ZALTARO_BLL.UpdateFile
        Get
            Return _updateFile
        End Get
        Set(value As ZALTARO_BLL.UpdateFile)
            _updateFile = value
        End Set
    End Property

    Public Property ModifyFile As ZALTARO_BLL.ModifyFile
        Get
            Return _modifyFile
        End Get
        Set(value As ZALTARO_BLL.ModifyFile)
            _modifyFile = value
        End Set
    End Property

    Public Property DeviceDataset As ZALTARO_BLL.OnDeviceDataset
        Get
            Return _onDeviceDataset
        End Get
        Set(value As ZALTARO_BLL.OnDeviceDataset)
            _onDeviceDataset = value
        End Set
    End Property


    Public Property UseDatasetOnDevice As Boolean
        Get
            Return _useDatasetOnDevice
        End Get
        Set(value As Boolean)
            _useDatasetOnDevice = value
        End Set
    End Property

    Public Shadows Property Dock As DockStyle
        Get
            Return MyBase.Dock
        End Get
        Set(value As DockStyle)
            MyBase.Dock = value
        End Set
    End Property

    Public Sub ShowNoFileUI()
        ClearCurrentData()
        _fileData.DisplayAsNotice("No File Selected")
        ' -2 has every bit set except the lowest, so every LibraryTabs flag other than one valued
        ' 1 matches. HideTabs has no case for Details, so the file page stays to carry the notice.
        HideTabs(-2)
    End Sub

    Public Function GetUpdateFile() As ZALTARO_BLL.UpdateFile
        Return UpdateFile
    End Function

    ''' <summary>
    ''' Only the shown item and the views' contents are dropped; UpdateFile, ModifyFile and the
    ''' device dataset fields keep their values.
    ''' </summary>
    Public Sub ClearCurrentData()
        _libraryItem = Nothing

        _fileData.ClearItem()
        _sspData.ClearItem()
        _ccTalkData.ClearItem()
        _mdbData.ClearItem()
    End Sub

    ''' <summary>
    ''' Unlike the other overloads, this one neither clears the views nor changes which tabs are
    ''' shown; SetupLibraryFileData rebuilds the tabs before calling it. A coin validator item
    ''' reaches only the file page: no protocol view gets the file and the tab tag is left as it
    ''' was.
    ''' </summary>
    Public Sub RefreshData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem)
        _libraryItem = libraryItem
        Me.Enabled = True

        _fileData.LibraryItem = _libraryItem

        If Not (ZALTARO_BLL.CommonMethods.IsCoinValidator(_libraryItem.ValidatorCode)) Then
            If Not (ZALTARO_BLL.CommonMethods.IsSPECTRAL(_libraryItem.ValidatorCode)) Then
                _sspData.UpdateFile = GetUpdateFile()
                _ccTalkData.UpdateFile = GetUpdateFile()
                _mdbData.UpdateFile = GetUpdateFile()
                ' The tag goes on whichever tab is selected at the time. "R" for a Spectral item
                ' locks that tab through the Deselecting handler, and "" releases it.
                TabsFileData.SelectedTab.Tag = ""
            Else
                TabsFileData.SelectedTab.Tag = "R"
            End If
        End If

    End Sub
    ''' <summary>
    ''' The caller's item gets its UserModified flag, "Yes" or "No", from the dataset before it is
    ''' shown. All four pages are shown, whatever the device type.
    ''' </summary>
    Public Sub RefreshData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem, deviceDataset As ZALTARO_BLL.OnDeviceDataset)
        ClearCurrentData()

        _onDeviceDataset = deviceDataset

        libraryItem.UserModified = If(_onDeviceDataset.HasUserModifiedData(), "Yes", "No")
        _libraryItem = libraryItem


        _fileData.LibraryItem = libraryItem

        _fileData.HideInformText()

        _sspData.DeviceDataset = _onDeviceDataset
        _ccTalkData.DeviceDataset = _onDeviceDataset
        _mdbData.DeviceDataset = _onDeviceDataset

        ShowTabs(LibraryEnum.LibraryTabs.All)

        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Same steps as the dataset overload, with the ModifyFile supplying the UserModified flag and
    ''' the views' data.
    ''' </summary>
    Public Sub RefreshData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem, modifyFile As ZALTARO_BLL.ModifyFile)
        ClearCurrentData()

        _modifyFile = modifyFile

        libraryItem.UserModified = If(_modifyFile.HasUserModifiedData(), "Yes", "No")
        _libraryItem = libraryItem

        _fileData.LibraryItem = libraryItem

        _fileData.HideInformText()

        _sspData.ModifyFile = _modifyFile
        _ccTalkData.ModifyFile = _modifyFile
        _mdbData.ModifyFile = _modifyFile

        ShowTabs(LibraryEnum.LibraryTabs.All)

        Me.Enabled = True
    End Sub
    ''' <summary>
    ''' The constructor passes False; the parameterless call allows modification.
    ''' </summary>
    Public Sub AllowChildModify(Optional allow As Boolean = True)
        _sspData.AllowModify = allow
        _ccTalkData.AllowModify = allow
        _mdbData.AllowModify = allow
    End Sub

    ''' <summary>
    ''' A Nothing item leaves everything as it was. The UpdateFile is parsed again from FileLocation
    ''' here, so the views receive this instance, not the one OpenFile used for its check.
    ''' </summary>
    Public Sub SetupLibraryFileData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem)
        If libraryItem IsNot Nothing Then
            UpdateFile = New ZALTARO_BLL.UpdateFile(libraryItem.FileLocation)
            _libraryItem = libraryItem

            SetupBV1FileUI()

            RefreshData(_libraryItem)
        End If


    End Sub

    ''' <summary>
    ''' All tab pages are removed first, so only the ones ShowTabs adds back are visible. The old
    ''' FileDataUI is disposed and replaced, so nothing from the previous file remains on the file
    ''' page.
    ''' </summary>
    Private Sub SetupBV1FileUI()
        TabsFileData.TabPages.Clear()
        If _fileData IsNot Nothing Then
            _fileData.Dispose()
        End If
        _fileData = New FileDataUI
        _fileData.Dock = DockStyle.Fill
        tabFileData.Controls.Clear()
        tabFileData.Controls.Add(_fileData)

        ' An exact name match: only these two names get the file page alone, and any other name,
        ' including an empty one, gets all pages.
        Select Case _libraryItem.ValidatorName
            Case "SMART Hopper", "SMART Coin System"
                ShowTabs(LibraryEnum.LibraryTabs.Details) 'Make the tab "visible"
            Case Else
                ShowTabs(LibraryEnum.LibraryTabs.All) 'Make the tabs "visible"
        End Select
    End Sub

    ''' <summary>
    ''' tabs is a bit mask, and each LibraryTabs value whose bits overlap it is shown; Details
    ''' alone, for example, adds only the file page. Pages are appended in the order GetValues
    ''' returns the values, sorted by value, so the tab order follows the enum.
    ''' </summary>
    Public Sub ShowTabs(tabs As Integer)
        For Each tab As LibraryEnum.LibraryTabs In [Enum].GetValues(GetType(LibraryEnum.LibraryTabs))
            If tabs And tab Then
                Select Case tab
                    Case LibraryEnum.LibraryTabs.Details
                        _fileData.Show() ' filename
                        AddTabPage(tabFileData)
                    Case LibraryEnum.LibraryTabs.SSP
                        _sspData.Show() 'SSp Pulse
                        AddTabPage(tabSSPData)
                    Case LibraryEnum.LibraryTabs.CCT
                        _ccTalkData.Show()
                        AddTabPage(tabccTalkData)
                    Case LibraryEnum.LibraryTabs.MDB
                        _mdbData.Show()
                        AddTabPage(tabMDBData)
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' The Contains check keeps a page from being added twice when ShowTabs runs for a page that is
    ''' already present.
    ''' </summary>
    Private Sub AddTabPage(tabPage As TabPage)
        If Not TabsFileData.TabPages.Contains(tabPage) Then
            TabsFileData.TabPages.Add(tabPage)
        End If
    End Sub

    Private Sub RemoveTabPage(tabPage As TabPage)
        If TabsFileData.TabPages.Contains(tabPage) Then
            TabsFileData.TabPages.Remove(tabPage)
        End If
    End Sub


    ''' <summary>
    ''' The mask works as in ShowTabs. Details has no case here, so the file page is never removed.
    ''' </summary>
    Public Sub HideTabs(tabs As Integer)
        For Each tab As LibraryEnum.LibraryTabs In [Enum].GetValues(GetType(LibraryEnum.LibraryTabs))
            If tabs And tab Then
                Select Case tab
                    Case LibraryEnum.LibraryTabs.SSP
                        _sspData.Hide() 'SSp Pulse
                        RemoveTabPage(tabSSPData)
                    Case LibraryEnum.LibraryTabs.CCT
                        _ccTalkData.Hide()
                        RemoveTabPage(tabccTalkData)
                    Case LibraryEnum.LibraryTabs.MDB
                        _mdbData.Hide()
                        RemoveTabPage(tabMDBData)
                End Select

            End If
        Next
    End Sub

    Public Sub SetInformText(text As String)
        ' Off the UI thread the method re-enters itself through Invoke, which waits until the UI
        ' thread has run it, then returns so the body runs only once.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()

                          SetInformText(text)
                      End Sub)
            Return
        End If

        ' Selecting the file page makes the message visible even when another page was open.
        TabsFileData.SelectedTab = tabFileData

        _fileData.SetInformText(text)
        _fileData.ShowInformText()
    End Sub
#Region "Library jobs"

    Private _library As New ZALTARO_BLL.FirmwareLibrary
    Private _history As New ZALTARO_BLL.DownloadHistory("DownloadHistory.vmf")

    Private Sub btnOpenFile_ButtonClick(sender As Object, e As EventArgs) Handles btnOpenFile.ButtonClick
        Using dialog As New OpenFileDialog With {.Filter = "Firmware and dataset files (*.bv1;*.cf1;*.vmfw;*.fg4)|*.bv1;*.cf1;*.vmfw;*.fg4|All files (*.*)|*.*"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then OpenFile(dialog.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Lists the files last programmed (DownloadHistory), then the library's files.
    ''' </summary>
    Private Sub btnOpenFile_DropDownOpening(sender As Object, e As EventArgs) Handles btnOpenFile.DropDownOpening
        btnOpenFile.DropDownItems.Clear()
        _library.LoadLibraryFiles()
        ' History paths come first. Distinct keeps the first occurrence, so a file that is both in
        ' the history and in the library appears once, at its history position.
        For Each filePath As String In _history.FilePaths.Concat(_library.LibraryFiles.Select(Function(f) f.FileLocation)).Distinct()
            ' Each item's handler captures that pass's filePath, because a VB For Each variable is
            ' new on every pass.
            btnOpenFile.DropDownItems.Add(filePath, Nothing, Sub() OpenFile(filePath))
        Next
    End Sub

    ''' <summary>
    ''' Shows a .bv1, .cf1 or .vmfw file, or the firmware picked from an .fg4 file, in the pages and
    ''' adds it to the library. A file the parser rejects is reported on the file page instead.
    ''' </summary>
    Public Function OpenFile(filePath As String) As Boolean
        Dim item As ZALTARO_Interface.FirmwareLibraryItem
        ' For .fg4 the user picks one firmware in the ExtractFG4 dialog, and cancelling returns
        ' False with nothing changed. Other files become an item built from the path itself.
        If IO.Path.GetExtension(filePath) = ".fg4" Then
            Using extract As New ExtractFG4(filePath)
                If extract.ShowDialog(Me) <> DialogResult.OK Then Return False
                item = extract.FirmwareItem
            End Using
        Else
            item = New ZALTARO_Interface.FirmwareLibraryItem(filePath)
            item.GenerateFile()
        End If

        ' Coin validator and Spectral files stop the parser early by design; any other False is a
        ' file it could not read.
        Dim parsed As New ZALTARO_BLL.UpdateFile(item.FileLocation)
        Dim code As SharedEnums.DEVICE_CODE = CType(parsed.DeviceCode, SharedEnums.DEVICE_CODE)
        ' Focus leaves the pages before they change: their boxes hand their text on when left, and
        ' Mono's TabControl fails to remove a page that holds the focus.
        TabsFileData.SelectedTab = tabFileData
        ActiveControl = TabsFileData
        ' The file is rejected when the parser made no temporary file, or when loading failed for
        ' a device that is neither a coin validator nor Spectral. The page then shows the notice,
        ' UpdateFile is cleared and the buttons are recalculated.
        If Not parsed.FileCreated OrElse Not (parsed.LoadDataFromTempFile() OrElse ZALTARO_BLL.CommonMethods.IsCoinValidator(code) OrElse ZALTARO_BLL.CommonMethods.IsSPECTRAL(code)) Then
            ShowNoFileUI()
            UpdateFile = Nothing
            _fileData.DisplayAsNotice(String.Format("{0} is not a firmware or dataset file that can be read.", IO.Path.GetFileName(filePath)))
            UpdateButtons()
            Return False
        End If

        _library.AddLibraryFile(filePath)
        ' Cleared before SetupLibraryFileData so that ProgramDevice and UpdateButtons use the file
        ' rather than a dataset read earlier.
        UseDatasetOnDevice = False
        SetupLibraryFileData(item)
        AllowChildModify(True)
        UpdateButtons()
        Return True
    End Function

    Private Sub btnSaveFile_Click(sender As Object, e As EventArgs) Handles btnSaveFile.Click
        ' For an item taken from an .fg4 file FGMasterFileLocation is set, so the dialog starts in
        ' that file's folder; otherwise it starts in the opened file's folder.
        Dim folder As String = If(String.IsNullOrEmpty(_libraryItem.FGMasterFileLocation), _libraryItem.FileLocation, _libraryItem.FGMasterFileLocation)
        Using dialog As New SaveFileDialog With {.Filter = "Firmware and dataset files (*.bv1;*.cf1)|*.bv1;*.cf1", .FileName = UpdateFile.CreateFileName(), .InitialDirectory = IO.Path.GetDirectoryName(folder)}
            If dialog.ShowDialog(Me) = DialogResult.OK Then SaveFile(dialog.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the open file with the changes made in the pages (checksums rewritten) and shows the
    ''' written file.
    ''' </summary>
    Public Function SaveFile(filePath As String) As Boolean
        ' After a successful write the file goes through OpenFile again, so the views show what
        ' was written and the result is OpenFile's.
        If Not UpdateFile.CommitToFile(filePath) Then
            SetInformText(String.Format("Unable to save {0}.", filePath))
            Return False
        End If
        Return OpenFile(filePath)
    End Function

    Private Sub btnReadDevice_Click(sender As Object, e As EventArgs) Handles btnReadDevice.Click
        ReadDeviceDataset()
    End Sub

    ''' <summary>
    ''' Reads the connected device's dataset through the device system's requests; the pages show
    ''' it once the read has ended. The tabs stay locked meanwhile.
    ''' </summary>
    Public Sub ReadDeviceDataset()
        Dim device As ZALTARO_BLL.AttachedSSPDevice = ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice
        If device Is Nothing Then
            SetInformText("Connect a device to read its dataset.")
            Return
        End If
        SetInformText("Reading the dataset from the device...")
        ' The tabs lock and the toolbar is disabled before the request is queued, so no other
        ' action starts while the read waits in the queue.
        SetBusy(True)
        ' The request runs later from the device system's queue, and Invoke brings the result back
        ' to the UI thread before the pages are touched. An exception in reading or parsing counts
        ' as a failed read, and a failed read passes Nothing on.
        ZALTARO_Interface.VMGlobals.gDeviceSystem.AddNewSystemRequest(Name, Sub()
                                                                               Dim dataset As New ZALTARO_BLL.OnDeviceDataset(device)
                                                                               Dim read As Boolean = False
                                                                               Try
                                                                                   read = dataset.GetDeviceDataset()
                                                                                   If read Then dataset.ParseData()
                                                                               Catch ex As Exception
                                                                                   read = False
                                                                               End Try
                                                                               Invoke(Sub() ShowDeviceDataset(device, If(read, dataset, Nothing)))
                                                                           End Sub)
    End Sub

    Private Sub ShowDeviceDataset(device As ZALTARO_BLL.AttachedSSPDevice, dataset As ZALTARO_BLL.OnDeviceDataset)
        ' Unlocking comes first, so the tabs are released on failure too.
        SetBusy(False)
        If dataset Is Nothing Then
            SetInformText("Unable to read the dataset from the device.")
            Return
        End If
        ' FileLocation holds the port name because there is no file, and Currencies lists each
        ' country from the dataset's channels once, comma-separated.
        Dim item As New ZALTARO_Interface.FirmwareLibraryItem With {
            .ValidatorCode = device.DeviceCode, .ValidatorName = device.DeviceName, .FileNameShort = "Dataset on the device",
            .FileLocation = device.PortName, .FirmwareVersion = device.Device.FirmwareVersion, .DatasetFull = device.Device.DatasetVersion,
            .Interfaces = String.Join(", ", device.Device.Interfaces),
            .Currencies = String.Join(", ", dataset.ChannelData.Select(Function(c) c.Country).Distinct())}
        ' Clearing UpdateFile and setting UseDatasetOnDevice disables Save and makes ProgramDevice
        ' send the dataset.
        UpdateFile = Nothing
        UseDatasetOnDevice = True
        RefreshData(item, dataset)
        AllowChildModify(True)
        UpdateButtons()
    End Sub

    Private Sub btnProgramDevice_Click(sender As Object, e As EventArgs) Handles btnProgramDevice.Click
        ProgramDevice()
    End Sub

    ''' <summary>
    ''' Programs the connected device with the open file, or with the dataset read from it as the
    ''' pages have changed it, showing the progress. The device restarts after a successful run, so
    ''' it is then removed from the main window.
    ''' </summary>
    Public Function ProgramDevice() As Boolean
        Dim system As ZALTARO_BLL.SSPDeviceSystem = ZALTARO_Interface.VMGlobals.gDeviceSystem
        Dim device As ZALTARO_BLL.AttachedSSPDevice = system.AttachedDevice
        If device Is Nothing Then
            SetInformText("Connect a device to program it.")
            Return False
        End If
        ' In dataset mode the bytes come from the dataset as the pages changed it, otherwise from
        ' the open UpdateFile; either way they are built before the dialog opens.
        Dim data As Byte() = If(UseDatasetOnDevice, DeviceDataset.GenerateUpdateFile(), UpdateFile.GetAsDownloadFile())
        Dim program As New ZALTARO_BLL.ProgramDevice(device)
        Dim progress As New DownloadProgress(If(UseDatasetOnDevice, device.DeviceName, _libraryItem.FileNameShort)) With {.Dock = DockStyle.Fill}

        ' With no control box, the dialog closes only through the progress control's button, and
        ' only when the programmer is not busy.
        Using host As New Form With {.Text = "Program Device", .ClientSize = progress.Size, .FormBorderStyle = FormBorderStyle.FixedDialog, .ControlBox = False, .StartPosition = FormStartPosition.CenterParent},
              poll As New Timer With {.Interval = 250}
            host.Controls.Add(progress)
            AddHandler progress.ButtonPressed, Sub(sender, e) If Not program.IsBusy Then host.Close()
            Dim started As Boolean = False
            ' The Tick handler runs on the UI thread every 250 ms while the modal dialog is open.
            AddHandler poll.Tick, Sub(sender, e)
                                      ' The download starts once the device's watch has stopped its run loop, which the
                                      ' Run tab leaves stopped while the device is busy.
                                      If Not started Then
                                          ' Until the device reports STOPPED each tick returns at
                                          ' once, and the started flag makes StartProgram run
                                          ' exactly once.
                                          If device.Device.SystemMode <> SharedEnums.SSP_SYSTEM_MODE.STOPPED Then Return
                                          started = True
                                          program.StartProgram(AppDomain.CurrentDomain.BaseDirectory, data)
                                      End If
                                      ' RAM blocks are 128 bytes, update blocks 4096; each stage counts from 0.
                                      Dim blockSize As Integer = If(program.ProgramStatus.Status = DOWNLOAD_STATUS.RAM_FILE_UPDATE, 128, 4096)
                                      ' With CurrentBlock 37 of MaxBlock 80 this gives 3700 \ 80 =
                                      ' 46. The cap of 99 keeps 100 for success, and a MaxBlock of
                                      ' 0 gives 0 instead of a division by zero.
                                      Dim percent As Integer = If(program.MaxBlock > 0, Math.Min(99, program.CurrentBlock * 100 \ program.MaxBlock), 0)
                                      If program.IsBusy Then
                                          ' The shown byte counts are block counts times the
                                          ' stage's block size, so 37 RAM blocks show as 4736
                                          ' bytes.
                                          progress.UpdateDownloadProgress(program.CurrentBlock * blockSize, program.MaxBlock * blockSize, percent)
                                          Return
                                      End If
                                      ' Polling stops once the programmer is idle. Success shows
                                      ' the full data length at 100; failure keeps the last counts
                                      ' and marks the control complete.
                                      poll.Stop()
                                      If program.DidProgramSucceed Then
                                          progress.UpdateDownloadProgress(data.Length, data.Length, 100)
                                      Else
                                          progress.UpdateDownloadProgress(program.CurrentBlock * blockSize, program.MaxBlock * blockSize, percent)
                                          progress.UpdateUIComplete()
                                      End If
                                  End Sub
            ' Nothing else may talk to the device while it takes the update: the timers stop, and the
            ' run loop stops (above) and is started again only through the stopped request queue.
            system.StopDeviceAliveTimer()
            system.StopDeviceRequestTimer()
            SetBusy(True)
            ' The device flag and this form's lock hold for the whole modal run and are cleared
            ' after the dialog closes, whatever the outcome.
            device.IsBusy = True
            poll.Start()
            ' ShowDialog blocks here until the dialog closes, while the timer keeps ticking.
            host.ShowDialog(Me)
            device.IsBusy = False
            SetBusy(False)
        End Using

        ' After success the history records the .fg4 path when there is one, else the file path,
        ' and nothing when a device dataset was programmed. The device is then removed through the
        ' main window's handler, or the device system is ended when no main window is open.
        If program.DidProgramSucceed Then
            If Not UseDatasetOnDevice Then _history.AddFilePath(If(String.IsNullOrEmpty(_libraryItem.FGMasterFileLocation), _libraryItem.FileLocation, _libraryItem.FGMasterFileLocation))
            Dim main As MainFrm = TryCast(Application.OpenForms("MainFrm"), MainFrm)
            If main IsNot Nothing Then main.btnRemoveDevices_Click(Me, EventArgs.Empty) Else system.EndSystem()
            SetInformText("The device has been programmed and restarts. Connect to it again to use it.")
        Else
            ' On failure the timers stopped before the run start again, and the download status
            ' becomes the message.
            system.StartDeviceAliveTimer()
            system.StartDeviceRequestTimer()
            SetInformText(ZALTARO_BLL.CommonMethods.GetDownloadStatusMessage(CType(program.ProgramStatus.Status, SharedEnums.DOWNLOAD_STATUS_ENUM)))
        End If
        Return program.DidProgramSucceed
    End Function

    ''' <summary>
    ''' Locks this form's tab and the main window's tab (Tag "R") while the device is busy.
    ''' </summary>
    Private Sub SetBusy(busy As Boolean)
        ' The enclosing TabPage gets the tag as well, so the outer window's tab is locked along
        ' with this one, and the toolbar is disabled for the same time.
        Dim tag As String = If(busy, "R", "")
        If TabsFileData.SelectedTab IsNot Nothing Then TabsFileData.SelectedTab.Tag = tag
        If TypeOf Parent Is TabPage Then Parent.Tag = tag
        toolLibrary.Enabled = Not busy
    End Sub

    Private Sub UpdateButtons()
        ' Save needs a loaded file outside dataset mode, while Program needs either dataset mode
        ' or a loaded file.
        btnSaveFile.Enabled = Not UseDatasetOnDevice AndAlso UpdateFile IsNot Nothing
        btnProgramDevice.Enabled = UseDatasetOnDevice OrElse UpdateFile IsNot Nothing
    End Sub

#End Region
End Class

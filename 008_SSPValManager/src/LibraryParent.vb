Imports SSPValManagerLogic

Public Partial Class LibraryParent

    ''' <summary>
    ''' While the selected tab is tagged "R" every attempt to leave it is cancelled, whether or not
    ''' the message below is shown.
    ''' </summary>
    Private Sub TabsFileData_Deselecting(sender As Object, e As TabControlCancelEventArgs) Handles TabsFileData.Deselecting
        If TabsFileData.SelectedTab IsNot Nothing AndAlso TabsFileData.SelectedTab.Tag = "R" Then
            e.Cancel = True
            ' _libraryItem is Nothing after ClearCurrentData or before any file is loaded, so a
            ' blank item stands in to keep the ValidatorCode read below from throwing.
            If _libraryItem Is Nothing Then
                _libraryItem = New ZALTARO_Interface.FirmwareLibraryItem

            End If
            ' SPECTRAL devices, or an enable_ConfigSettings_CHECKED of True, keep the tab locked
            ' but show no message.
            If enable_ConfigSettings_CHECKED = False AndAlso Not (ZALTARO_BLL.CommonMethods.IsSPECTRAL(_libraryItem.ValidatorCode)) Then
                MessageBox.Show(Me, "Unable to change tab whilst data is being gathered. Please wait until the process has finished.", "Device is Busy", MessageBoxButtons.OK)
            End If
        End If
    End Sub


    Private _libraryItem As ZALTARO_Interface.FirmwareLibraryItem
    Private _useDatasetOnDevice As Boolean
    Public enable_ConfigSettings_CHECKED As Boolean

    Private _updateFile As ZALTARO_BLL.UpdateFile
    Private _modifyFile As ZALTARO_BLL.ModifyFile
    Private _onDeviceDataset As ZALTARO_BLL.OnDeviceDataset
    Private _fileData As FileDataUI
    Private _sspData As frmSSPData
    Private _ccTalkData As ccTalkData
    Private _mdbData As MDBData

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Not top level, so the form can be hosted inside another control.
        Me.TopLevel = False
        _libraryItem = Nothing
        ' Add any initialization after the InitializeComponent() call.

        _modifyFile = Nothing

        Dim tabPadding As New ZALTARO_Interface.TabPadding(TabsFileData)
        _fileData = New FileDataUI
        _sspData = New frmSSPData
        _ccTalkData = New ccTalkData
        _mdbData = New MDBData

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

        ' Children start read-only until a caller allows modification.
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
        ' -2 has every bit set except the lowest, so this matches every LibraryTabs member except
        ' one with value 1; the file tab is never removed here because HideTabs has no case for
        ' Details.
        HideTabs(-2)
    End Sub

    Public Function GetUpdateFile() As ZALTARO_BLL.UpdateFile
        Return UpdateFile
    End Function

    Public Sub ClearCurrentData()
        _libraryItem = Nothing

        _fileData.ClearItem()
        _sspData.ClearItem()
        _ccTalkData.ClearItem()
        _mdbData.ClearItem()
    End Sub

    ''' <summary>
    ''' Unlike the other overloads this does not clear the children first, and libraryItem must not
    ''' be Nothing.
    ''' </summary>
    Public Sub RefreshData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem)
        _libraryItem = libraryItem
        Me.Enabled = True

        _fileData.LibraryItem = _libraryItem

        ' Coin validators leave the children's UpdateFile and the tab's tag unchanged.
        If Not (ZALTARO_BLL.CommonMethods.IsCoinValidator(_libraryItem.ValidatorCode)) Then
            If Not (ZALTARO_BLL.CommonMethods.IsSPECTRAL(_libraryItem.ValidatorCode)) Then
                _sspData.UpdateFile = GetUpdateFile()
                _ccTalkData.UpdateFile = GetUpdateFile()
                _mdbData.UpdateFile = GetUpdateFile()
                TabsFileData.SelectedTab.Tag = ""
            Else
                ' Tagging the current tab "R" locks the user on it through
                ' TabsFileData_Deselecting.
                TabsFileData.SelectedTab.Tag = "R"
            End If
        End If

    End Sub
    Public Sub RefreshData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem, deviceDataset As ZALTARO_BLL.OnDeviceDataset)
        ClearCurrentData()

        _onDeviceDataset = deviceDataset

        ' UserModified is set before the item is handed to the file view so the view gets the
        ' current value.
        libraryItem.UserModified = If(_onDeviceDataset.HasUserModifiedData(), "Yes", "No")
        _libraryItem = libraryItem


        _fileData.LibraryItem = libraryItem

        _fileData.HideInformText()

        _sspData.DeviceDataset = _onDeviceDataset
        _ccTalkData.DeviceDataset = _onDeviceDataset
        _mdbData.DeviceDataset = _onDeviceDataset

        ' 31 sets the low five bits (1+2+4+8+16), so every member whose flag lies in those bits is
        ' shown.
        ShowTabs(31)

        Me.Enabled = True
    End Sub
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

        ShowTabs(31)

        Me.Enabled = True
    End Sub
    Public Sub AllowChildModify(Optional allow As Boolean = True)
        _sspData.AllowModify = allow
        _ccTalkData.AllowModify = allow
        _mdbData.AllowModify = allow
    End Sub

    Public Sub SetupLibraryFileData(libraryItem As ZALTARO_Interface.FirmwareLibraryItem)
        If libraryItem IsNot Nothing Then
            ' UpdateFile must be set before RefreshData, which passes it on to the children
            ' through GetUpdateFile.
            UpdateFile = New ZALTARO_BLL.UpdateFile(libraryItem.FileLocation)
            _libraryItem = libraryItem

            SetupBV1FileUI()

            RefreshData(_libraryItem)
        End If


    End Sub

    Private Sub SetupBV1FileUI()
        ' Pages are removed and re-added so they appear in enum order, and only the ones ShowTabs
        ' selects.
        TabsFileData.TabPages.Clear()
        _fileData = New FileDataUI
        _fileData.Dock = DockStyle.Fill
        tabFileData.Controls.Clear()
        tabFileData.Controls.Add(_fileData)

        Select Case _libraryItem.ValidatorName
            ' These two device names only get the details tab.
            Case "SMART Hopper", "SMART Coin System"
                ShowTabs(LibraryEnum.LibraryTabs.Details) 'Make the tab "visible"
            Case Else
                ShowTabs(31) 'Make the tabs "visible"
        End Select
    End Sub

    Public Sub ShowTabs(tabs As Integer)
        For Each tab As LibraryEnum.LibraryTabs In [Enum].GetValues(GetType(LibraryEnum.LibraryTabs))
            ' Integer And enum; any nonzero result counts as True, so a member with value 0 never
            ' matches.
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

    Private Sub AddTabPage(tabPage As TabPage)
        ' The check keeps a page from being added twice when ShowTabs runs again.
        If Not TabsFileData.TabPages.Contains(tabPage) Then
            TabsFileData.TabPages.Add(tabPage)
        End If
    End Sub

    Private Sub RemoveTabPage(tabPage As TabPage)
        If TabsFileData.TabPages.Contains(tabPage) Then
            TabsFileData.TabPages.Remove(tabPage)
        End If
    End Sub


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
        ' Called from other threads; the call is re-run on the UI thread before any control is
        ' touched.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()

                          SetInformText(text)
                      End Sub)
            Return
        End If

        TabsFileData.SelectedTab = tabFileData

        _fileData.SetInformText(text)
        _fileData.ShowInformText()
    End Sub
End Class

Imports SSPValManager.ZALTARO_Interface

Public Class ConfigureFrm

    Private Sub ConfigureFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'put the form in the center of the parent form
        MyBase.CenterToParent()

        'load the list of address settings
        Dim addressList As List(Of String) = My.Settings.defaultAddresses.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).ToList
        lstAddresses.Items.Clear()

        For Each item In addressList
            lstAddresses.Items.Add(item)
        Next

        'load list of baud settings
        Dim baudList As List(Of String) = My.Settings.defaultBauds.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).ToList
        lstBauds.Items.Clear()

        For Each item In baudList
            lstBauds.Items.Add(item)
        Next

        'select the 1st value of the baud list
        cmbBauds.SelectedIndex = 0

        'add the text for the download site link location
        txtDownloadLinkLocation.Text = My.Settings.downloadLinkLocation

        'set the check boxes for auto check device on start up, auto update
        chkAutoUpdate.Checked = My.Settings.chkAutoUpdate
        chkCheckDeviceOnStart.Checked = My.Settings.chkAutoDetect

        'split the host ESSP key into pairs of hex characters
        Dim splitKeyValues As New List(Of String)

        ' Each pass takes one two-character pair, so a 16-character key gives i = 0 to 7 and eight
        ' pairs. A shorter key gives a shorter last pair and empty pairs after it.
        For i As Integer = 0 To 7
            splitKeyValues.Add(If(i * 2 < My.Settings.hostESSPKey.Length, My.Settings.hostESSPKey.Substring(i * 2, Math.Min(2, My.Settings.hostESSPKey.Length - i * 2)), ""))
        Next

        txtHostKey0.Text = splitKeyValues(0).PadLeft(0)
        txtHostKey1.Text = splitKeyValues(1).PadLeft(0)
        txtHostKey2.Text = splitKeyValues(2).PadLeft(0)
        txtHostKey3.Text = splitKeyValues(3).PadLeft(0)
        txtHostKey4.Text = splitKeyValues(4).PadLeft(0)
        txtHostKey5.Text = splitKeyValues(5).PadLeft(0)
        txtHostKey6.Text = splitKeyValues(6).PadLeft(0)
        txtHostKey7.Text = splitKeyValues(7).PadLeft(0)

        ' With no stored path, a default folder under My Documents is created and put in settings.
        ' The label then always shows a path.
        If My.Settings.logCommsFilePath = "" Then

            Dim FPVMLogs As String = IO.Path.Combine(VMGlobals.FPMyDocs, "MELMELIN Validator Manager Logs", "SSP Communications")
            If Not IO.Directory.Exists(FPVMLogs) Then
                IO.Directory.CreateDirectory(FPVMLogs)
            End If

            My.Settings.logCommsFilePath = FPVMLogs

        End If

        lblLogFilePath.Text = My.Settings.logCommsFilePath
        ' Setting Checked can raise CheckedChanged, which enables btnSetDirectory. The block below
        ' must stay after this line so that an attached device still leaves the button disabled.
        chkEnableComsLog.Checked = My.Settings.logCommsEnabled

        ' While a device is attached, the log option, log folder and host key cannot be edited.
        If VMGlobals.gDeviceSystem.AttachedDevice IsNot Nothing Then
            chkEnableComsLog.Enabled = False
            btnSetDirectory.Enabled = False
            txtHostKey7.Enabled = False
            txtHostKey1.Enabled = False
            txtHostKey2.Enabled = False
            txtHostKey3.Enabled = False
            txtHostKey4.Enabled = False
            txtHostKey5.Enabled = False
            txtHostKey6.Enabled = False
            txtHostKey0.Enabled = False
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub OnTxtKeyDown(sender As Object, e As KeyEventArgs) Handles txtDownloadLinkLocation.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.A Then
            If sender IsNot Nothing Then
                DirectCast(sender, TextBox).SelectAll()
            End If
            ' Handled stops the key from being processed any further once everything is selected.
            e.Handled = True
        End If

    End Sub

    'this saves the lists of custom addresses
    Private Function SaveCustomSettings() As Boolean

        'save the address settings
        Dim combinedAddresses As String = ""
        For i = 0 To lstAddresses.Items.Count - 1
            ' Items are joined with commas and no leading comma, which matches the Split in Load.
            ' For example, 0 and 16 give "0,16". An empty list saves "", which Load reads back as
            ' an empty list.
            combinedAddresses &= If(i = 0, "", ",") & lstAddresses.Items.Item(i)
        Next
        My.Settings.defaultAddresses = combinedAddresses

        'save the baud settings
        Dim combinedBauds As String = ""
        For i = 0 To lstBauds.Items.Count - 1
            combinedBauds &= If(i = 0, "", ",") & lstBauds.Items.Item(i)
        Next
        My.Settings.defaultBauds = combinedBauds

        'save other options
        My.Settings.chkAutoUpdate = chkAutoUpdate.Checked
        My.Settings.chkAutoDetect = chkCheckDeviceOnStart.Checked

        'save the hostESSPKey
        My.Settings.hostESSPKey = GetHostESSPKey()

        'save the comslog details
        My.Settings.logCommsFilePath = lblLogFilePath.Text
        My.Settings.logCommsEnabled = chkEnableComsLog.Checked

        Dim u As Uri = Nothing
        ' Every setting above is already written to My.Settings before this check. An invalid link
        ' only skips the link and the device-system update below.
        If Uri.TryCreate(txtDownloadLinkLocation.Text, UriKind.Absolute, u) AndAlso u.IsAbsoluteUri Then
            My.Settings.downloadLinkLocation = txtDownloadLinkLocation.Text
        Else
            MessageBox.Show(Me, "Download link is not a valid URI or URL. It has not been saved", "Invalid URI or URL.")
            Return False
        End If

        ' The device system gets the log options only when the save succeeds.
        VMGlobals.gDeviceSystem.UseComsLog = My.Settings.logCommsEnabled
        VMGlobals.gDeviceSystem.ComsLogFilePath = My.Settings.logCommsFilePath
        Return True

    End Function

    ''' <summary>
    ''' Each box holds at most 2 characters, so the key is at most 16 characters. A short or empty
    ''' box makes it shorter.
    ''' </summary>
    Private Function GetHostESSPKey()

        Return Me.txtHostKey0.Text & Me.txtHostKey1.Text & Me.txtHostKey2.Text & Me.txtHostKey3.Text & Me.txtHostKey4.Text & Me.txtHostKey5.Text & Me.txtHostKey6.Text & txtHostKey7.Text

    End Function

    Private Sub DisplayInvalidValueSet()
        MessageBox.Show(Me, "Value is not valid", "Invalid value", MessageBoxButtons.OK)
    End Sub
    Private Sub DisplayValueAlreadyAdded()
        MessageBox.Show(Me, "Value has already been added", "Value already added", MessageBoxButtons.OK)
    End Sub

#Region "pressing the OK button"
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' The dialog stays open when the download link is rejected.
        If SaveCustomSettings() Then
            Me.Close()
        End If

    End Sub
#End Region

#Region "addresses"
    Private Sub btnAddAddress_Click(sender As Object, e As EventArgs) Handles btnAddAddress.Click

        ' The first duplicate check compares the text as typed; the parsed value is checked below.
        If Not lstAddresses.Items.Contains(txtNewAddress.Text) Then

            Dim parseValue As Integer = -1

            ' Only whole numbers from 0 to 254 are accepted.
            If Integer.TryParse(txtNewAddress.Text, parseValue) AndAlso parseValue >= 0 AndAlso parseValue < 255 Then

                If lstAddresses.Items.Contains(parseValue.ToString) Then
                    DisplayValueAlreadyAdded()
                    Exit Sub
                End If

                Dim tempList As List(Of String) = GetListFromCollection(lstAddresses.Items)
                ' The integer goes in as its decimal string, so "007" is stored as "7".
                tempList.Add(parseValue)
                SortList(tempList)
                RecompileListBoxItems(lstAddresses, tempList)

                Exit Sub

            End If

            'value needs to be numeric and in range
            DisplayInvalidValueSet()
            Exit Sub

        End If

        'value has already been added
        DisplayValueAlreadyAdded()

    End Sub

    Private Function ListBoxContainsValue(listBox As ListBox, value As Object)
        Return listBox.Items.Contains(value)
    End Function
    Private Function GetListFromCollection(collection As ListBox.ObjectCollection) As List(Of String)

        Dim resultList As New List(Of String)

        ' Each item is cast to String, so the list boxes must hold only strings.
        For Each item As String In collection
            resultList.Add(item)
        Next

        Return resultList

    End Function
    Private Sub RecompileListBoxItems(listBox As ListBox, items As IEnumerable(Of Object))

        'clear the list box
        listBox.Items.Clear()

        For Each item As String In items
            listBox.Items.Add(item)
        Next

    End Sub
#End Region

    Private Sub btnAddBaudRate_Click(sender As Object, e As EventArgs) Handles btnAddBaudRate.Click

        'add a value from the combo box to the list box
        If Not lstBauds.Items.Contains(cmbBauds.SelectedItem.ToString) Then

            'value hasn't already been added
            Dim tempList As List(Of String) = GetListFromCollection(lstBauds.Items)
            tempList.Add(cmbBauds.SelectedItem.ToString)
            SortList(tempList)
            RecompileListBoxItems(lstBauds, tempList)

        Else
            'value has already been added
            DisplayValueAlreadyAdded()
        End If

    End Sub

#Region "removing addresses or baud rate"
    Private Sub btnRemoveAddress_Click(sender As Object, e As EventArgs) Handles btnRemoveAddress.Click

        'this takes a value from the list and if it exists then the value is removed.
        If lstAddresses.SelectedIndices.Count = 1 Then
            'remove an item from the selected index
            If lstAddresses.SelectedIndex < 0 Then
                Exit Sub
            End If

            'remove the selected index
            lstAddresses.Items.RemoveAt(lstAddresses.SelectedIndex)

        End If

    End Sub
    Private Sub SortList(ByRef listToSort As List(Of String))
        ' Sorting is numeric, so "9600", "115200", "38400" become 9600, 38400, 115200. A text sort
        ' would put 115200 first. Every entry must convert with CInt.
        listToSort.Sort(Function(ByVal x As String, ByVal y As String) CInt(x).CompareTo(CInt(y)))
    End Sub
    Private Sub btnRemoveBaudRate_Click(sender As Object, e As EventArgs) Handles btnRemoveBaudRate.Click

        'this takes a value from the list and if it exists then the value is removed.
        If lstBauds.SelectedIndices.Count = 1 Then

            'remove an item from the selected index
            If lstBauds.SelectedIndex < 0 Then
                Exit Sub
            End If

            'remove the selected index
            lstBauds.Items.RemoveAt(lstBauds.SelectedIndex)

        End If

    End Sub
#End Region

#Region "selecting default config"
    Private Sub btnDefaultBauds_Click(sender As Object, e As EventArgs) Handles btnDefaultBauds.Click

        If MessageBox.Show(Me, "Reset baud rates to default?", "Confirm reset", MessageBoxButtons.YesNo) = DialogResult.Yes Then

            'reload the baud items
            lstBauds.Items.Clear()
            ' These match the rates offered in cmbBauds.
            lstBauds.Items.AddRange({"9600", "38400", "115200"})

        End If

    End Sub
    Private Sub btnDefaultAddresses_Click(sender As Object, e As EventArgs) Handles btnDefaultAddresses.Click

        If MessageBox.Show(Me, "Reset address to default?", "Confirm reset", MessageBoxButtons.YesNo) = DialogResult.Yes Then

            'reload the address items
            lstAddresses.Items.Clear()
            lstAddresses.Items.AddRange({"0", "16"})

        End If

    End Sub
#End Region

#Region "Check for updates"
    Private Sub btnCheckUpdates_Click(sender As Object, e As EventArgs) Handles btnCheckUpdates.Click

        ' A False result is reported as already up to date.
        If VersionParse.Check4IntUpdate(Me.Owner) = False Then
            MessageBox.Show("You are currently up to date with the latest version.", "Validator Manager Update", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub
#End Region

#Region "Set the com log and options"
    Private Sub btnSetDirectory_Click(sender As Object, e As EventArgs) Handles btnSetDirectory.Click

        Dim directoryBrowser As New FolderBrowserDialog
        directoryBrowser.ShowNewFolderButton = True
        directoryBrowser.RootFolder = Environment.SpecialFolder.MyDocuments

        If directoryBrowser.ShowDialog = DialogResult.OK Then
            ' The label text is what SaveCustomSettings stores as the log path.
            lblLogFilePath.Text = directoryBrowser.SelectedPath
        End If

    End Sub

    Private Sub chkEnableComsLog_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableComsLog.CheckedChanged
        'if the the com log box has been checked then send the options to the panel

        Dim logEnabled As Boolean = chkEnableComsLog.Checked
        btnSetDirectory.Enabled = logEnabled
        chkShowComs.Enabled = logEnabled

        'check to see if the option is enabled. if yes, disable it
        If chkShowComs.Checked And Not logEnabled Then
            chkShowComs.Checked = False
        End If

    End Sub

#End Region


End Class

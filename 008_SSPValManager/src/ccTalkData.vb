' Shows a device's ccTalk channel values and per-country settings in two grids, filled from
' whichever source was set last: an UpdateFile, a ModifyFile or an OnDeviceDataset. Each source
' property's setter makes the controls visible and rebuilds the grids from that source. Edits to a
' multiplier or decimal-places cell are written back to the active source in CellEndEdit.
' ReorganiseccTalkChannels then rebuilds only the preview grid, so the settings grid keeps what
' the user typed. AllowModify toggles whether editable columns accept input, and ClearItem drops
' all three sources.
Imports SSPValManagerLogic.ZALTARO_BLL
Imports System.Text
Imports VMShared

Public Class ccTalkData
    Private _updateFile As UpdateFile
    Private _allowModify As Boolean
    Private _deviceDataset As OnDeviceDataset
    ''' <summary>
    ''' Controls that are shown or hidden together. Controls tagged "SPECIAL" are left out so they
    ''' keep their own visibility.
    ''' </summary>
    Private allControlsList As List(Of Control)
    Private _modifyFile As ModifyFile
    Private _cctSettingsLoaded As Boolean = False

    ''' <summary>
    ''' The form is hosted inside another control, which is why TopLevel is switched off.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False

        'Make sure that the initial control array doesn't include the special controls!
        allControlsList = New List(Of Control)
        ' Only controls present right after InitializeComponent are captured; any control added
        ' later is never shown or hidden by SetAllControlDisplayState.
        For Each unitControl As Control In Me.Controls
            If unitControl.Tag <> "SPECIAL" Then
                allControlsList.Add(unitControl)
            End If
        Next
    End Sub

    Public Property UpdateFile As UpdateFile
        Get
            Return _updateFile
        End Get
        Set(value As UpdateFile)
            _updateFile = value
            OnSetUpdateFile()
        End Set
    End Property

    Public Property AllowModify As Boolean
        Get
            Return _allowModify
        End Get
        Set(value As Boolean)
            _allowModify = value
            OnSetModify()
        End Set
    End Property

    Public Property DeviceDataset As OnDeviceDataset
        Get
            Return _deviceDataset
        End Get
        Set(value As OnDeviceDataset)
            _deviceDataset = value
            OnSetDeviceDataset()
        End Set
    End Property

    Public Property ModifyFile() As ModifyFile
        Get
            Return _modifyFile
        End Get
        Set(value As ModifyFile)
            _modifyFile = value
            OnSetModifyFile()
        End Set
    End Property

    ''' <summary>
    ''' Only cells in columns that are not read-only are toggled, so fixed columns stay locked
    ''' whatever AllowModify is. This acts only on rows that exist at the moment AllowModify is set;
    ''' rows created by a later refresh are not touched here.
    ''' </summary>
    Private Sub OnSetModify()
        For Each tempRow As DataGridViewRow In dgvccTalkSettings.Rows
            For Each tempCell As DataGridViewCell In tempRow.Cells
                If tempCell.OwningColumn.ReadOnly = False Then
                    tempCell.ReadOnly = Not _allowModify
                End If
            Next
        Next
        For Each tempRow As DataGridViewRow In dgvccTalkPreview.Rows
            For Each tempCell As DataGridViewCell In tempRow.Cells
                If tempCell.OwningColumn.ReadOnly = False Then
                    tempCell.ReadOnly = Not _allowModify
                End If
            Next
        Next
    End Sub

    Public Sub MakeNoFileUI()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Hidden)
    End Sub

    ''' <summary>
    ''' Behaves the same as MakeNoFileUI: every managed control is hidden.
    ''' </summary>
    Public Sub MakeIncompatibleUI()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Hidden)
    End Sub


    ''' <summary>
    ''' Only Shown and Hidden change visibility; any other state leaves every control as it was.
    ''' </summary>
    Private Sub SetAllControlDisplayState(state As LibraryEnum.ControlDisplayState)
        For Each thisControl In allControlsList
            Select Case state
                Case LibraryEnum.ControlDisplayState.Shown
                    thisControl.Visible = True
                Case LibraryEnum.ControlDisplayState.Hidden
                    thisControl.Visible = False
            End Select
        Next
    End Sub

    Private Sub OnSetUpdateFile()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)
        RefreshUI()
    End Sub

    Private Sub OnSetModifyFile()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)
        RefreshTableWithModifyFile()
    End Sub

    ''' <summary>
    ''' ParseData runs before the grids are built, since both grids read the dataset's parsed
    ''' channel and country data. Clearing the flag forces the settings grid to be rebuilt for the
    ''' new dataset.
    ''' </summary>
    Private Sub OnSetDeviceDataset()
        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)

        _deviceDataset.ParseData()

        _cctSettingsLoaded = False
        RefreshTableWithDeviceDataset()
    End Sub

    Public Sub RefreshUI()
        RefreshTable()
    End Sub

    Public Sub RefreshTableWithDeviceDataset()
        RefreshCCTPreviewTable()

        ' The flag is reset each time a device dataset is set, so the settings grid is filled once
        ' per dataset. Rebuilds after an edit refresh the preview but not the settings.
        If Not _cctSettingsLoaded Then
            RefreshCCTSettingsTable()
            _cctSettingsLoaded = True
        End If
    End Sub

    ''' <summary>
    ''' The grid is cleared first, and this runs once per device dataset (see the flag in the
    ''' caller).
    ''' </summary>
    Private Sub RefreshCCTSettingsTable()
        ' Each row's Tag holds the country code string. CellEndEdit passes it back with CStr to
        ' identify the entry to change.
        dgvccTalkSettings.Rows.Clear()
        Dim cctDataPos As Integer = 0
        For Each dbData As DatasetData.CCTData In _deviceDataset.DatasetData.CCTalkData
            Dim dataRow As New DataGridViewRow
            dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = dbData.Country})
            dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = dbData.Multiplier})
            dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = dbData.Decimals})
            dataRow.Tag = dbData.Country
            dgvccTalkSettings.Rows.Add(dataRow)
            cctDataPos += 1
        Next
    End Sub

    ''' <summary>
    ''' Channels whose ccTalk string starts with a null character or a space are treated as empty
    ''' slots and get no row.
    ''' </summary>
    Private Sub RefreshCCTPreviewTable()
        dgvccTalkPreview.Rows.Clear()
        For Each channelData As ChannelData In _deviceDataset.ChannelData
            Dim cctString As String = channelData.GetCCTString
            If Not (cctString.StartsWith(Chr(0), StringComparison.Ordinal) Or cctString.StartsWith(" ")) Then
                Dim dataRow As New DataGridViewRow
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = String.Format("Channel {0}", channelData.Channel)})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = channelData.CCTDenomination})

                'Check through all existing DB entries and match with file data.
                Dim relevantData As DatasetData.CCTData = Nothing
                ' The first dataset entry whose Country equals the channel's country is used.
                For Each dbData In _deviceDataset.DatasetData.CCTalkData
                    If dbData.Country = channelData.CCTCountry Then
                        relevantData = dbData
                        Exit For
                    End If
                Next

                ' A channel with no matching country entry is left out of the preview entirely,
                ' unlike the file paths, which fall back to multiplier 1.
                If Not relevantData Is Nothing Then
                    Dim realValue As UInt32 = _deviceDataset.GetCCTRealValue(channelData, relevantData)
                    ' The format is "#0." followed by one "0" per decimal place; for example, 2
                    ' decimals gives "#0.00". With 0 decimals, "#0." shows no decimal point,
                    ' because no digit placeholder follows it.
                    Dim valString As New StringBuilder("#0.")
                    For decimalPos As Integer = 0 To relevantData.Decimals - 1
                        valString.Append("0")
                    Next
                    dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = realValue.ToString(valString.ToString)})
                    dgvccTalkPreview.Rows.Add(dataRow)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The temp file is reloaded first, so this shows what is stored there rather than any unsaved
    ''' in-memory edits. Both grids are rebuilt from scratch.
    ''' </summary>
    Public Sub RefreshTableWithModifyFile()
        _modifyFile.LoadDataFromTempFile()

        dgvccTalkPreview.Rows.Clear()
        dgvccTalkSettings.Rows.Clear()

        ' There are 16 channel slots, indexed 0 to 15 and shown to the user as Channel 1 to 16.
        For channel As Integer = 0 To 15
            If Not (_modifyFile.ccTalkCurrencyStrings(channel).StartsWith(Chr(0), StringComparison.Ordinal) Or _modifyFile.ccTalkCurrencyStrings(channel).StartsWith(" ")) Then
                Dim dataRow As New DataGridViewRow
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = "Channel " & channel + 1})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _modifyFile.ccTalkCurrencyStrings(channel)})

                ' A non-empty currency string must be at least 6 characters: two for the country,
                ' then four for the value. Val reads leading digits, so "EU0050A" gives "EU" and
                ' 50.
                Dim countryStr As String = _modifyFile.ccTalkCurrencyStrings(channel).Substring(0, 2)
                Dim currValue As UInt32 = CUInt(Val(_modifyFile.ccTalkCurrencyStrings(channel).Substring(2, 4)))
                Dim multiValue As UInt16 = 1
                Dim decimalValue As Byte = 0
                Dim countryFound As Boolean = False
                Dim countryPosition As Integer = 0
                ' Every index is searched. A code with no match keeps multiplier
                ' 1 and 0 decimals.
                For countryChecks As Integer = 0 To _modifyFile.ccTalkCountries.Length - 1
                    If countryStr = _modifyFile.ccTalkCountries(countryChecks) Then
                        countryFound = True
                        countryPosition = countryChecks
                        Exit For
                    End If
                Next
                If countryFound = True Then
                    multiValue = _modifyFile.ccTalkDenominationMultis(countryPosition)
                    decimalValue = _modifyFile.ccTalkDecimalPlaces(countryPosition)
                End If
                'For the 3 non-value channels (ID,timeout,Security) Val returns 0

                Dim realValue As Double = (currValue * multiValue) / (10 ^ decimalValue)
                Dim decimalsString As New Text.StringBuilder("#0.")
                For decimalDigit As Integer = 0 To decimalValue - 1
                    decimalsString.Append("0")
                Next
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = realValue.ToString(decimalsString.ToString)})
                dgvccTalkPreview.Rows.Add(dataRow)
            End If
        Next

        ' Country slots that start with a null character or a space are skipped, the same way
        ' empty channels are.
        For countryPos As Integer = 0 To _modifyFile.ccTalkCountries.Length - 1
            If Not (_modifyFile.ccTalkCountries(countryPos).StartsWith(Chr(0), StringComparison.Ordinal) Or _modifyFile.ccTalkCountries(countryPos).StartsWith(" ")) Then
                Dim dataRow As New DataGridViewRow
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _modifyFile.ccTalkCountries(countryPos)})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _modifyFile.ccTalkDenominationMultis(countryPos)})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _modifyFile.ccTalkDecimalPlaces(countryPos)})
                ' Here the Tag is the array index, not the country code. CellEndEdit converts it
                ' with CByte, so the index must fit in a Byte.
                dataRow.Tag = countryPos
                dgvccTalkSettings.Rows.Add(dataRow)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same logic as RefreshTableWithModifyFile, applied to the UpdateFile. Its temp file is
    ''' reloaded before the grids are rebuilt.
    ''' </summary>
    Private Sub RefreshTable()
        'Parse the data from the file.
        _updateFile.LoadDataFromTempFile()

        dgvccTalkPreview.Rows.Clear()
        dgvccTalkSettings.Rows.Clear()

        For channel As Integer = 0 To 15
            If Not (_updateFile.ccTalkCurrencyStrings(channel).StartsWith(Chr(0), StringComparison.Ordinal) Or _updateFile.ccTalkCurrencyStrings(channel).StartsWith(" ")) Then
                Dim dataRow As New DataGridViewRow
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = "Channel " & channel + 1})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _updateFile.ccTalkCurrencyStrings(channel)})

                Dim countryStr As String = _updateFile.ccTalkCurrencyStrings(channel).Substring(0, 2)
                Dim currValue As UInt32 = CUInt(Val(_updateFile.ccTalkCurrencyStrings(channel).Substring(2, 4)))
                Dim multiValue As UInt16 = 1
                Dim decimalValue As Byte = 0
                Dim countryFound As Boolean = False
                Dim countryPosition As Integer = 0
                For countryChecks As Integer = 0 To _updateFile.ccTalkCountries.Length - 1
                    If countryStr = _updateFile.ccTalkCountries(countryChecks) Then
                        countryFound = True
                        countryPosition = countryChecks
                        Exit For
                    End If
                Next
                If countryFound = True Then
                    multiValue = _updateFile.ccTalkDenominationMultis(countryPosition)
                    decimalValue = _updateFile.ccTalkDecimalPlaces(countryPosition)
                End If
                'For the 3 non-value channels (ID,timeout,Security) Val returns 0

                Dim realValue As Double = (currValue * multiValue) / (10 ^ decimalValue)
                Dim decimalsString As New Text.StringBuilder("#0.")
                For decimalDigit As Integer = 0 To decimalValue - 1
                    decimalsString.Append("0")
                Next
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = realValue.ToString(decimalsString.ToString)})
                dgvccTalkPreview.Rows.Add(dataRow)
            End If
        Next

        For countryPos As Integer = 0 To _updateFile.ccTalkCountries.Length - 1
            If Not (_updateFile.ccTalkCountries(countryPos).StartsWith(Chr(0), StringComparison.Ordinal) Or _updateFile.ccTalkCountries(countryPos).StartsWith(" ")) Then
                Dim dataRow As New DataGridViewRow
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _updateFile.ccTalkCountries(countryPos)})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _updateFile.ccTalkDenominationMultis(countryPos)})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = _updateFile.ccTalkDecimalPlaces(countryPos)})
                dataRow.Tag = countryPos
                dgvccTalkSettings.Rows.Add(dataRow)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds only the preview after a settings edit. A device dataset takes priority and goes
    ''' through its own refresh, where the loaded flag keeps the settings grid untouched.
    ''' </summary>
    Private Sub ReorganiseccTalkChannels()
        If Not _deviceDataset Is Nothing Then
            RefreshTableWithDeviceDataset()
            Exit Sub
        End If

        ' The settings grid is not cleared, so the cell just edited keeps its value.
        dgvccTalkPreview.Rows.Clear()

        ' The variable is typed Object so one loop can serve either file type through late
        ' binding. UpdateFile wins when both are set. No temp file is reloaded here, so the values
        ' changed in memory by CellEndEdit are the ones shown.
        Dim updateOrModify As Object = Nothing
        If Not IsNothing(UpdateFile) Then
            updateOrModify = UpdateFile
        Else
            updateOrModify = ModifyFile
        End If

        For channel As Integer = 0 To 15
            If Not (updateOrModify.ccTalkCurrencyStrings(channel).StartsWith(Chr(0), StringComparison.Ordinal) Or updateOrModify.ccTalkCurrencyStrings(channel).StartsWith(" ")) Then
                Dim dataRow As New DataGridViewRow
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = "Channel " & channel + 1})
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = updateOrModify.ccTalkCurrencyStrings(channel)})

                Dim countryStr As String = updateOrModify.ccTalkCurrencyStrings(channel).Substring(0, 2)
                Dim currValue As UInt32 = CUInt(Val(updateOrModify.ccTalkCurrencyStrings(channel).Substring(2, 4)))
                Dim multiValue As UInt16 = 1
                Dim decimalValue As Byte = 0
                Dim countryFound As Boolean = False
                Dim countryPosition As Integer = 0
                For countryChecks As Integer = 0 To updateOrModify.ccTalkCountries.Length - 1
                    If countryStr = updateOrModify.ccTalkCountries(countryChecks) Then
                        countryFound = True
                        countryPosition = countryChecks
                        Exit For
                    End If
                Next
                If countryFound = True Then
                    multiValue = updateOrModify.ccTalkDenominationMultis(countryPosition)
                    decimalValue = updateOrModify.ccTalkDecimalPlaces(countryPosition)
                End If
                'For the 3 non-value channels (ID,timeout,Security) Val returns 0

                Dim realValue As Double = (currValue * multiValue) / (10 ^ decimalValue)
                Dim decimalsString As New Text.StringBuilder("#0.")
                For decimalDigit As Integer = 0 To decimalValue - 1
                    decimalsString.Append("0")
                Next
                dataRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = realValue.ToString(decimalsString.ToString)})
                dgvccTalkPreview.Rows.Add(dataRow)
            End If
        Next

        'Temporarily stabilise the ccTalk display
        Dim availableInterfaces As List(Of String) = updateOrModify.Interfaces
        ' The selection is cleared in both grids only when the file lists none of these interface
        ' codes.
        If Not (availableInterfaces.Contains("CCT") Or _
            availableInterfaces.Contains("CC1") Or _
            availableInterfaces.Contains("CC4") Or _
            availableInterfaces.Contains("CC5") Or _
            availableInterfaces.Contains("CC6")) Then
            dgvccTalkSettings.ClearSelection()
            dgvccTalkPreview.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Fields are cleared directly rather than through the properties, so no handler runs and the
    ''' grids and control visibility stay as they were.
    ''' </summary>
    Public Sub ClearItem()
        _updateFile = Nothing
        _modifyFile = Nothing
        _deviceDataset = Nothing
    End Sub

    ''' <summary>
    ''' Multiplier input (column 1) must parse as a UInt16, from 0 to 65535. Decimal-places input
    ''' (column 2) must parse as a Byte, from 0 to 255.
    ''' </summary>
    Private Sub ccTalkSettingsDataGridView_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgvccTalkSettings.CellValidating
        'check range vals too
        If e.ColumnIndex = 1 And (Not IsNothing(dgvccTalkSettings.EditingControl)) Then
            Dim tempVal As UInt16 = 0
            If Not UInt16.TryParse(dgvccTalkSettings.EditingControl.Text, tempVal) Then
                MessageBox.Show(Me, "Multiplier value entered is out of range." & Environment.NewLine & "Please enter a new value!", "Out of range value", MessageBoxButtons.OK)
                ' The event is not cancelled. Instead the editor text is reset to the cell's
                ' stored value, so ending the edit commits the old value and the Parse calls in
                ' CellEndEdit get valid text.
                dgvccTalkSettings.EditingControl.Text = dgvccTalkSettings.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If
        ElseIf e.ColumnIndex = 2 And (Not IsNothing(dgvccTalkSettings.EditingControl)) Then
            Dim tempVal As Byte = 0
            If Not Byte.TryParse(dgvccTalkSettings.EditingControl.Text, tempVal) Then
                MessageBox.Show(Me, "Decimal place entered is out of range." & Environment.NewLine & " Please enter a new value!", "Out of range value", MessageBoxButtons.OK)
                dgvccTalkSettings.EditingControl.Text = dgvccTalkSettings.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the multiplier and decimal-places columns write back; edits to column 0 change nothing.
    ''' The source order here is UpdateFile, then device dataset, then ModifyFile, while
    ''' ReorganiseccTalkChannels checks the dataset first.
    ''' </summary>
    Private Sub ccTalkSettingsDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvccTalkSettings.CellEndEdit
        If e.ColumnIndex = 1 Then
            Dim thisCell As DataGridViewCell = dgvccTalkSettings.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If Not _updateFile Is Nothing Then
                ' The file sources are addressed by country index (Tag as Byte), and the dataset
                ' by country code (Tag as String). This matches how each refresh set the row Tag.
                UpdateFile.ChangeccTalkMulti(CByte(thisCell.OwningRow.Tag), UInt16.Parse(thisCell.Value))
            ElseIf Not _deviceDataset Is Nothing Then
                _deviceDataset.ChangeCCTMultiplier(CStr(thisCell.OwningRow.Tag), UInt16.Parse(thisCell.Value))
            Else
                ModifyFile.ChangeccTalkMulti(CByte(thisCell.OwningRow.Tag), UInt16.Parse(thisCell.Value))
            End If

            ReorganiseccTalkChannels()
        ElseIf e.ColumnIndex = 2 Then
            Dim thisCell As DataGridViewCell = dgvccTalkSettings.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If Not _updateFile Is Nothing Then
                UpdateFile.ChangeccTalkDecimals(CByte(thisCell.OwningRow.Tag), Byte.Parse(thisCell.Value))
            ElseIf Not _deviceDataset Is Nothing Then
                ' The dataset's decimals setter is given a UInt16, while the file setters are
                ' given a Byte. Validation has already limited the text to the Byte range.
                _deviceDataset.ChangeccTalkDecimals(CStr(thisCell.OwningRow.Tag), UInt16.Parse(thisCell.Value))
            Else
                ModifyFile.ChangeccTalkDecimals(CByte(thisCell.OwningRow.Tag), Byte.Parse(thisCell.Value))
            End If

            ' After the change is stored, the preview is rebuilt so each channel's real value
            ' reflects the new decimal places.
            ReorganiseccTalkChannels()
        End If
    End Sub

End Class

' Shows and edits the channel table of an SSP configuration held in one of three sources: an
' update file, a modify file or an on-device dataset. Setting a source's property shows the form's
' controls and fills the grid dgvSSPChans from that source. Each row has six cells (channel combo,
' country code, scaled value, denomination, pulses, inhibit combo), and its Tag keys the channel
' in the source: a zero-based index for both file types, a one-based channel number for the
' dataset. Edit handlers validate grid cells and the multiplier and pulse text boxes, then pass
' each change to the update file if set, else the dataset, else the modify file. Text boxes and
' grid cells save their value in _tempData on entry so a rejected edit can be put back.
Imports SSPValManagerLogic
Imports SSPValManagerLogic.LogicResources
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Public Class frmSSPData
    Private _updateFile As ZALTARO_BLL.UpdateFile
    Private _modifyFile As ZALTARO_BLL.ModifyFile
    Private _deviceDataset As ZALTARO_BLL.OnDeviceDataset
    Private _allowModify As Boolean
    ''' <summary>
    ''' Value a text box or grid cell held when it was entered; the Leave and CellEndEdit handlers
    ''' write it back when a new value is rejected.
    ''' </summary>
    Private _tempData As Object
    ''' <summary>
    ''' Top-level controls shown or hidden together by SetAllControlDisplayState; controls tagged
    ''' "SPECIAL" are left out and keep their own visibility.
    ''' </summary>
    Private allControlsList As List(Of Control)


    Public Sub New()
        MyBase.New()

        InitializeComponent()
        ' Not a top-level window, so the form can be placed inside another container like an
        ' ordinary control.
        Me.TopLevel = False

        allControlsList = New List(Of Control)

        ' Walks only the form's direct children; nested controls follow the visibility of their
        ' parent.
        For Each con As Control In Me.Controls
            If con.Tag <> "SPECIAL" Then allControlsList.Add(con)
        Next


    End Sub

    Public Property DeviceDataset() As ZALTARO_BLL.OnDeviceDataset
        Get
            Return Me._deviceDataset
        End Get
        Set(ByVal value As ZALTARO_BLL.OnDeviceDataset)

            Me._deviceDataset = value

            ' Rows are appended to whatever the grid already holds; ClearItem empties it before a
            ' new source is loaded.
            OnSetDeviceDataset()
        End Set
    End Property

    Public Property ModifyFile() As ZALTARO_BLL.ModifyFile
        Get
            Return Me._modifyFile
        End Get
        Set(ByVal value As ZALTARO_BLL.ModifyFile)
            Me._modifyFile = value
            OnSetModifyFile()
        End Set
    End Property

    ''' <summary>
    ''' The setter locks or unlocks the rows that already exist, so set it after assigning a source.
    ''' </summary>
    Public Property AllowModify() As Boolean
        Get
            Return Me._allowModify
        End Get
        Set(ByVal value As Boolean)
            Me._allowModify = value
            OnSetModify()
        End Set
    End Property

    Public Property UpdateFile() As ZALTARO_BLL.UpdateFile
        Get

            Return Me._updateFile
        End Get

        Set(ByVal value As ZALTARO_BLL.UpdateFile)
            Me._updateFile = value
            OnSetUpdateFile()
        End Set
    End Property

    ''' <summary>
    ''' Only Shown and Hidden change visibility; any other state leaves every control as it is.
    ''' </summary>
    Private Sub SetAllControlDisplayState(state As LibraryEnum.ControlDisplayState)

        For Each control As Control In allControlsList
            Select Case state
                Case LibraryEnum.ControlDisplayState.Shown
                    control.Visible = True
                Case LibraryEnum.ControlDisplayState.Hidden
                    control.Visible = False
            End Select
        Next

    End Sub

    Private Sub OnSetModify()
        ' Set editable cells to be readonly unless modifying is allowed
        txtSSPDenomMulti.Enabled = Me._allowModify

        For Each chanRow As DataGridViewRow In Me.dgvSSPChans.Rows

            For Each chanCell As DataGridViewCell In chanRow.Cells
                ' Cells in columns marked read-only stay read-only in both modes; only the
                ' editable columns follow _allowModify.
                If chanCell.OwningColumn.ReadOnly = False Then
                    chanCell.ReadOnly = Not Me._allowModify
                End If
            Next
        Next

        If Me._allowModify = True Then
            If dgvSSPChans.Rows.Count > 0 Then

                ' Editing starts with the first row selected.
                dgvSSPChans.Rows(0).Selected = True

                ' Each pulse box is selected in turn, leaving txtPulseLow as the last one
                ' selected.
                txtPulseMulti.Select()
                txtPulseHigh.Select()
                txtPulseLow.Select()


                ' A multiplier of zero means extended (bit) mode, where the multiplier box stays
                ' disabled even while editing is allowed.
                Dim sspMultiplier As Integer = 0

                If Not Me._deviceDataset Is Nothing Then
                    sspMultiplier = Me._deviceDataset.DatasetData.SSPMultiplier
                Else
                    ' Declared as Object so SSPDenominationMulti is read late-bound from whichever
                    ' file type is set, the update file taking precedence.
                    Dim extent As Object = New Object

                    If Not IsNothing(Me._updateFile) Then
                        extent = Me._updateFile
                    Else
                        extent = Me._modifyFile
                    End If

                    sspMultiplier = CInt(extent.SSPDenominationMulti)
                End If

                If sspMultiplier = 0 Then txtSSPDenomMulti.Enabled = False

            End If
        Else
            ' In read-only mode no row is left highlighted.
            dgvSSPChans.ClearSelection()
        End If

    End Sub

    ''' <summary>
    ''' Only the update-file path reloads its temporary data before drawing; RefreshTable then
    ''' clears the grid and rebuilds it.
    ''' </summary>
    Private Sub OnSetUpdateFile()

        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)

        ' ReloadFile checks the update file first, so this reloads the file just assigned.
        ReloadFile()

        Me.RefreshTable()
    End Sub

    Private Sub OnSetModifyFile()

        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)
        ' The modify file is drawn as it stands, with no reload.
        Me.RefreshTableWithModifyFile()

    End Sub

    Private Sub OnSetDeviceDataset()

        SetAllControlDisplayState(LibraryEnum.ControlDisplayState.Shown)


        Me.RefreshTableWithDataset()

    End Sub

    ''' <summary>
    ''' Fills the grid from the dataset's ChannelData list, one row per entry, with row Tags holding
    ''' one-based channel numbers. A nonzero SSPMultiplier means byte mode with channels 1 to 16;
    ''' zero means bit mode with channels 1 to 24.
    ''' </summary>
    Public Sub RefreshTableWithDataset()

        ' Once the country column is made read-only here, nothing in this class sets it back.
        If Me._deviceDataset.DatasetData.SSPMultiplier > 0 Then
            CountryCol.ReadOnly = True
            txtSSPDenomMulti.Enabled = True
        Else
            txtSSPDenomMulti.Enabled = False
        End If

        ' initialise list of channels used
        Dim channelsUsed As New List(Of Byte)


        ' If doing Bit Mode, check all channels
        ' If doing Byte mode, only check channels 1-16

        Dim bitMode As Boolean = Me._deviceDataset.DatasetData.SSPMultiplier = 0
        Dim maxChannels As Integer = If(bitMode, 24, 16)

        ' Make list of used channels
        For i = 1 To maxChannels
            ' Channel i counts as used when any ChannelData entry carries that number; numbers
            ' above maxChannels are never counted.
            For Each channel As ZALTARO_BLL.ChannelData In Me._deviceDataset.ChannelData
                If i = channel.Channel Then
                    channelsUsed.Add(i)
                    Exit For
                End If
            Next

        Next

        ' fill rows with data
        For Each chan In Me._deviceDataset.ChannelData
            Dim tempRow As New DataGridViewRow

            ' channel number column
            Dim chanNumberCell As New DataGridViewComboBoxCell()


            ' The combo offers every unused channel plus the row's own, so two rows cannot pick
            ' the same channel. With 16 channels and channels 1 and 3 used, the row for channel 3
            ' lists 2, 3, 4 … 16.
            For i = 1 To maxChannels

                If Not channelsUsed.Contains(i) Then
                    chanNumberCell.Items.Add(CStr(i))
                Else
                    If i = chan.Channel Then
                        chanNumberCell.Items.Add(CStr(i))
                    End If
                End If

            Next


            ' Stored as a string to match the string items, since a combo cell's value has to be
            ' one of its items.
            chanNumberCell.Value = CStr(chan.Channel)
            tempRow.Cells.Add(chanNumberCell)

            Dim tempCountryCell As New DataGridViewTextBoxCell()

            tempCountryCell.Value = chan.Country
            tempRow.Cells.Add(tempCountryCell)

            ' Value column is the denomination scaled by the multiplier in byte mode; e.g.
            ' denomination 5 with multiplier 100 shows 500. In bit mode it equals the
            ' denomination.
            Dim tempDenominationValue As UInteger = chan.Denomination

            If Not bitMode Then tempDenominationValue *= _deviceDataset.DatasetData.SSPMultiplier

            Dim valueCell As New DataGridViewTextBoxCell()

            valueCell.Value = tempDenominationValue
            tempRow.Cells.Add(valueCell)

            Dim denominationCell As New DataGridViewTextBoxCell()

            ' Denomination column keeps the unscaled figure the source stores.
            denominationCell.Value = chan.Denomination
            tempRow.Cells.Add(denominationCell)

            Dim pulseCell As New DataGridViewTextBoxCell()

            pulseCell.Value = chan.Pulses
            tempRow.Cells.Add(pulseCell)

            Dim inhibitComboCell As New DataGridViewComboBoxCell()

            inhibitComboCell.Items.Add("Enable Channel")
            inhibitComboCell.Items.Add("Disable Channel")

            inhibitComboCell.Value = If(chan.Inhibited, "Disable Channel", "Enable Channel")
            ' The inhibit cell's Tag carries the same channel key passed to ChangeChannelInhibit.
            inhibitComboCell.Tag = chan.Channel
            tempRow.Cells.Add(inhibitComboCell)

            ' Row Tag is the one-based channel number that every dataset Change call receives.
            tempRow.Tag = chan.Channel

            Me.dgvSSPChans.Rows.Add(tempRow)
        Next

        ' Set multiplier and pulses
        If Me._deviceDataset.DatasetData.SSPMultiplier <> 0 Then
            txtSSPDenomMulti.Text = Me._deviceDataset.DatasetData.SSPMultiplier
        Else
            ' This text is not a number, so the TextChanged handler's call to UpdateDenomination
            ' falls back to a multiplier of 1 and the value column matches the denomination.
            txtSSPDenomMulti.Text = "Extend"
        End If

        txtPulseHigh.Text = Me._deviceDataset.DatasetData.HighPulse
        txtPulseLow.Text = Me._deviceDataset.DatasetData.LowPulse
        txtPulseMulti.Text = Me._deviceDataset.DatasetData.PulseMultiplier


    End Sub

    ''' <summary>
    ''' Adds one row for each index with a denomination above zero; row Tags are zero-based indexes
    ''' and the channel combo shows index + 1.
    ''' </summary>
    Public Sub RefreshTableWithModifyFile()

        ' The numeric multiplier is used as a Boolean here: any nonzero value counts as True.
        If Me._modifyFile.SSPDenominationMulti Then
            CountryCol.ReadOnly = True
            txtSSPDenomMulti.Enabled = True
        Else
            txtSSPDenomMulti.Enabled = False
        End If
        ' initialise list of channels used
        Dim channelsUsed As New List(Of Byte)
        ' The modify file holds 16 channels in either mode, and the combo below lists 1 to 16.
        Dim maxchans As Integer = Me._modifyFile.ChannelSSPDenominations.Length

        ' Make list of used channels
        For i = 0 To maxchans - 1

            ' channelsUsed holds zero-based indexes here, which is why the combo loop below
            ' compares j - 1.
            If Me._modifyFile.ChannelSSPDenominations(i) > 0 Then

                channelsUsed.Add(i)
            End If
        Next

        ' fill rows with data
        For i = 0 To maxchans - 1

            If Me._modifyFile.ChannelSSPDenominations(i) > 0 Then

                Dim tempRow As New DataGridViewRow

                ' channel number column
                Dim chanNumberCell As New DataGridViewComboBoxCell()


                ' With indexes 0 and 2 used, the row for index 2 lists "2", "3", "4" … "16".
                For j = 1 To 16

                    If Not channelsUsed.Contains(j - 1) Then
                        chanNumberCell.Items.Add(j.ToString)
                    Else
                        If j - 1 = i Then
                            chanNumberCell.Items.Add(j.ToString)
                        End If
                    End If

                Next


                chanNumberCell.Value = (i + 1).ToString


                tempRow.Cells.Add(chanNumberCell)

                Dim tempCountryCell As New DataGridViewTextBoxCell()

                tempCountryCell.Value = Me._modifyFile.ChannelCountryCodes(i)
                tempRow.Cells.Add(tempCountryCell)

                ' Held in a Long so the product with a multiplier up to 16777215 is computed in 64
                ' bits.
                Dim tempDenominationValue As Long = Me._modifyFile.ChannelSSPDenominations(i)

                If Me._modifyFile.SSPDenominationMulti > 0 Then
                    tempDenominationValue = tempDenominationValue * Me._modifyFile.SSPDenominationMulti
                End If

                Dim valueCell As New DataGridViewTextBoxCell()

                valueCell.Value = tempDenominationValue
                tempRow.Cells.Add(valueCell)

                Dim denominationCell As New DataGridViewTextBoxCell()

                denominationCell.Value = Me._modifyFile.ChannelSSPDenominations(i)
                tempRow.Cells.Add(denominationCell)

                Dim pulseCell As New DataGridViewTextBoxCell()

                pulseCell.Value = Me._modifyFile.ChannelPulses(i)
                tempRow.Cells.Add(pulseCell)

                Dim inhibitComboCell As New DataGridViewComboBoxCell()

                inhibitComboCell.Items.Add("Enable Channel")
                inhibitComboCell.Items.Add("Disable Channel")

                ' An inhibit setting of 0 means enabled; any other value shows as disabled.
                inhibitComboCell.Value = If(Me._modifyFile.ChannelInhibitSettings(i) = 0, "Enable Channel", "Disable Channel")
                inhibitComboCell.Tag = i
                tempRow.Cells.Add(inhibitComboCell)

                ' Zero-based index; ChangeChannelComboSelection and the Change calls use it to
                ' address the file's arrays.
                tempRow.Tag = i

                Me.dgvSSPChans.Rows.Add(tempRow)
            End If
        Next
        ' Set multiplier and pulses
        If Me._modifyFile.SSPDenominationMulti <> 0 Then
            txtSSPDenomMulti.Text = Me._modifyFile.SSPDenominationMulti
        Else
            txtSSPDenomMulti.Text = "Extended"
        End If

        txtPulseHigh.Text = Me._modifyFile.HighPulse
        txtPulseLow.Text = Me._modifyFile.LowPulse
        txtPulseMulti.Text = Me._modifyFile.MultiPulse
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the update file with the same row layout as
    ''' RefreshTableWithModifyFile, clearing existing rows first.
    ''' </summary>
    Private Sub RefreshTable()

        If Me._updateFile.SSPDenominationMulti Then
            CountryCol.ReadOnly = True
            txtSSPDenomMulti.Enabled = True
        Else
            txtSSPDenomMulti.Enabled = False
        End If
        ' initialise list of channels used
        Dim channelsUsed As New List(Of Byte)

        ' Make list of used channels
        For i = 0 To 15

            ' Only the first 16 entries are checked when building the used list.
            If Me._updateFile.ChannelSSPDenominations(i) > 0 Then

                channelsUsed.Add(i)
            End If
        Next

        ' clear data
        dgvSSPChans.Rows.Clear()

        ' fill rows with data
        Dim MaxChanNum As Byte = Me._updateFile.ChannelCountryCodes.Count

        For i = 0 To MaxChanNum - 1

            If Me._updateFile.ChannelSSPDenominations(i) > 0 Then

                Dim tempRow As New DataGridViewRow

                ' channel number column
                Dim chanNumberCell As New DataGridViewComboBoxCell()


                For j = 1 To MaxChanNum

                    If Not channelsUsed.Contains(j - 1) Then
                        chanNumberCell.Items.Add(j.ToString)
                    Else
                        If j - 1 = i Then
                            chanNumberCell.Items.Add(j.ToString)
                        End If
                    End If

                Next


                chanNumberCell.Value = (i + 1).ToString


                tempRow.Cells.Add(chanNumberCell)

                Dim tempCountryCell As New DataGridViewTextBoxCell()

                tempCountryCell.Value = Me._updateFile.ChannelCountryCodes(i)
                tempRow.Cells.Add(tempCountryCell)

                Dim tempDenominationValue As Long = Me._updateFile.ChannelSSPDenominations(i)

                If Me._updateFile.SSPDenominationMulti > 0 Then
                    tempDenominationValue = tempDenominationValue * Me._updateFile.SSPDenominationMulti
                End If

                Dim valueCell As New DataGridViewTextBoxCell()

                valueCell.Value = tempDenominationValue
                tempRow.Cells.Add(valueCell)

                Dim denominationCell As New DataGridViewTextBoxCell()

                denominationCell.Value = Me._updateFile.ChannelSSPDenominations(i)
                tempRow.Cells.Add(denominationCell)

                Dim pulseCell As New DataGridViewTextBoxCell()

                pulseCell.Value = Me._updateFile.ChannelPulses(i)
                tempRow.Cells.Add(pulseCell)

                Dim inhibitComboCell As New DataGridViewComboBoxCell()

                inhibitComboCell.Items.Add("Enable Channel")
                inhibitComboCell.Items.Add("Disable Channel")

                inhibitComboCell.Value = If(Me._updateFile.ChannelInhibitSettings(i) = 0, "Enable Channel", "Disable Channel")
                inhibitComboCell.Tag = i
                tempRow.Cells.Add(inhibitComboCell)

                tempRow.Tag = i

                Me.dgvSSPChans.Rows.Add(tempRow)
            End If
        Next

        ' Set multiplier and pulses
        If Me._updateFile.SSPDenominationMulti <> 0 Then
            txtSSPDenomMulti.Text = Me._updateFile.SSPDenominationMulti
        Else
            txtSSPDenomMulti.Text = "Extended"
        End If

        txtPulseHigh.Text = Me._updateFile.HighPulse
        txtPulseLow.Text = Me._updateFile.LowPulse
        txtPulseMulti.Text = Me._updateFile.MultiPulse
    End Sub

    ''' <summary>
    ''' Runs from CurrentCellDirtyStateChanged before the edit is committed, so the editing
    ''' control's text is the new choice while the row Tag still holds the old key.
    ''' </summary>
    Private Sub ChangeChannelComboSelection(ByVal p_RowIndex As Integer)
        ' Called when the channel combo box is clicked - looks for the row index of the clicked object
        If Not IsNothing(Me.dgvSSPChans.EditingControl) Then
            Dim tempCombo As DataGridViewComboBoxCell = Me.dgvSSPChans.Rows(p_RowIndex).Cells(0)

            ' The choice is turned into the source's key before comparing: the dataset uses the
            ' number as is, the files subtract 1. For an update file row with Tag 2, choosing "5"
            ' gives 4, which differs, so positions 2 and 4 are swapped and the Tag becomes "4".
            If tempCombo.OwningRow.Tag <> (Val(dgvSSPChans.EditingControl.Text) - If(IsNothing(Me._updateFile) AndAlso Not IsNothing(Me._deviceDataset), 0, 1)) Then

                If Not IsNothing(Me._updateFile) Then
                    Me.UpdateFile.SwapChannelPositions(tempCombo.OwningRow.Tag, Val(dgvSSPChans.EditingControl.Text) - 1)
                    ' The Tag is stored as a string from here on; later comparisons with numbers
                    ' rely on VB's loose conversion.
                    tempCombo.OwningRow.Tag = CStr(Val(dgvSSPChans.EditingControl.Text) - 1)
                ElseIf Not IsNothing(Me._deviceDataset) Then
                    Me._deviceDataset.SwapChannels(tempCombo.OwningRow.Tag, CByte(Val(dgvSSPChans.EditingControl.Text)))
                    tempCombo.OwningRow.Tag = CStr(Val(dgvSSPChans.EditingControl.Text))
                Else
                    Me.ModifyFile.SwapChannelPositions(tempCombo.OwningRow.Tag, Val(dgvSSPChans.EditingControl.Text) - 1)
                    tempCombo.OwningRow.Tag = CStr(Val(dgvSSPChans.EditingControl.Text) - 1)

                End If
                tempCombo.Value = CStr(Val(dgvSSPChans.EditingControl.Text))

                ' The used set has changed, so every row's combo items are rebuilt.
                Me.RedoChannelSelectOptions()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns zero-based indexes with a nonzero denomination for the files (first 16 only), or
    ''' one-based channel numbers up to SSPChannels for the dataset, matching how
    ''' RedoChannelSelectOptions compares them.
    ''' </summary>
    Private Function GetChannelsUsed() As List(Of Byte)
        ' Make list of used channels
        Dim channelsUsed As New List(Of Byte)


        If Not IsNothing(Me._updateFile) Then
            For i = 0 To 15
                If Me.UpdateFile.ChannelSSPDenominations(i) > 0 Then
                    channelsUsed.Add(i)
                End If
            Next

        ElseIf Not IsNothing(Me._deviceDataset) Then

            For i = 1 To Me._deviceDataset.DatasetData.SSPChannels
                For Each channel As ZALTARO_BLL.ChannelData In Me._deviceDataset.ChannelData
                    If i = channel.Channel Then
                        channelsUsed.Add(i)
                        Exit For
                    End If
                Next

            Next
        Else
            For i = 0 To 15
                If Me.ModifyFile.ChannelSSPDenominations(i) > 0 Then
                    channelsUsed.Add(i)
                End If
            Next
        End If

        Return channelsUsed
    End Function

    ''' <summary>
    ''' Rebuilds each row's channel combo from the current used set, keeping the row's own channel
    ''' available and its shown value unchanged.
    ''' </summary>
    Private Sub RedoChannelSelectOptions()

        Dim channelsUsed = GetChannelsUsed()

        For i = 0 To dgvSSPChans.Rows.Count - 1
            Dim dropDownCell As DataGridViewComboBoxCell = Me.dgvSSPChans.Rows(i).Cells(0)
            Dim tempString = dropDownCell.Value.ToString

            ' The value is cleared before the items so the cell never holds a value missing from
            ' its item list; it is restored once the new items are in place.
            dropDownCell.Value = Nothing
            dropDownCell.Items.Clear()

            If Not IsNothing(Me._deviceDataset) Then

                ' Dataset numbering is one-based, with 24 choices in bit mode and 16 in byte mode.
                For j = 1 To If(Me._deviceDataset.DatasetData.SSPMultiplier = 0, 24, 16)
                    If Not channelsUsed.Contains(j) Then
                        dropDownCell.Items.Add(CStr(j))
                    ElseIf j = Me.dgvSSPChans.Rows(i).Tag Then
                        dropDownCell.Items.Add(CStr(j))
                    End If
                Next

            Else

                ' File channels are zero-based indexes, so j - 1 is compared with the used set and
                ' the row Tag.
                For j = 1 To 16

                    If Not channelsUsed.Contains(j - 1) Then
                        dropDownCell.Items.Add(j.ToString)
                    ElseIf j - 1 = Me.dgvSSPChans.Rows(i).Tag Then
                        dropDownCell.Items.Add(j.ToString)
                    End If

                Next
            End If
            dropDownCell.Value = tempString

        Next

    End Sub

    ''' <summary>
    ''' bIsInhib is True when the inhibit cell reads "Enable Channel". The update file and the
    ''' dataset receive Not bIsInhib; the modify file receives bIsInhib.
    ''' </summary>
    Private Sub ChangeInhibitComboSelection(ByVal p_RowIndex As Integer)
        ' Called when the inhibit box is clicked - looks for the row index of the clicked object

        Dim bIsInhib As Boolean = (Me.dgvSSPChans.Rows(p_RowIndex).Cells(5).Value = "Enable Channel")

        If Not IsNothing(Me.UpdateFile) Then
            Me.UpdateFile.ChangeChannelInhibit(Me.dgvSSPChans.Rows(p_RowIndex).Cells(5).Tag, Not bIsInhib)
        ElseIf Not IsNothing(Me._deviceDataset) Then
            Me._deviceDataset.ChangeChannelInhibit(Me.dgvSSPChans.Rows(p_RowIndex).Cells(5).Tag, Not bIsInhib)
        Else
            Me.ModifyFile.ChangeChannelInhibit(Me.dgvSSPChans.Rows(p_RowIndex).Cells(5).Tag, bIsInhib)
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the value column as source denomination times the multiplier text. Text that does
    ''' not convert, such as "Extended" or an empty box, leaves the multiplier at 1; e.g. "10" with
    ''' denomination 25 shows "250".
    ''' </summary>
    Private Sub UpdateDenomination(ByVal multiplier As String)
        Dim multiInt = 1

        Try
            multiInt = Convert.ToInt32(multiplier)
        Catch ex As Exception

        End Try

        ' update all denomination values shown in dgv
        For Each row As DataGridViewRow In dgvSSPChans.Rows
            ' The channel combo value is a string such as "3", converted here; the file sources
            ' index their arrays with channelNum - 1.
            Dim channelNum As Integer = row.Cells(0).Value
            Dim chanDenom As UInteger = 0
            Dim tempDenomination As String = ""

            If Not IsNothing(Me.UpdateFile) Then
                chanDenom = _updateFile.ChannelSSPDenominations(channelNum - 1)
            ElseIf Not IsNothing(Me.DeviceDataset) Then
                chanDenom = _deviceDataset.GetChannelData(CByte(channelNum)).Denomination
            Else
                chanDenom = _modifyFile.ChannelSSPDenominations(channelNum - 1)
            End If

            ' UInteger times Integer widens to Long in VB, so the product does not overflow before
            ' it is turned into text.
            tempDenomination = CStr(chanDenom * multiInt)

            row.Cells(2).Value = tempDenomination
        Next

    End Sub

    ''' <summary>
    ''' Loads the current source's stored data into memory, checking the update file first, then the
    ''' dataset, then the modify file.
    ''' </summary>
    Private Sub ReloadFile()

        'read file into app so we can modify the individual bits

        If Not IsNothing(Me.UpdateFile) Then
            Me._updateFile.LoadDataFromTempFile()
        ElseIf Not IsNothing(Me._deviceDataset) Then
            Me._deviceDataset.ParseData()
        Else
            Me._modifyFile.LoadDataFromTempFile()
        End If
    End Sub
    ''' <summary>
    ''' Drops all three sources and empties the grid so the next source assigned starts from an
    ''' empty table.
    ''' </summary>
    Public Sub ClearItem()
        Me._updateFile = Nothing
        Me._modifyFile = Nothing
        Me._deviceDataset = Nothing
        ClearDataGridView()
    End Sub

    Private Sub ClearDataGridView()
        Me.dgvSSPChans.Rows.Clear()
    End Sub

    Public Sub form_onClosing(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosing
        dgvSSPChans.Rows.Clear()

    End Sub

#Region "DATAGRID EVENTS"

    ''' <summary>
    ''' Invalid input is not cancelled; instead the editor's text is replaced with the cell's stored
    ''' value, so the edit ends with the old value.
    ''' </summary>
    Private Sub SSPChansDataGridView_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles dgvSSPChans.CellValidating

        ' VALIDATE CHANNEL NAME
        If e.ColumnIndex = 1 And Not IsNothing(Me.dgvSSPChans.EditingControl) Then
            ' temp object
            Dim tempRegex As New Regex("[^A-Z0-9]")

            ' Regex inc pattern to match all characters except letters and numbers
            ' Check that text does not match
            If tempRegex.IsMatch(dgvSSPChans.EditingControl.Text) Or Not dgvSSPChans.EditingControl.Text.Length = 3 Then
                ' Country codes must be exactly three characters from A-Z and 0-9; the match is
                ' case-sensitive, so "EUR" is kept and "eur" reverts.
                dgvSSPChans.EditingControl.Text = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If
            ' VALIDATE VALUE
        ElseIf e.ColumnIndex = 3 And Not IsNothing(Me.dgvSSPChans.EditingControl) Then
            ' temp object

            Dim mult = 0

            If Not IsNothing(Me._updateFile) Then
                mult = Me._updateFile.SSPDenominationMulti
            ElseIf Not IsNothing(Me._deviceDataset) Then
                mult = Me._deviceDataset.DatasetData.SSPMultiplier
            Else
                mult = _modifyFile.SSPDenominationMulti
            End If

            ' In extended mode the denomination can be any UInteger; with a multiplier it must fit
            ' in a Byte, 0 to 255.
            If mult = 0 Then
                Dim tempbyte As UInteger = 0

                ' Check that text is a valid value
                If Not UInteger.TryParse(dgvSSPChans.EditingControl.Text, tempbyte) Then
                    dgvSSPChans.EditingControl.Text = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                End If
            Else
                Dim tempbyte As Byte = 0

                ' Check that text is a valid value
                If Not Byte.TryParse(dgvSSPChans.EditingControl.Text, tempbyte) Then
                    dgvSSPChans.EditingControl.Text = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                End If


            End If


            ' VALIDATE PULSES
        ElseIf e.ColumnIndex = 4 And Not IsNothing(Me.dgvSSPChans.EditingControl) Then
            ' temp object
            Dim tempbyte As Byte = 0

            ' Check that text is a valid value
            If Not Byte.TryParse(dgvSSPChans.EditingControl.Text, tempbyte) Then
                ' Pulse counts must fit in a Byte, 0 to 255.
                dgvSSPChans.EditingControl.Text = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
            End If


        End If
    End Sub

    Private Sub SSPChansDataGridView_CellEnter(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSSPChans.CellEnter
        Dim grid = TryCast(sender, DataGridView)

        If Not IsNothing(grid) Then

            If (grid.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewTextBoxColumn)) _
               Or (grid.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewComboBoxColumn)) _
               Then

                ' Saves the value before editing so CellEndEdit can restore it when a zero
                ' denomination is rejected.
                Me._tempData = grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
                ' Editing starts on entry, so one click opens a text or combo editor.
                grid.BeginEdit(False)

            End If
        End If
    End Sub

    Private Sub SSPChansDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSSPChans.CellEndEdit

        If e.ColumnIndex = 1 Then

            Dim tempCell As DataGridViewCell = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If Not IsNothing(Me._updateFile) Then
                Me.UpdateFile.ChangeChannelCCode(tempCell.OwningRow.Tag, tempCell.Value)
            ElseIf Not IsNothing(Me._deviceDataset) Then
                ' Row Tag keys the country change: a channel number for the dataset, an index for
                ' the files.
                Me._deviceDataset.ChangeChannelCountry(tempCell.OwningRow.Tag, tempCell.Value)
            Else
                Me.ModifyFile.ChangeChannelCCode(tempCell.OwningRow.Tag, tempCell.Value)
            End If

        ElseIf e.ColumnIndex = 3 Then
            Dim tempCell As DataGridViewCell = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex)

            ' Zero is refused; the user is told to inhibit the channel instead and the value saved
            ' by CellEnter is written back.
            If CInt(tempCell.Value) = 0 Then
                ' Invoke runs the message box synchronously on the form's thread before the cell
                ' is reset.
                Me.Invoke(New MethodInvoker(Sub()
                                                MessageBox.Show(Me, "Cannot set value to 0. Please inhibit this channel if you do not want to allow it.", "Cannot set to 0", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            End Sub))

                tempCell.Value = Me._tempData
                Exit Sub

            End If

            If Not IsNothing(Me._updateFile) Then
                Me.UpdateFile.ChangeChannelValue(tempCell.OwningRow.Tag, CUInt(tempCell.Value))
            ElseIf Not IsNothing(Me._deviceDataset) Then
                Me._deviceDataset.ChangeChannelValue(tempCell.OwningRow.Tag, CUInt(tempCell.Value))
            Else
                Me.ModifyFile.ChangeChannelValue(tempCell.OwningRow.Tag, CUInt(tempCell.Value))
            End If
            ' After a denomination change the value column is recomputed with the current
            ' multiplier text.
            Me.UpdateDenomination(txtSSPDenomMulti.Text)

        ElseIf e.ColumnIndex = 4 Then
            Dim tempCell As DataGridViewCell = dgvSSPChans.Rows(e.RowIndex).Cells(e.ColumnIndex)

            If Not IsNothing(Me._updateFile) Then
                ' Pulses pass to the source as UShort, although validation limits them to Byte
                ' range.
                Me.UpdateFile.ChangeChannelPulses(tempCell.OwningRow.Tag, CUShort(tempCell.Value))
            ElseIf Not IsNothing(Me._deviceDataset) Then
                Me._deviceDataset.ChangeChannelPulse(tempCell.OwningRow.Tag, CUShort(tempCell.Value))
            Else
                Me.ModifyFile.ChangeChannelPulses(tempCell.OwningRow.Tag, CUShort(tempCell.Value))
            End If
        ElseIf e.ColumnIndex = 5 Then
            ' Mono's combo box editor never marks the cell dirty, so the choice is handed on here
            ' too; handing it on twice changes nothing.
            Me.ChangeInhibitComboSelection(e.RowIndex)
        End If

    End Sub

    Private Sub SSPChansDataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvSSPChans.CurrentCellDirtyStateChanged
        ' Called as soon as the dropdown selection changes

        If Me.dgvSSPChans.IsCurrentCellDirty Then
            If Me.dgvSSPChans.CurrentCell.ColumnIndex = 0 Then
                Me.ChangeChannelComboSelection(Me.dgvSSPChans.CurrentCell.RowIndex)
                ' Committing at once lets a combo choice take effect without leaving the cell. For
                ' the channel column the swap runs first, while the cell still holds its old value
                ' and the editing control holds the new one.
                Me.dgvSSPChans.CommitEdit(CType(0, DataGridViewDataErrorContexts))
            ElseIf Me.dgvSSPChans.CurrentCell.ColumnIndex = 5 Then
                ' For the inhibit column the commit comes first, so Cells(5).Value already holds
                ' the new text that ChangeInhibitComboSelection reads.
                Me.dgvSSPChans.CommitEdit(CType(0, DataGridViewDataErrorContexts))
                Me.ChangeInhibitComboSelection(Me.dgvSSPChans.CurrentCell.RowIndex)
            End If

        End If
    End Sub

#End Region

#Region "GENERIC TEXT BOX EVENTS"

    Private Sub SSPDenomMultiText_Enter(sender As Object, e As System.EventArgs) Handles txtSSPDenomMulti.Enter
        Me._tempData = txtSSPDenomMulti.Text

    End Sub

    Private Sub SSPDenomMultiText_Leave(sender As Object, e As System.EventArgs) Handles txtSSPDenomMulti.Leave

        Dim tempInt As UInteger = 0

        ' Accepts whole numbers from 0 to 16777215, the largest 24-bit value; anything else
        ' reverts and the value column is recomputed from the restored text.
        If UInteger.TryParse(txtSSPDenomMulti.Text, tempInt) AndAlso tempInt <= 16777215 Then
            If Not IsNothing(Me.UpdateFile) Then
                ' The old text is restored only when the source rejects the value and both the
                ' current and the new multiplier are nonzero; otherwise the typed text stays.
                If Not Me.UpdateFile.ChangeSSPDenomMulti(tempInt) AndAlso Me.UpdateFile.SSPDenominationMulti <> 0 AndAlso tempInt > 0 Then
                    txtSSPDenomMulti.Text = Me._tempData
                    Exit Sub
                End If
            ElseIf Not IsNothing(Me._deviceDataset) Then
                If Not Me._deviceDataset.ChangeSSPMultiplier(tempInt) AndAlso Me._deviceDataset.DatasetData.SSPMultiplier <> 0 AndAlso tempInt > 0 Then
                    txtSSPDenomMulti.Text = Me._tempData
                    Exit Sub
                End If
            Else
                If Not Me.ModifyFile.ChangeSSPDenomMulti(tempInt) AndAlso Me.ModifyFile.SSPDenominationMulti <> 0 AndAlso tempInt > 0 Then
                    txtSSPDenomMulti.Text = Me._tempData
                    Exit Sub
                End If
            End If
        Else
            txtSSPDenomMulti.Text = Me._tempData
            UpdateDenomination(Me._tempData)
        End If
    End Sub

    Private Sub PulseHighText_Enter(sender As Object, e As System.EventArgs) Handles txtPulseHigh.Enter
        Me._tempData = txtPulseHigh.Text

    End Sub

    Private Sub PulseHighText_Leave(sender As Object, e As System.EventArgs) Handles txtPulseHigh.Leave

        Dim tempByte As Byte = 0

        ' Pulse high must fit in a Byte; text that does not parse, or a value the source refuses,
        ' reverts to the saved text.
        If Byte.TryParse(txtPulseHigh.Text, tempByte) Then
            If Not IsNothing(Me.UpdateFile) Then
                If Not Me.UpdateFile.ChangePulseHigh(tempByte) Then
                    txtPulseHigh.Text = Me._tempData

                    Exit Sub
                End If
            ElseIf Not IsNothing(Me._deviceDataset) Then
                If Not Me._deviceDataset.ChangePulseHigh(tempByte) Then
                    txtPulseHigh.Text = Me._tempData

                    Exit Sub
                End If
            Else
                If Not Me.ModifyFile.ChangePulseHigh(tempByte) Then
                    txtPulseHigh.Text = Me._tempData

                    Exit Sub
                End If
            End If
        Else
            txtPulseHigh.Text = Me._tempData
        End If

    End Sub

    Private Sub PulseLowtext_Enter(sender As Object, e As System.EventArgs) Handles txtPulseLow.Enter
        Me._tempData = txtPulseLow.Text

    End Sub

    Private Sub PulseLowtext_Leave(sender As Object, e As System.EventArgs) Handles txtPulseLow.Leave

        Dim tempByte As Byte = 0

        ' Same rule as the high pulse box: Byte range, reverting when parsing fails or the source
        ' refuses.
        If Byte.TryParse(txtPulseLow.Text, tempByte) Then
            If Not IsNothing(Me.UpdateFile) Then
                If Not Me.UpdateFile.ChangePulseLow(tempByte) Then
                    txtPulseLow.Text = Me._tempData

                    Exit Sub
                End If
            ElseIf Not IsNothing(Me._deviceDataset) Then
                If Not Me._deviceDataset.ChangePulseLow(tempByte) Then
                    txtPulseLow.Text = Me._tempData

                    Exit Sub
                End If
            Else
                If Not Me.ModifyFile.ChangePulseLow(tempByte) Then
                    txtPulseLow.Text = Me._tempData

                    Exit Sub
                End If

            End If
        Else
            txtPulseLow.Text = Me._tempData
        End If

    End Sub

    Private Sub PulseMultiText_Enter(sender As Object, e As System.EventArgs) Handles txtPulseMulti.Enter
        Me._tempData = txtPulseMulti.Text

    End Sub

    Private Sub PulseMultiText_Leave(sender As Object, e As System.EventArgs) Handles txtPulseMulti.Leave

        Dim tempByte As Byte = 0

        ' Same rule for the pulse multiplier: Byte range, reverting on failed parse or refusal.
        If Byte.TryParse(txtPulseMulti.Text, tempByte) Then
            If Not IsNothing(Me.UpdateFile) Then
                If Not Me.UpdateFile.ChangePulseMulti(tempByte) Then
                    txtPulseMulti.Text = Me._tempData

                    Exit Sub
                End If
            ElseIf Not IsNothing(Me._deviceDataset) Then
                If Not Me._deviceDataset.ChangePulseMultiplier(tempByte) Then
                    txtPulseMulti.Text = Me._tempData

                    Exit Sub
                End If
            Else
                If Not Me.ModifyFile.ChangePulseMulti(tempByte) Then
                    txtPulseMulti.Text = Me._tempData

                    Exit Sub
                End If

            End If
        Else
            txtPulseMulti.Text = Me._tempData
        End If

    End Sub

    ''' <summary>
    ''' Each change to the multiplier text, typed or set in code, recomputes the value column at
    ''' once.
    ''' </summary>
    Private Sub SSPDenomMultiText_Changed(sender As Object, e As System.EventArgs) Handles txtSSPDenomMulti.TextChanged
        Me.UpdateDenomination(txtSSPDenomMulti.Text)
    End Sub

#End Region


End Class

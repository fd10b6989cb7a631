' A modal dialog that lists one row per device channel with its denomination, route and stored
' level, and lets the user edit routes and levels. The constructor reads every channel from the
' attached device into a binding list that the grid displays. Context-menu handlers change routes
' or levels on the selected rows and refresh the grid. Set Levels copies each row's cell values
' back into its item and closes with OK. Callers then read DenominationLevels.
Imports System.ComponentModel
Imports DLLDevice
Imports ISOCurrency

Public Class SHSetLevelDialog

    ''' <summary>
    ''' Each item is both the grid's row source and the record handed back through
    ''' DenominationLevels, so grid edits and menu actions change the same objects.
    ''' </summary>
    Private _denominationLevels As BindingList(Of DenominationLevel)

    ''' <summary>
    ''' ToList gives the caller a new list, but its items are the same objects the dialog edited.
    ''' </summary>
    Public ReadOnly Property DenominationLevels() As List(Of DenominationLevel)
        Get
            Return _denominationLevels.ToList()
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BuildDenominationLevels()


        Me.dgvLevels.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Binding happens after BuildDenominationLevels has filled the list, so the grid shows one
        ' row per channel from the start.
        dgvLevels.DataSource = _denominationLevels
    End Sub

    Private Sub BuildDenominationLevels()
        Dim denominationLevels As New List(Of DenominationLevel)

        With ZALTARO_Interface.VMGlobals.gDeviceSystem.AttachedDevice.Device
            ' Channels run from 0 to HighestChannel - 1. For example, HighestChannel = 4 reads
            ' channels 0 to 3.
            For channel As Integer = 0 To .DeviceDataset.HighestChannel - 1

                Dim isoCode As String = .DeviceDataset.ChannelCodes(channel)
                Dim channelValue As Integer = .DeviceDataset.ChannelValues(channel)
                Dim denominationText As String = CurrencyInfo.FormatDenomination(isoCode, channelValue)

                ' The formatted text is for display, while the ISO code, route and stored level
                ' come from the device for the same channel index.
                denominationLevels.Add(New DenominationLevel(denominationText, isoCode, .Route(channel), .StoredLevel(channel)))

            Next

        End With

        ' set to DGV
        _denominationLevels = New BindingList(Of DenominationLevel)
        For Each denomLevel In denominationLevels
            _denominationLevels.Add(denomLevel)
        Next

    End Sub

    Private Sub OnDGVCellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLevels.CellMouseEnter
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then
            Exit Sub
        End If

        DirectCast(sender, DataGridView).Cursor = Cursors.Arrow
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' This handler and OnDGVCellMouseEnter both handle CellMouseEnter. Column index 2 gets the
    ''' text cursor.
    ''' </summary>
    Private Sub OnDGVCellHover(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLevels.CellMouseEnter

        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 Then
            Exit Sub
        End If

        If Not e.ColumnIndex = 2 Then
            DirectCast(sender, DataGridView).Cursor = Cursors.Arrow
        Else
            DirectCast(sender, DataGridView).Cursor = Cursors.IBeam
        End If

    End Sub

    Private Sub btnSetLevels_Click(sender As Object, e As EventArgs) Handles btnSetLevels.Click

        ' Cell values are applied even if they equal the current values, so every item is written
        ' once before the dialog returns.
        For Each row As DataGridViewRow In dgvLevels.Rows
            ' Rows are matched by the item each row is bound to, so items that share a
            ' denomination are each updated from their own row.
            For Each denomLevel In _denominationLevels
                If denomLevel Is row.DataBoundItem Then
                    denomLevel.ChangeLevel(row.Cells("dgvcolLevel").Value)
                    denomLevel.ChangeRoute(row.Cells("dgvcolRoute").Value)
                    Exit For
                End If
            Next
        Next

        ' An OK result is the caller's sign that the items now hold the edited values.
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub OnCMSSetRouteCashbox(sender As Object, e As EventArgs) Handles CashboxToolStripMenuItem.Click

        For Each row As DataGridViewRow In dgvLevels.SelectedRows
            ' Row.Index is used as a list index, which relies on the grid rows staying in the same
            ' order as the binding list.
            Dim denomLevel As DenominationLevel = _denominationLevels.Item(row.Index)
            ChangeRoute(denomLevel, "Cashbox")
        Next
        ' ResetBindings makes the grid re-read every item, so the route changes made directly on
        ' the items become visible.
        _denominationLevels.ResetBindings()
    End Sub

    Private Sub OnCMSSetRoutePayout(sender As Object, e As EventArgs) Handles PayoutToolStripMenuItem.Click

        For Each row As DataGridViewRow In dgvLevels.SelectedRows
            Dim denomLevel As DenominationLevel = _denominationLevels.Item(row.Index)
            ChangeRoute(denomLevel, "Payout")
        Next
        _denominationLevels.ResetBindings()
    End Sub

    Private Sub ChangeRoute(denominationLevel As DenominationLevel, route As String)
        denominationLevel.ChangeRoute(route)
    End Sub


    Private Sub OnCMSSetLevel(sender As Object, e As EventArgs) Handles SetLevelToolStripMenuItem.Click
        Dim defaultLevel As String = "0"
        ' The current level is offered as the default only when exactly one row is selected.
        ' Otherwise the prompt starts at 0.
        If dgvLevels.SelectedRows.Count = 1 Then
            defaultLevel = _denominationLevels(dgvLevels.SelectedRows(0).Index).Level
        End If

        ' InputBox returns an empty string on Cancel as well as on an empty entry. Both leave the
        ' levels as they are.
        Dim chosenLevel As String = InputBox("Set new level for selected channels:", "Set Level", defaultLevel)

        If chosenLevel = "" Then
            Return
        End If

        Dim chosenLevelInt As Integer = 0
        ' For example, an entry of 12 sets level 12 on every selected row. An entry of abc changes
        ' nothing and shows the error below.
        If Integer.TryParse(chosenLevel, chosenLevelInt) Then
            For Each row As DataGridViewRow In dgvLevels.SelectedRows
                _denominationLevels(row.Index).ChangeLevel(chosenLevelInt)
            Next

            ' update binding
            _denominationLevels.ResetBindings()

        Else
            MessageBox.Show(Me, "The level chosen must be an integer.", "Invalid Value", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

End Class

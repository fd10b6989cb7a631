Imports System.ComponentModel
Imports DLLDevice
Imports MELMELINComms
Imports SSPValManager.ZALTARO_Interface
Imports VMShared.VM_Shared

Public Class NV4000SetLevelDialog
    Private _denominationLevels As BindingList(Of DenominationLevel)

    Public ReadOnly Property DenominationLevels As List(Of DenominationLevel)
        Get
            ' Returns a new List on each call, so adding or removing entries in the result leaves
            ' the grid's list unchanged. Callers read it after the dialog closes with OK.
            Return _denominationLevels.ToList
        End Get
    End Property

#Region "Constructors"
    ''' <summary>
    ''' BuildDenominationLevels has to run before the DataSource is assigned, because
    ''' _denominationLevels is Nothing until it does.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        BuildDenominationLevels()

        'Style the datagridview
        dgvLevels.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        'Set the datasource of the datagridview
        dgvLevels.DataSource = _denominationLevels

    End Sub
#End Region

    Private Sub BuildDenominationLevels()
        Dim levels As New List(Of DenominationLevel)

        With VMGlobals.gDeviceSystem.AttachedDevice.Device
            ' Index i must address the same channel in ChannelCodes, ChannelValues, Route and
            ' StoredLevel. If HighestChannel is 0 the loop never runs and the grid is empty.
            For i = 0 To (.DeviceDataset.HighestChannel - 1)

                Dim countryCode As String = .DeviceDataset.ChannelCodes(i)
                Dim channelValue As Integer = .DeviceDataset.ChannelValues(i)

                'Format the denomination string
                Dim denominationText As String = _
                    ISOCurrency.CurrencyInfo.FormatDenomination(countryCode, channelValue)

                levels.Add(New DenominationLevel(denominationText, _
                                                 countryCode, _
                                                 .Route(i), _
                                                 .StoredLevel(i)))
            Next
        End With

        ' Rows are added in channel order, and all columns are NotSortable, so a grid row index
        ' always equals its index in this list. The context menu handlers rely on that.
        _denominationLevels = New BindingList(Of DenominationLevel)()

        'Add the denominations in order
        For Each denom In levels
            _denominationLevels.Add(denom)
        Next

    End Sub

#Region "UI Event Handlers"
    Private Sub OnDGVCellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLevels.CellMouseEnter
        If (e.RowIndex < 0 Or e.ColumnIndex < 0) = False Then
            CType(sender, DataGridView).Cursor = Cursors.Arrow
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub OnDGVCellHover(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvLevels.CellMouseEnter
        If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
            ' Column 2 is dgvcolRoute, the third column added to dgvLevels.
            If e.ColumnIndex = 2 Then
                CType(sender, DataGridView).Cursor = Cursors.IBeam
            Else
                CType(sender, DataGridView).Cursor = Cursors.Arrow
            End If
        End If
    End Sub

#Region "Set Button Functionality"
    Private Sub btnSetLevels_Click(sender As Object, e As EventArgs) Handles btnSetLevels.Click

        'Match each DenominationLevel changes to the respective Denomination found in _denominationLevels (the datasource for dgvLevels)
        'Note that the datasource (BindingList(Of DenominationLevel)) is not bound, so changes to Route or Level are not automatically reflected in the datasource
        For Each r As DataGridViewRow In dgvLevels.Rows
            ' Rows are matched to the entry they are bound to, so channels whose denomination
            ' formats to the same text are each updated from their own row.
            For Each d As DenominationLevel In _denominationLevels

                If d Is r.DataBoundItem Then
                    ' The Level column is hidden but still bound, so it carries the stored level
                    ' back.
                    d.ChangeLevel(CInt(r.Cells("dgvcolLevel").Value))
                    d.ChangeRoute(CStr(r.Cells("dgvcolRoute").Value))
                    Exit For
                End If
            Next
        Next
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
#End Region

#Region "Context Menu Strip Event Handlers"
    'Sets the route of the selected rows
    Private Sub OnCMSSetRouteCashbox(sender As Object, e As EventArgs) Handles CashboxToolStripMenuItem.Click
        'Go through each selected row and update the datasource accordingly
        For Each r As DataGridViewRow In dgvLevels.SelectedRows
            'Note that the index of dgvLevels selected row is guaranteed to be the same as the BindingList:_denominationLevels
            Dim d As DenominationLevel = _denominationLevels(r.Index)
            ChangeRoute(d, "Cashbox")
        Next

        ' ResetBindings makes the grid re-read every item, so the changed routes are shown.
        _denominationLevels.ResetBindings()

    End Sub
    ''' <summary>
    ''' This runs when the Payout item itself is clicked, not one of its Recycler sub-items.
    ''' </summary>
    Private Sub OnCMSSetRoutePayout(sender As Object, e As EventArgs) Handles PayoutToolStripMenuItem.Click
        'Go through each selected row and update the datasource accordingly
        For Each r As DataGridViewRow In dgvLevels.SelectedRows
            'Note that the index of dgvLevels selected row is guaranteed to be the same as the BindingList:_denominationLevels
            Dim d As DenominationLevel = _denominationLevels(r.Index)
            ChangeRoute(d, "Payout")
        Next

        _denominationLevels.ResetBindings()
    End Sub

    ' Change the Route of Denomination Level
    Private Sub ChangeRoute(denominationLevel As DenominationLevel, route As String)
        denominationLevel.ChangeRoute(route)
    End Sub

    Private Sub Recycler1ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recycler1ToolStripMenuItem.Click
        For Each r As DataGridViewRow In dgvLevels.SelectedRows
            Dim d As DenominationLevel = _denominationLevels(r.Index)
            ChangeRoute(d, VMConstants.RECYCLER_1)
        Next

        _denominationLevels.ResetBindings()
    End Sub

    Private Sub Recycler2ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recycler1ToolStripMenuItem2.Click
        For Each r As DataGridViewRow In dgvLevels.SelectedRows
            Dim d As DenominationLevel = _denominationLevels(r.Index)
            ChangeRoute(d, VMConstants.RECYCLER_2)
        Next

        _denominationLevels.ResetBindings()
    End Sub

    Private Sub Recycler3ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recycler1ToolStripMenuItem3.Click
        For Each r As DataGridViewRow In dgvLevels.SelectedRows
            Dim d As DenominationLevel = _denominationLevels(r.Index)
            ChangeRoute(d, VMConstants.RECYCLER_3)
        Next

        _denominationLevels.ResetBindings()
    End Sub

    Private Sub Recycler4ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Recycler1ToolStripMenuItem4.Click
        For Each r As DataGridViewRow In dgvLevels.SelectedRows
            Dim d As DenominationLevel = _denominationLevels(r.Index)
            ChangeRoute(d, VMConstants.RECYCLER_4)
        Next

        _denominationLevels.ResetBindings()
    End Sub

#End Region
#End Region

    'Note that the label is visible only when a Replenishment Cassette (connected to Recycler NV4000) is present
    Public Sub ShowLblRCRouteGuide(is_RC_connected As Boolean)
        lblRCRouteGuide.Visible = is_RC_connected
    End Sub
End Class

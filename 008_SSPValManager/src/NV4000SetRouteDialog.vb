' Shows one grid row per channel of the attached device and lets the user tick recycler 1–4 and
' cashbox routes for each denomination. The constructor builds the bound row list and a parallel
' dictionary keyed by row index that holds five route strings per row. Each checkbox edit writes
' into that dictionary and pushes the whole list into the row object through ChangeRoutes. Set
' Routes checks the grid for recycler clashes before closing with OK. The RC mode buttons either
' reset the device and confirm it came back with the same identity, or hand over to another
' dialog.
Imports System.ComponentModel
Imports VMShared.VM_Shared
Imports SSPValManager.ZALTARO_Interface

Public Class NV4000SetRouteDialog


    ''' <summary>
    ''' Backing list for the grid. Row i, dictionary key i and device channel i all refer to the
    ''' same denomination, and the handlers depend on that shared index.
    ''' </summary>
    Dim _denomination_multi_routes As BindingList(Of NV4000DenominationMultiRoutes)
    ''' <summary>
    ''' ToList returns a new list, but it holds the same row objects, so routes changed through
    ''' ChangeRoutes are visible to the caller after the dialog closes.
    ''' </summary>
    Public ReadOnly Property DenominationMultiRoutes() As List(Of NV4000DenominationMultiRoutes)
        Get
            Return _denomination_multi_routes.ToList
        End Get
    End Property
    ''' <summary>
    ''' Key is the row/channel index. Each value has five slots: 0–3 for recyclers 1–4 and 4 for the
    ''' cashbox, as written by the checkbox handler. Every slot starts as an empty string.
    ''' </summary>
    Dim newRoute_dictionary_list As New Dictionary(Of Integer, List(Of String))

    ''' <summary>
    ''' Set to the number of rows built.
    ''' </summary>
    Dim noOfRows As Integer = 0

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Width = 510

        dgvcolRoute.Visible = False

        ' Must run before the DataSource assignment below, because _denomination_multi_routes is
        ' Nothing until this call builds it.
        BuildDenominationMultiRoutes()

        dgvRoutes.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ' With auto-generation off, only the designer-defined columns appear and bind to the row
        ' objects.
        dgvRoutes.AutoGenerateColumns = False
        dgvRoutes.DataSource = _denomination_multi_routes
    End Sub

    Private Sub BuildDenominationMultiRoutes()

        Dim denomination_list As New List(Of NV4000DenominationMultiRoutes)
        Dim recyclerOrCashbox As String

        ' This single list is passed to every row's constructor, so all rows receive the same
        ' instance.
        Dim routeRecycler1 As New List(Of String)

        Dim notSupported As String = ""

        Dim routeRecycler2 As String = ""
        Dim routeRecycler3 As String = ""
        Dim routeRecycler4 As String = ""
        Dim routeCashbox As String = ""

        With gDeviceSystem.AttachedDevice.Device
            'Loop through each denomination
            For index As Integer = 0 To .DeviceDataset.HighestChannel - 1
                Dim denomination_currency_code As String = .DeviceDataset.ChannelCodes(index)
                Dim denomination_value As Integer = .DeviceDataset.ChannelValues(index)
                ' Combines the currency code and raw channel value into the label shown in the
                ' grid.
                Dim denomination_level_formatted As String = ISOCurrency.CurrencyInfo.FormatDenomination(denomination_currency_code, denomination_value)

                'Get RecyclerOrCashbox versioning
                If .Route(index).ToLower().Contains("recycler") Or .Route(index).ToLower.Contains("payout") Then
                    recyclerOrCashbox = "Yes"
                Else
                    recyclerOrCashbox = "No"
                End If

                'Add each denomination to main list
                denomination_list.Add(New NV4000DenominationMultiRoutes(denomination_level_formatted, denomination_currency_code, routeRecycler1, .Route(index), recyclerOrCashbox, Nothing))

                ' Diagnostic trace of each channel's current route.
                Console.WriteLine(String.Format(".Route({0}) {1}", index, .Route(index)))

                'Create new routes with above values to bind to dgv cells
                Dim newRoutes As List(Of String)
                ' A fresh list is made per channel, so editing one row's slots never changes
                ' another row's.
                newRoutes = New List(Of String)
                newRoutes.Add(routeRecycler2)
                newRoutes.Add(routeRecycler3)
                newRoutes.Add(routeRecycler4)
                newRoutes.Add(routeCashbox)
                newRoutes.Add(notSupported)

                ' Dictionary.Add throws on a repeated key. Keys here are the unique loop indexes
                ' 0..n-1, and the dictionary is filled only once, from the constructor.
                newRoute_dictionary_list.Add(index, newRoutes)
            Next
        End With

        ''Add each denomination to main list

        _denomination_multi_routes = New BindingList(Of NV4000DenominationMultiRoutes)
        ' Copying into a BindingList lets the grid receive list change notifications, including
        ' the reset raised in btnSetRoutes_Click.
        For Each denomination_route As NV4000DenominationMultiRoutes In denomination_list
            _denomination_multi_routes.Add(denomination_route)
        Next

        noOfRows = denomination_list.Count

    End Sub
    Private Sub dgvRoutes_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) _
            Handles dgvRoutes.DataError
        ' Handling DataError stops the grid from showing its default error dialog; the context is
        ' only logged.
        Console.WriteLine("Data Error: " & e.Context.ToString())
    End Sub

    Private Sub OnDGVCellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles _
            dgvRoutes.CellMouseEnter
        ' Only change the cursor for cells.
        If (e.RowIndex < 0 Or e.ColumnIndex < 0) Then Return
        ' Give the cells the arrow cursor.
        CType(sender, DataGridView).Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Fires when a checkbox first becomes dirty, before its value is committed. After CommitEdit
    ''' the cell is clean and the event fires again. On that pass no branch acts, but
    ''' ChangeMultiRoutes still re-applies the unchanged list.
    ''' </summary>
    Private Sub CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dgvRoutes.CurrentCellDirtyStateChanged
        Dim dgv As DataGridView = TryCast(sender, DataGridView)

        Dim newR1Route As String = ""
        Dim newR2Route As String = ""
        Dim newR3Route As String = ""
        Dim newR4Route As String = ""
        Dim newCashboxRoute As String = ""
        ' Commits the current edit on the current cell.
        If Not IsNothing(dgv) Then
            Dim dgvccbR1 As DataGridViewCheckBoxColumn = CType(dgv.Columns.Item("dgvcolRecycler1"), DataGridViewCheckBoxColumn)
            Dim dgvccbR2 As DataGridViewCheckBoxColumn = CType(dgv.Columns.Item("dgvcolRecycler2"), DataGridViewCheckBoxColumn)
            Dim dgvccbR3 As DataGridViewCheckBoxColumn = CType(dgv.Columns.Item("dgvcolRecycler3"), DataGridViewCheckBoxColumn)
            Dim dgvccbR4 As DataGridViewCheckBoxColumn = CType(dgv.Columns.Item("dgvcolRecycler4"), DataGridViewCheckBoxColumn)
            Dim dgvccbCB As DataGridViewCheckBoxColumn = CType(dgv.Columns.Item("dgvcolCashBoxChk"), DataGridViewCheckBoxColumn)

            Dim newRoute As List(Of String) = New List(Of String)

            Console.WriteLine(String.Format("dgv.CurrentCell.ColumnIndex {0}", dgv.CurrentCell.ColumnIndex))

            ' The row comes from the first selected row, not from CurrentCell, so at least one row
            ' must be selected when a cell is edited.
            Dim selectedRow As Integer = dgvRoutes.SelectedRows(0).Index
            Dim selectedColumn As Integer = dgv.CurrentCell.ColumnIndex

            ' Dispatch is by column index. Each branch acts only while the cell is still dirty, so
            ' one click updates one slot once.
            If selectedColumn = dgvccbR1.Index Then
                If dgv.IsCurrentCellDirty Then
                    ' Committing first makes CurrentCell.Value hold the new tick state rather than
                    ' the old one.
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Console.WriteLine("CellValueChanged")
                    Dim newR1value As String = Nothing
                    ' A checked cell's Boolean True becomes "True", which CBool turns back into
                    ' True. An empty cell gives Nothing, which CBool treats as False.
                    newR1value = CStr(dgv.CurrentCell.Value)


                    Console.WriteLine(String.Format(" row {0} newR1Route new value: {1}", selectedRow, newR1value))
                    If CBool(newR1value) Then
                        newR1Route = VMConstants.RECYCLER_1
                    Else
                        newR1Route = ""
                    End If
                    ' Only the entry whose key equals the selected row is changed; every other
                    ' row's slots are left alone.
                    For Each routeEntry In newRoute_dictionary_list
                        If routeEntry.Key = selectedRow Then
                            ' Slot 0 holds the recycler 1 route.
                            routeEntry.Value.Item(0) = newR1Route
                        Else
                            'do nothing
                        End If
                    Next
                End If

            ElseIf selectedColumn = dgvccbR2.Index Then

                If dgv.IsCurrentCellDirty Then
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Console.WriteLine("CellValueChanged")
                    Dim newR2value As String = Nothing
                    newR2value = CStr(dgv.CurrentCell.Value)


                    Console.WriteLine(String.Format("row {0}  newR2Route new value: {1}", selectedRow, newR2value))
                    If CBool(newR2value) Then
                        newR2Route = VMConstants.RECYCLER_2
                    Else
                        newR2Route = ""
                    End If

                    For Each routeEntry In newRoute_dictionary_list
                        If routeEntry.Key = selectedRow Then
                            ' Slot 1 holds the recycler 2 route.
                            routeEntry.Value.Item(1) = newR2Route
                        Else
                            'do nothing
                        End If
                    Next
                End If
            ElseIf selectedColumn = dgvccbR3.Index Then
                If dgv.IsCurrentCellDirty Then
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Console.WriteLine("CellValueChanged")
                    Dim newR3value As String = Nothing
                    newR3value = CStr(dgv.CurrentCell.Value)

                    Console.WriteLine(String.Format(" row {0} newR3Route new value: {1}", selectedRow, newR3value))
                    If CBool(newR3value) Then
                        newR3Route = VMConstants.RECYCLER_3
                    Else
                        newR3Route = ""
                    End If
                    For Each routeEntry In newRoute_dictionary_list
                        If routeEntry.Key = selectedRow Then
                            ' Slot 2 holds the recycler 3 route.
                            routeEntry.Value.Item(2) = newR3Route
                        Else
                            'do nothing
                        End If
                    Next
                End If
            ElseIf selectedColumn = dgvccbR4.Index Then
                If dgv.IsCurrentCellDirty Then
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Console.WriteLine("CellValueChanged")
                    Dim newR4value As String = Nothing
                    newR4value = CStr(dgv.CurrentCell.Value)

                    Console.WriteLine(String.Format("row {0}  newR4Route new value: {1}", selectedRow, newR4value))
                    If CBool(newR4value) Then
                        newR4Route = VMConstants.RECYCLER_4
                    Else
                        newR4Route = ""
                    End If

                    For Each routeEntry In newRoute_dictionary_list
                        If routeEntry.Key = selectedRow Then
                            ' Slot 3 holds the recycler 4 route.
                            routeEntry.Value.Item(3) = newR4Route
                        Else
                            'do nothing
                        End If
                    Next
                End If
            ElseIf selectedColumn = dgvccbCB.Index Then
                If dgv.IsCurrentCellDirty Then
                    dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Console.WriteLine("CellValueChanged")
                    Dim newCBvalue As String = Nothing
                    newCBvalue = CStr(dgv.CurrentCell.Value)

                    Console.WriteLine(String.Format("row {0}  newCashboxRoute new value: {1}", selectedRow, newCBvalue))
                    If CBool(newCBvalue) Then
                        ' The cashbox route is a literal string rather than a VMConstants value.
                        newCashboxRoute = "Cashbox"
                    Else
                        newCashboxRoute = ""
                    End If

                    For Each routeEntry In newRoute_dictionary_list
                        If routeEntry.Key = selectedRow Then
                            ' Slot 4 holds the cashbox route.
                            routeEntry.Value.Item(4) = newCashboxRoute
                        Else
                            'do nothing
                        End If
                    Next
                End If
            End If

            ' Runs for any dirty-state change in any column, pairing the row object with its slot
            ' list by the shared index.
            Dim _denom_multi_route As NV4000DenominationMultiRoutes = _denomination_multi_routes(selectedRow)
            Dim newRoutelist = newRoute_dictionary_list(selectedRow)

            ChangeMultiRoutes(_denom_multi_route, newRoutelist)
        End If



    End Sub

    ''' <summary>
    ''' Hands the five-slot list to the row object, which owns how the slots become its routes.
    ''' </summary>
    Private Sub ChangeMultiRoutes(denomination_multi_route As NV4000DenominationMultiRoutes, routeList As List(Of String))
        denomination_multi_route.ChangeRoutes(routeList)
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order: duplicate recyclers first, then recycler-plus-cashbox. Only
    ''' when both pass does the dialog close with OK.
    ''' </summary>
    Private Sub btnSetRoutes_Click(sender As Object, e As EventArgs) Handles btnSetRoutes.Click

        Dim hasMyDuplicates As Boolean

        Dim myRecyclerColumns As New List(Of String)
        myRecyclerColumns.Add("dgvcolRecycler1")
        myRecyclerColumns.Add("dgvcolRecycler2")
        myRecyclerColumns.Add("dgvcolRecycler3")
        myRecyclerColumns.Add("dgvcolRecycler4")

        ' Stops at the first recycler column with more than one tick, so at most one error message
        ' is shown.
        For Each myColumnName As String In myRecyclerColumns
            hasMyDuplicates = DuplicateRecyclersFound(myColumnName)
            If hasMyDuplicates Then Exit For
        Next


        If hasMyDuplicates Then
            MessageBox.Show("The same Recycler cannot be assigned to mulitple denominations", _
                            "Duplicate Recycler Selections Detected", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim hasRecyclerAndCashbox As Boolean = RecyclerAndCashboxSelected()
            If hasRecyclerAndCashbox Then
                MessageBox.Show("The same denomination cannot be routed to the CashBox and the Recycler(s) at the same time", _
                                "Simultaneous CashBox Recycler Selections Detected", _
                                MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else
                ' ResetBindings raises a list reset so the grid re-reads every row before the
                ' caller reads DenominationMultiRoutes.
                _denomination_multi_routes.ResetBindings()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cancel leaves the row objects as they are. Edits already pushed through ChangeRoutes during
    ''' the session are not undone here.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads tick states from the grid cells, not from the dictionary. It returns True when more
    ''' than one row has this column ticked. For example, rows 0 and 2 both ticked under Recycler2
    ''' give a count of 2, which returns True.
    ''' </summary>
    Private Function DuplicateRecyclersFound(ByVal columnName As String) As Boolean
        Console.WriteLine("Checking for duplicate recycler routes")

        Dim hasDuplicates As Boolean = False

        If Not IsNothing(dgvRoutes) Then
            Dim dgvRecyclerColumn As DataGridViewCheckBoxColumn = CType(dgvRoutes.Columns.Item(columnName),
                                                                       DataGridViewCheckBoxColumn)

            Dim checkedRecyclerCount As Integer = 0
            Dim columnIndex As Integer = dgvRecyclerColumn.Index

            For index As Integer = 0 To dgvRoutes.Rows.Count - 1
                ' Unset cells hold Nothing, which CBool converts to False, so they count as
                ' unticked.
                If CBool(dgvRoutes.Rows(index).Cells(columnIndex).Value) Then
                    checkedRecyclerCount += 1
                End If
            Next

            If checkedRecyclerCount > 1 Then
                hasDuplicates = True
            End If

        End If

        Console.WriteLine(String.Format("hasDuplicates = {0}", hasDuplicates))
        Return hasDuplicates

    End Function

    ''' <summary>
    ''' For each row, the cashbox tick is checked only if at least one recycler is ticked in that
    ''' row. Row 1 with Recycler3 and Cashbox ticked counts as 1 and returns True. A row with
    ''' cashbox alone, or with several recyclers and no cashbox, passes.
    ''' </summary>
    Private Function RecyclerAndCashboxSelected() As Boolean
        Console.WriteLine("Checking for simultaneous recycler and cashbox selections")

        Dim hasRecyclerAndCashbox As Boolean = False

        If Not IsNothing(dgvRoutes) Then
            Dim myRecyclerColumns As New List(Of String)
            myRecyclerColumns.Add("dgvcolRecycler1")
            myRecyclerColumns.Add("dgvcolRecycler2")
            myRecyclerColumns.Add("dgvcolRecycler3")
            myRecyclerColumns.Add("dgvcolRecycler4")

            Dim recyclerAndCashboxSelectionCount As Integer = 0

            For row As Integer = 0 To dgvRoutes.Rows.Count - 1
                Dim recyclerSelectionCount As Integer = 0

                For Each myColumnName As String In myRecyclerColumns
                    Dim dgvRecyclerColumn As DataGridViewCheckBoxColumn = CType(dgvRoutes.Columns.Item(myColumnName),
                                                                                DataGridViewCheckBoxColumn)
                    If CBool(dgvRoutes.Rows(row).Cells(dgvRecyclerColumn.Index).Value) Then
                        recyclerSelectionCount += 1
                    End If

                Next

                If recyclerSelectionCount > 0 Then
                    Dim dgvCbColumn As DataGridViewCheckBoxColumn = CType(dgvRoutes.Columns.Item("dgvcolCashBoxChk"),
                                                                          DataGridViewCheckBoxColumn)

                    If CBool(dgvRoutes.Rows(row).Cells(dgvCbColumn.Index).Value) Then
                        recyclerAndCashboxSelectionCount += 1
                    End If
                End If


            Next

            If recyclerAndCashboxSelectionCount > 0 Then
                hasRecyclerAndCashbox = True
            End If

        End If

        ' Logs the Boolean result, not the count.
        Console.WriteLine(String.Format("recyclerCashboxSelectionCount = {0}", hasRecyclerAndCashbox))
        Return hasRecyclerAndCashbox

    End Function

    ''' <summary>
    ''' The owner calls this to show or hide every RC mode control together.
    ''' </summary>
    Public Sub ShowRcModeControls(is_RC_connected As Boolean)
        Me.lblRcDivider.Visible = is_RC_connected
        Me.lblRCMode.Visible = is_RC_connected
        Me.btnReplenishMode.Visible = is_RC_connected
        Me.btnDispenseMode.Visible = is_RC_connected
    End Sub

    ''' <summary>
    ''' Sequence: confirm, send RESET, wait, test the connection, read identity, re-query device
    ''' info, then compare. Each failure shows its own message and exits before any other form is
    ''' refreshed.
    ''' </summary>
    Private Sub btnReplenishMode_Click(sender As Object, e As EventArgs) Handles btnReplenishMode.Click
        Dim response = MessageBox.Show("Click 'OK' and wait for your device to restart",
                                       "Set RC Mode to Replenish",
                                       MessageBoxButtons.OKCancel,
                                       MessageBoxIcon.Information)
        If response = Windows.Forms.DialogResult.OK Then
            With gDeviceSystem.AttachedDevice.Device
                Dim reset_response As KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()) =
                    CType(.SendSSPCommand(SharedEnumsComs.SSP_COMMAND.RESET_CMD), KeyValuePair(Of SharedEnumsComs.SSP_COMMAND_RESPONSE, Byte()))
                Dim reset_code As SharedEnumsComs.SSP_COMMAND_RESPONSE = reset_response.Key

                If reset_code <> SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                    MessageBox.Show(reset_code.ToString(),
                                    "Error",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Waits 30,000 ms (30 s) for the device to restart. The UI thread is blocked for
                ' the whole period.
                Threading.Thread.Sleep(30000)

                If .TestConnection2 Then
                    ' Identity is captured before GetDeviceInfo is called, so the comparison sets
                    ' the values held before that call against those held after it.
                    Dim known_serial_no As UInteger = .SerialNumber
                    ' DeviceType is stored as a string here and converted back with CDbl in
                    ' IsSameDeviceAttached.
                    Dim known_type As String = CStr(.DeviceType)
                    Dim known_code As SharedEnums.DEVICE_CODE = .DeviceCode

                    Dim info_repsonse = .GetDeviceInfo

                    If info_repsonse = SharedEnumsComs.SSP_COMMAND_RESPONSE.OK Then
                        If Not IsSameDeviceAttached(known_serial_no, known_type, known_code) Then
                            MessageBox.Show("Device detected after reset did not match previously connected device. Please disconnect and then reconnect your validator",
                                            "Error",
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Error)
                            Exit Sub
                        Else
                            MessageBox.Show("Replenishment Cassette Mode set to Replenish",
                                            "SUCCESS",
                                            MessageBoxButtons.OK,
                                            MessageBoxIcon.Information)
                        End If
                    Else
                        MessageBox.Show("Could not re-gather device info after restart. Please disconnect and then reconnect your validator",
                                        "Error",
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Else
                    MessageBox.Show("Test Connection failed after restart. Please reconnect your validator",
                                    "Error",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)
                    Exit Sub
                End If

            End With


            ' Refreshes counters on the first open form of that type whose Name is "RunTabFrmNew",
            ' then stops.
            For Each form_item As RunTabFrmNew In Application.OpenForms.OfType(Of RunTabFrmNew)
                If form_item.Name.ToString = "RunTabFrmNew" Then
                    form_item.UpdateNV4000Counters()
                    Exit For
                End If
            Next


            ' Closes without setting DialogResult, so a caller using ShowDialog receives Cancel,
            ' not OK.
            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Returns True only when serial number, device type and device code all match the current
    ''' device. And evaluates all three comparisons.
    ''' </summary>
    Private Function IsSameDeviceAttached(knownSerial As UInteger,
                                          knownType As String,
                                          knownCode As SharedEnums.DEVICE_CODE) As Boolean

        Dim valmatch As Boolean = True

        With gDeviceSystem.AttachedDevice.Device

            If knownSerial = .SerialNumber And CDbl(knownType) = .DeviceType And knownCode = .DeviceCode Then
                'do nothing
            Else
                valmatch = False
            End If

        End With
        Return valmatch
    End Function

    ''' <summary>
    ''' Opens the route-and-level dialog modally. Only an OK result there closes this dialog too,
    ''' again without setting an OK DialogResult here.
    ''' </summary>
    Private Sub btnDispenseMode_Click(sender As Object, e As EventArgs) Handles btnDispenseMode.Click

        Dim setRouteAndLevelDialog As New SetRcRouteAndLevelDialog()

        Dim result As DialogResult = setRouteAndLevelDialog.ShowDialog(Me)

        If result = System.Windows.Forms.DialogResult.OK Then
            Me.Close()
        End If
    End Sub


End Class

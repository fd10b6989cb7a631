''' <summary>
''' Shows a dialog that reads the FG4 file whose path was passed to the constructor and lists each
''' firmware entry it contains, one grid row per entry, with the validator name and interfaces. Each
''' row object is paired with its firmware item in a dictionary, so a selection maps straight back
''' to the item. Select stores the item of the first selected row in FirmwareItem and closes with
''' OK, while the other button closes with Cancel. If extraction fails or throws, the list stays
''' empty and Select is disabled.
''' </summary>
Public Class ExtractFG4

    Public ReadOnly Property FirmwareItem As ZALTARO_Interface.FirmwareLibraryItem
        Get
            Return _firmwareItem
        End Get
    End Property

    ''' <summary>
    ''' Keys are the row objects themselves, so lookups go by row identity rather than by cell text;
    ''' this map is cleared and refilled together with the grid.
    ''' </summary>
    Private _fwFileMap As Dictionary(Of DataGridViewRow, ZALTARO_Interface.FirmwareLibraryItem)
    Private _filePath As String
    Private _firmwareItem As ZALTARO_Interface.FirmwareLibraryItem

    Public Sub New(filePath As String)
        MyBase.New()
        InitializeComponent()

        _firmwareItem = Nothing
        _fwFileMap = New Dictionary(Of DataGridViewRow, ZALTARO_Interface.FirmwareLibraryItem)
        _filePath = filePath
    End Sub

    Private Sub OnFormLoad(sender As Object, e As EventArgs) Handles Me.Load
        ExtractFG4File()
    End Sub

    Private Sub ExtractFG4File()

        Try
        Dim fg4 As ZALTARO_Interface.FG4TypeFile = New ZALTARO_Interface.FG4TypeFile(_filePath)
        fg4.ChangeTempFileName("vm_fg4_mod_fw{0}.vmfw")

        If fg4.ExtractFileData() Then
            dgvIFSelector.Rows.Clear()
            _fwFileMap.Clear()

            ' One row per entry, added in index order; each item is read through the file object's
            ' default indexer.
            For i As Integer = 0 To fg4.FirmwareFiles.Count - 1
                Dim fwItem As ZALTARO_Interface.FirmwareLibraryItem = fg4(i)

                Dim fwRow As DataGridViewRow = New DataGridViewRow()
                fwRow.Cells.Add(New DataGridViewTextBoxCell() With {.Value = SSPValManagerLogic.ZALTARO_BLL.CommonMethods.GetValidatorName(fwItem.ValidatorCode)})
                fwRow.Cells.Add(New DataGridViewTextBoxCell() With {.Value = fwItem.Interfaces})

                ' The row is mapped before it is added to the grid, so every row shown in the grid
                ' already has an entry here.
                _fwFileMap.Add(fwRow, fwItem)

                dgvIFSelector.Rows.Add(fwRow)
            Next

        Else
            btnSelect.Enabled = False
            lblSelectFG4File.Text = "Unable to extract data from this file"
        End If
        Catch ex As Exception
            dgvIFSelector.Rows.Clear()
            _fwFileMap.Clear()
            btnSelect.Enabled = False
            lblSelectFG4File.Text = "Unable to extract data from this file"
        End Try

    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        If dgvIFSelector.SelectedRows.Count > 0 Then

            Dim selectedRow As DataGridViewRow = dgvIFSelector.SelectedRows(0)

            ' FirmwareItem stays Nothing until this line runs, so callers should read it only
            ' after an OK result.
            _firmwareItem = _fwFileMap(selectedRow)

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' With no row selected, the dialog stays open.
            MessageBox.Show(Me, "No file selected", "No file selected", MessageBoxButtons.OK)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class

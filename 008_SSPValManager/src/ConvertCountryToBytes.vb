''' <summary>
''' Lists country strings in a combo box and turns the selected entry into three ASCII bytes, shown
''' as hex in text boxes and returned through ICommandHelper. The constructor collects the byte
''' boxes, fills the combo and converts the first entry. Each later selection rebuilds the byte
''' list.
''' </summary>
Public Class ConvertCountryToBytes
    Implements ICommandHelper

    Private _dataBytes As List(Of String)
    Private _byteBoxes As List(Of TextBox)

    Public Sub New(ByVal countries As List(Of String))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _dataBytes = New List(Of String)
        _byteBoxes = New List(Of TextBox)

        Dim newByteBox As Integer

        For Each box As Control In tlpMain.Controls
            ' Any TextBox whose Tag parses as an integer counts; the parsed value is discarded, so
            ' box order follows tlpMain.Controls order.
            If TypeOf box Is TextBox AndAlso Integer.TryParse(box.Tag, newByteBox) Then
                _byteBoxes.Add(box)
            End If
        Next

        For Each country As String In countries
            Me.cmbValues.Items.Add(country)
        Next

        If Me.cmbValues.Items.Count > 0 Then
            Me.cmbValues.SelectedIndex = 0
            ConvertToValue(Me.cmbValues.SelectedItem)
        End If
    End Sub

    Public Function GetDataBytes() As List(Of String) Implements ICommandHelper.GetDataBytes
        Return _dataBytes
    End Function

    Private Sub ConvertToValue(ByVal countryCode As String)
        _dataBytes = New List(Of String)
        Dim tempByte() As Byte = System.Text.Encoding.ASCII.GetBytes(countryCode)
        Dim tempHex As String
        ' The code needs at least three characters and three boxes; "GBR", for example, gives 47,
        ' 42, 52.
        For i As Integer = 0 To 2
            tempHex = Hex(tempByte(i))
            ' Only the box text is padded, so a byte below 10 hex is stored in the list as one
            ' digit.
            _byteBoxes(i).Text = tempHex.PadLeft(2, "0")
            _dataBytes.Add(tempHex)
        Next
    End Sub

    Private Sub cmbCountries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbValues.SelectedIndexChanged
        ConvertToValue(cmbValues.SelectedItem)
    End Sub

    Public Function RequiredExpandedSize() As Integer Implements ICommandHelper.RequiredExpandedSize
        ' Zero leaves the dialog at its designed height.
        Return 0
    End Function
End Class

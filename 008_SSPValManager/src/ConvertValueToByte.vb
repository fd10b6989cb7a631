Public Class ConvertValueToByte
    Inherits System.Windows.Forms.UserControl
    Implements ICommandHelper

    'Keep track of the number of bytes and the data bytes
    Private _numberOfBytes As Integer
    Private _dataBytes As List(Of String)
    Private _byteBoxes As List(Of TextBox)

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal numberOfBytes As Integer, ByVal isBigEndian As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        'Add to common store
        _numberOfBytes = numberOfBytes

        'Change the label based on number of bytes
        lblConvert.Text = String.Format("Convert Value To {0} Byte{1}",
                                        numberOfBytes, If(numberOfBytes > 1, "s", ""))

        'Initialise field to store data bytes
        _dataBytes = New List(Of String)()
        _byteBoxes = New List(Of TextBox)()

        'Get the text boxes that represent bytes
        For Each ctrl As Control In tlpMain.Controls
            ' Only the byte boxes carry a numeric Tag; the raw value box's Tag "X" fails the
            ' parse, so it is left out.
            If TypeOf ctrl Is TextBox AndAlso Integer.TryParse(ctrl.Tag, Nothing) Then
                _byteBoxes.Add(ctrl)
            End If
        Next

        'Hide unnecessary boxes
        For Each bytetext As TextBox In _byteBoxes
            ' Tags run 1 to 8, so boxes past the byte count are hidden.
            If CInt(bytetext.Tag) > numberOfBytes Then
                bytetext.Hide()
            End If
        Next bytetext

        'Set default endianness
        If isBigEndian Then
            Me.rdoBigEndian.Checked = True
        End If

        'Set max length based on number of bytes
        Select Case numberOfBytes
            Case 1
                ' Each limit is the digit count of the largest value, e.g. 255 has 3 and
                ' 18446744073709551615 has 20.
                txtRawValue.MaxLength = 3
            Case 2
                txtRawValue.MaxLength = 5
            Case 4
                txtRawValue.MaxLength = 10
            Case 8
                txtRawValue.MaxLength = 20
        End Select
    End Sub

    '''  <summary>
    '''  Helper function to determine if given value is valid
    '''  </summary>
    Private Function IsValidIntegerNumber(ByVal value As String) As Boolean
        Return IsNumeric(value) AndAlso Not value.Contains(".")
    End Function

    ''' <summary>
    ''' Raised when the raw value text has changed
    ''' </summary>
    Private Sub OnRawValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles txtRawValue.TextChanged
        Dim decValue As Decimal

        'Validate input
        If Decimal.TryParse(txtRawValue.Text, decValue) Then
            Dim maxValue As Decimal = GetMaxValueBasedOnNumberOfBytes()
            ' Clamping keeps the Convert calls below from overflowing. Setting Text re-raises
            ' TextChanged, which then finds the value in range.
            If decValue > maxValue Then
                decValue = maxValue
                txtRawValue.Text = maxValue
            End If
            If decValue < 0 Then
                decValue = 0
                txtRawValue.Text = "0"
            End If
            ConvertToValue(decValue)
            Exit Sub
        End If

        'Invalid number input
        For Each b As TextBox In _byteBoxes
            ' Bad or empty input clears _dataBytes so no earlier conversion is returned.
            b.Text = "??"
        Next
        _dataBytes = New List(Of String)()
    End Sub

    ''' <summary>
    ''' Raised when the user changes the endianness
    ''' </summary>
    Private Sub ChangeEndianness(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles rdoBigEndian.CheckedChanged, rdoLittleEndian.CheckedChanged

        'Is value valid?
        Dim decValue As Decimal
        If Decimal.TryParse(txtRawValue.Text, decValue) Then
            ' Text has already been clamped by OnRawValueChanged.
            ConvertToValue(decValue)
        End If
    End Sub

    ''' <summary>
    ''' Converts given value into the number of bytes
    ''' </summary>
    Private Sub ConvertToValue(ByVal value As Decimal)
        ' Any byte count other than 1, 2, 4 or 8 leaves this empty, so no box or data byte is set.
        Dim arrBytes() As Byte = New Byte() {}

        'Get base bytes from the number
        Select Case Me._numberOfBytes
            Case 1 : arrBytes = New Byte() {Convert.ToByte(value)}
            ' BitConverter uses host order, little-endian on x86 and x64. For 258 in 2 bytes that
            ' gives 02 01, and reversing gives 01 02.
            Case 2 : arrBytes = BitConverter.GetBytes(Convert.ToUInt16(value))
            Case 4 : arrBytes = BitConverter.GetBytes(Convert.ToUInt32(value))
            Case 8 : arrBytes = BitConverter.GetBytes(Convert.ToUInt64(value))
        End Select

        'Endianness based on user selection
        If rdoBigEndian.Checked Then Array.Reverse(arrBytes)

        'Clear previous bytes
        _dataBytes = New List(Of String)()

        'Convert the bytes
        For byteIndex As Integer = 0 To arrBytes.Length - 1
            ' Hex gives no leading zero, so 5 shows as "05" but is stored as "5".
            Dim hexValue As String = Hex(arrBytes(byteIndex))

            _byteBoxes(byteIndex).Text = hexValue.PadLeft(2, "0")
            _dataBytes.Add(hexValue)
        Next byteIndex
    End Sub

    ''' <summary>
    ''' Gets all the data entered
    ''' </summary>
    Public Function GetDataBytes() As List(Of String) Implements ICommandHelper.GetDataBytes
        ' Each conversion replaces the list, so a list returned earlier keeps the old bytes.
        Return _dataBytes
    End Function

    ''' <summary>
    ''' Describes the maximum number of value based on the number of bytes
    ''' </summary>
    Private Function GetMaxValueBasedOnNumberOfBytes() As Decimal
        Dim maxValue As ULong = 0

        Select Case _numberOfBytes
            Case 1 : maxValue = 255
            Case 2 : maxValue = 65535
            Case 4 : maxValue = 4294967295UL
            Case 8 : maxValue = 18446744073709551615UL
        End Select

        'Cast to decimal
        Return CDec(maxValue)
    End Function

#Region "Implementation of ICommandHelper"

    ''' <summary>
    ''' Calculates the expanded formed size of the command 
    ''' </summary>
    Public Function RequiredExpandedSize() As Integer Implements ICommandHelper.RequiredExpandedSize
        'Just returns 0, not required
        Return 0
    End Function

#End Region
End Class

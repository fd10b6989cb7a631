Imports System.Text
Imports System.Collections.Generic
Public Class ConvertCurrencyToBytes
    Implements ICommandHelper

    ''List of the bytes describing what has been converted
    Private _dataBytes As List(Of String)
    ''List of the textboxes that can display a byte as hex
    Private _byteBoxes As List(Of TextBox)

    ''' <summary>
    ''' countries and values are parallel arrays; countries needs at least as many entries as
    ''' values.
    ''' </summary>
    Public Sub New(ByVal countries As String(), ByVal values As String())

        ' This call is required by the designer.
        InitializeComponent()

        'Initialise _dataBytes as a new list of strings
        _dataBytes = New List(Of String)

        'Add the values and country code to the listbox
        For i As Integer = 0 To values.Length - 1
            Dim denomination As Integer = values(i)
            Dim countryCode As String = countries(i)
            ' Item text is "<code> <denomination>"; the change handler splits it on spaces.
            cmbCountries.Items.Add(String.Format("{0} {1}", _
                                                 countries(i), _
                                                 ISOCurrency.CurrencyInfo.FormatDenomination(countryCode, denomination)))
        Next

        'Setup the boxes that need to be populated with bytes of info
        _byteBoxes = New List(Of TextBox)
        ' Box order follows the order controls were added to tlpMain, so byte i goes to
        ' txtConverted i; the Tag only has to be numeric.
        For Each c As Control In tlpMain.Controls
            Dim parsedTagValue As Integer
            'If the control is a textbox and its tag is set to a number
            If TypeOf (c) Is TextBox AndAlso Integer.TryParse(c.Tag, parsedTagValue) Then
                'Add the controls tag
                _byteBoxes.Add(c)
            End If
        Next

        ' Selecting an item raises SelectedIndexChanged, which fills the boxes and _dataBytes, so
        ' this must come after _byteBoxes is built. An empty values array makes index 0 out of
        ' range.
        cmbCountries.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Function returns the list of data bytes to be sent to the validator
    ''' </summary>
    Public Function GetDataBytes() As List(Of String) Implements ICommandHelper.GetDataBytes
        ' Hex strings without zero padding, e.g. byte 1 gives "1".
        Return _dataBytes
    End Function

    ''' <summary>
    ''' Covert the country and denomination to bytes
    ''' then display them in the text boxes
    ''' </summary>
    Private Sub cmbCountries_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCountries.SelectedIndexChanged
        'Get the selected value from the combo box
        Dim item() As String = CStr(cmbCountries.SelectedItem).Split(" "c)
        'Convert the country and selected value into bytes
        Dim convertedBytes As List(Of Byte) = Convert(item(0), item(1))
        'Initialise _dataBytes as a new list of strings
        _dataBytes = New List(Of String)
        'For each possible control
        For i As Integer = 0 To convertedBytes.Count - 1
            'Set the converted text to the converted byte as hex value
            _byteBoxes(i).Text = Hex(convertedBytes(i)).PadLeft(2, "0"c)
            'Add to the data bytes list
            _dataBytes.Add(Hex(convertedBytes(i)))
        Next
    End Sub

    ''' <summary>
    ''' Convert a country currency value pair to bytes
    ''' </summary>
    ''' <param name="country">Three digit currency code</param>
    ''' <param name="value">denomination value (unformatted)</param>
    ''' <returns>Bytes representing the country and denomination</returns>
    Private Function Convert(ByVal country As String, ByVal value As String) As List(Of Byte)
        ' Result is 4 little-endian value bytes, then the ASCII currency code, e.g. 500 "EUR"
        ' gives F4 01 00 00 45 55 52, one byte per box.
        Dim ConvertValue As Integer
        Dim CountryArr As Byte()
        Dim ValueArr As Byte()

        'returned list of bytes
        Dim p_ConvertedData As New List(Of Byte)

        'convert denomination value to integer
        If Integer.TryParse(ISOCurrency.CurrencyInfo.UnFormatDenomination(country, value), ConvertValue) Then
            'convert value into bytes
            ValueArr = BitConverter.GetBytes(ConvertValue)
            'convert currency code into bytes
            CountryArr = Encoding.ASCII.GetBytes(country)
            'add value bytes to return
            p_ConvertedData.AddRange(ValueArr)
            'add country code to return
            p_ConvertedData.AddRange(CountryArr)
        End If

        ' Empty if the denomination does not parse, so the handler leaves the boxes and clears
        ' _dataBytes.
        Return p_ConvertedData
    End Function

    Public Function RequiredExpandedSize() As Integer Implements _
    ICommandHelper.RequiredExpandedSize
        'If conditional statement required, returns value 1, otherwise returns 0
        Return 0
    End Function

End Class

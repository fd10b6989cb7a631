''' <summary>
''' Collects the bezel colour as four hex strings, in the order red, green, blue, then mode.
''' </summary>
Public Class CommandBezelColour
    Implements ICommandHelper

    ''' <summary>
    ''' Data byte to send
    ''' </summary>
    ''' <remarks></remarks>
    Private _dataBytes As New List(Of String)

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="red"></param>
    ''' <param name="green"></param>
    ''' <param name="blue"></param>
    ''' <param name="mode">Mode</param>
    ''' <remarks>
    '''Byte 1
    'RGB values
    'Byte 2
    '[b0]
    '0 = Temp Show values
    '1 = Non Volatile Value
    '</remarks>
    Public Sub New(Optional ByVal red As Byte = 0, Optional ByVal green As Byte = 0, Optional ByVal blue As Byte = 0, Optional ByVal mode As Byte = 0)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        tbarRed.Value = red
        tbarGreen.Value = green
        tbarBlue.Value = blue
        ' Any mode other than 0 selects non-volatile.
        If (mode = 0) Then
            rdoNonVolatile.Checked = False
            rdoVolatile.Checked = True
        Else
            rdoNonVolatile.Checked = True
            rdoVolatile.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Gets the data bytes in a list to send
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataBytes() As System.Collections.Generic.List(Of String) Implements ICommandHelper.GetDataBytes

        ' Hex writes no leading zero, so 10 becomes "A" and 255 becomes "FF". The sliders stop at
        ' 255, so CByte never overflows.
        _dataBytes = New List(Of String)
        Dim red As String = Hex(CByte(tbarRed.Value))
        Dim green As String = Hex(CByte(tbarGreen.Value))
        Dim blue As String = Hex(CByte(tbarBlue.Value))
        _dataBytes.Add(red)
        _dataBytes.Add(green)
        _dataBytes.Add(blue)
        'Toggle mode (if we start with bit property 1 then we put this bit to 1, so we start from bit 0 (right to left)
        Dim mode As String
        If rdoVolatile.Checked Then
            mode = "0"
        Else
            mode = "1"
        End If

        ' Mode is "0" for volatile and "1" for non-volatile, matching the constructor's mode
        ' argument.
        _dataBytes.Add(mode)
        Return _dataBytes

    End Function

    ''' <summary>
    ''' Only invalidates. The Paint handler reads all three sliders, so one handler serves every
    ''' slider.
    ''' </summary>
    Private Sub OnTBarValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbarRed.ValueChanged, tbarGreen.ValueChanged, tbarBlue.ValueChanged
        pnlColourPreview.Invalidate()

    End Sub

    Private Sub OnPanelColourPreviewPaint(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlColourPreview.Paint
        pnlColourPreview.BackColor = Color.FromArgb(tbarRed.Value, tbarGreen.Value, tbarBlue.Value)
    End Sub


    Public Function RequiredExpandedSize() As Integer Implements ICommandHelper.RequiredExpandedSize

        Return 0
    End Function
End Class

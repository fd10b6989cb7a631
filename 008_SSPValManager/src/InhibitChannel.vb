''' <summary>
''' Parameter helper for the set-inhibits command: one box per channel, ticked when the channel is
''' enabled. The bytes are the channel bitmask, channels 1 to 8 in the first byte, 9 to 16 in the
''' second and so on, as hex strings like those of ConvertValueToByte.
''' </summary>
Public Class InhibitChannel
    Inherits System.Windows.Forms.UserControl
    Implements ICommandHelper

    Private _channelBoxes As New List(Of CheckBox)
    Private WithEvents flpChannels As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}

    Public Sub New(ByVal highestChannel As Integer)
        Controls.Add(flpChannels)
        For channel As Integer = 1 To highestChannel
            Dim box As New CheckBox With {.Text = String.Format("Channel {0}", channel), .Checked = True, .Width = 90}
            _channelBoxes.Add(box)
            flpChannels.Controls.Add(box)
        Next
    End Sub

    Public Function GetDataBytes() As List(Of String) Implements ICommandHelper.GetDataBytes
        ' Two bytes at least, as the set-inhibits command takes.
        Dim bytes(Math.Max(2, CInt(Math.Ceiling(_channelBoxes.Count / 8))) - 1) As Byte
        For i As Integer = 0 To _channelBoxes.Count - 1
            If _channelBoxes(i).Checked Then bytes(i \ 8) = bytes(i \ 8) Or CByte(1 << (i Mod 8))
        Next
        Return bytes.Select(Function(b) Hex(b)).ToList
    End Function

    ''' <summary>
    ''' Extra height for rows of channel boxes beyond the first two.
    ''' </summary>
    Public Function RequiredExpandedSize() As Integer Implements ICommandHelper.RequiredExpandedSize
        Return Math.Max(0, (CInt(Math.Ceiling(_channelBoxes.Count / 4)) - 2) * 25)
    End Function

End Class

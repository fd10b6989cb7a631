Namespace ZALTARO_Interface

    ''' <summary>
    ''' A label that, when AutoSize is on, keeps its width and grows in height so its text wraps
    ''' onto further lines instead of running past the column it sits in.
    ''' </summary>
    Public Class WrappedLabel
        Inherits Label

        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim width As Integer = If(MaximumSize.Width > 0, MaximumSize.Width, Math.Max(Me.Width, 1))
            Dim textSize As Size = TextRenderer.MeasureText(Me.Text, Me.Font, New Size(width, Integer.MaxValue), TextFormatFlags.WordBreak)
            Return New Size(width, textSize.Height + Padding.Vertical)
        End Function

    End Class

End Namespace

Namespace ZALTARO_Interface

    ''' <summary>
    ''' A text cell that shows its value masked by PasswordChar (or the system's password
    ''' character) and edits it in a masked text box.
    ''' </summary>
    Public Class DataGridViewPasswordTextBoxCell
        Inherits DataGridViewTextBoxCell

        Public Property PasswordChar As Char
        Public Property UseSystemPasswordChar As Boolean

        Private ReadOnly Property MaskChar As Char
            Get
                Return If(UseSystemPasswordChar, ChrW(&H25CF), PasswordChar)
            End Get
        End Property

        Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, valueTypeConverter As System.ComponentModel.TypeConverter, formattedValueTypeConverter As System.ComponentModel.TypeConverter, context As DataGridViewDataErrorContexts) As Object
            Dim text As Object = MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
            ' Masks only when a mask character is set, the formatted value is a string and the
            ' context includes Display; other contexts get the plain text. For example, "abc" with
            ' '*' shows "***", so the masked length matches the real length.
            If MaskChar <> Nothing AndAlso TypeOf text Is String AndAlso (context And DataGridViewDataErrorContexts.Display) <> 0 Then
                Return New String(MaskChar, CStr(text).Length)
            End If
            Return text
        End Function

        Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            ' The grid reuses one TextBox editing control for many cells, so the masking set here
            ' is undone in DetachEditingControl. Without that, the next cell edited with the same
            ' box would stay masked.
            Dim box = TryCast(DataGridView.EditingControl, TextBox)
            If box IsNot Nothing Then
                box.UseSystemPasswordChar = UseSystemPasswordChar
                box.PasswordChar = PasswordChar
            End If
        End Sub

        Public Overrides Sub DetachEditingControl()
            Dim box = TryCast(DataGridView.EditingControl, TextBox)
            If box IsNot Nothing Then
                box.PasswordChar = Nothing
                box.UseSystemPasswordChar = False
            End If
            MyBase.DetachEditingControl()
        End Sub

        Public Overrides Function Clone() As Object
            ' The base Clone copies only the base cell's state. The grid clones the template cell
            ' for new rows, so without these two lines new cells would lose their mask.
            Dim cell = CType(MyBase.Clone(), DataGridViewPasswordTextBoxCell)
            cell.PasswordChar = PasswordChar
            cell.UseSystemPasswordChar = UseSystemPasswordChar
            Return cell
        End Function

    End Class

End Namespace

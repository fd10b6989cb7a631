' Defines a grid column whose password settings are held in two fields and pushed down to
' DataGridViewPasswordTextBoxCell instances. Each setter changes the column's own value, then the
' cell template, then every existing row's cell in this column, and then repaints the grid. Clone
' carries both settings over to the copy.
Imports System.ComponentModel

Namespace ZALTARO_Interface

    ''' <summary>
    ''' The constructor gives the base a DataGridViewPasswordTextBoxCell as its template, so rows
    ''' added later are built from a cell that already has these settings.
    ''' </summary>
    Public Class DataGridViewPasswordTextBoxColumn
        Inherits DataGridViewColumn

        Private _passwordChar As Char
        Private _useSystemPasswordChar As Boolean

        <Category("Password")>
        Public Property PasswordChar As Char
            Get
                Return _passwordChar
            End Get
            Set(value As Char)
                ' Nothing happens when the value is unchanged, so setting the same character again
                ' does not loop over the rows or refresh the grid. When the column is not yet in a
                ' grid, only the template is updated.
                Dim cell As DataGridViewPasswordTextBoxCell
                If _passwordChar <> value Then
                    _passwordChar = value
                    cell = TryCast(Me.CellTemplate, DataGridViewPasswordTextBoxCell)
                    If cell IsNot Nothing Then
                        cell.PasswordChar = value
                    End If
                    If Me.DataGridView IsNot Nothing Then
                        For Each row As DataGridViewRow In Me.DataGridView.Rows
                            ' Cells in this column that are not DataGridViewPasswordTextBoxCell
                            ' are skipped, not converted.
                            cell = TryCast(row.Cells(Me.Index), DataGridViewPasswordTextBoxCell)
                            If cell IsNot Nothing Then
                                cell.PasswordChar = value
                            End If
                        Next
                        ' Refresh repaints the grid, so the cells show the new masking at once.
                        Me.DataGridView.Refresh()
                    End If
                End If
            End Set
        End Property

        <Category("Password")>
        Public Property UseSystemPasswordChar As Boolean
            Get
                Return _useSystemPasswordChar
            End Get
            Set(value As Boolean)
                Dim cell As DataGridViewPasswordTextBoxCell
                ' Follows the same order as PasswordChar: the field first, then the template, then
                ' the existing rows, then a repaint.
                If _useSystemPasswordChar <> value Then
                    _useSystemPasswordChar = value
                    cell = TryCast(Me.CellTemplate, DataGridViewPasswordTextBoxCell)
                    If cell IsNot Nothing Then
                        cell.UseSystemPasswordChar = value
                    End If
                    If Me.DataGridView IsNot Nothing Then
                        For Each row As DataGridViewRow In Me.DataGridView.Rows
                            cell = TryCast(row.Cells(Me.Index), DataGridViewPasswordTextBoxCell)
                            If cell IsNot Nothing Then
                                cell.UseSystemPasswordChar = value
                            End If
                        Next
                        Me.DataGridView.Refresh()
                    End If
                End If
            End Set
        End Property

        Public Sub New()
            MyBase.New(New DataGridViewPasswordTextBoxCell())
        End Sub

        ''' <summary>
        ''' Both settings are set through the properties, so they also reach the clone's template
        ''' cell. Because each setter ignores an unchanged value, a setting equal to the clone's
        ''' starting default is not pushed again.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim column As DataGridViewPasswordTextBoxColumn = CType(MyBase.Clone(), DataGridViewPasswordTextBoxColumn)
            column.PasswordChar = _passwordChar
            column.UseSystemPasswordChar = _useSystemPasswordChar
            Return column
        End Function
    End Class

End Namespace

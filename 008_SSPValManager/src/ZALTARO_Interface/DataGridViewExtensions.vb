' Turns a DataGridView's double buffering on or off through reflection, because the DoubleBuffered
' property is non-public; it is looked up on the grid's runtime type.
Imports System.Reflection

Namespace ZALTARO_Interface

    Public Module DataGridViewExtensions
        <System.Runtime.CompilerServices.Extension>
        Public Sub DoubleBuffer(dgv As DataGridView, Optional doubleBuffered As Boolean = True)
            Dim dgvType As Type = dgv.[GetType]()
            Dim pi As PropertyInfo = dgvType.GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic)
            pi.SetValue(dgv, doubleBuffered, Nothing)
        End Sub
    End Module

End Namespace

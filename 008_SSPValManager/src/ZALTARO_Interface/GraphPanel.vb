' Panel that turns on double buffering when it paints, to cut redraw flicker.
Imports System.Windows.Forms.Design

Namespace ZALTARO_Interface
Public Class GraphPanel
    Inherits Panel

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        DoubleBuffered = True
        MyBase.OnPaint(e)
    End Sub
End Class
End Namespace

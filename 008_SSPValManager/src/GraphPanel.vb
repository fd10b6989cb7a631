''' <summary>
''' derived behaviour for the panel for the graphics on the top of the run tab
''' </summary>
Public Class GraphPanel
    Inherits Panel


    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Double buffering then applies to later repaints, which reduces flicker on the graph.
        DoubleBuffered = True
        MyBase.OnPaint(e)
    End Sub
End Class

''' <summary>
''' Binds any object as the grid's data source; clearing binds Nothing in its place.
''' </summary>
Public Class GridViewUserControl

    Public Sub BindMe(ByRef databind As Object)
        DataGridView1.DataSource = databind
    End Sub

    Public Sub ClearMe(ByRef databind As Object)
        Me.BindMe(Nothing)
    End Sub

End Class

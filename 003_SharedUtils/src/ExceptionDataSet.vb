''' <summary>
''' The typed DataSet that the table adapters fill: the tables tblexceptions and copy_datasets.
''' Their columns come from the database when an adapter fills them.
''' </summary>
<Global.System.ComponentModel.DesignerCategoryAttribute("code")>
Partial Public Class ExceptionDataSet
    Inherits Global.System.Data.DataSet

    Public Sub New()
        MyBase.New("ExceptionDataSet")
        Me.Tables.Add(New tblexceptionsDataTable())
        Me.Tables.Add(New copy_datasetsDataTable())
    End Sub

    Partial Public Class tblexceptionsDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("tblexceptions")
        End Sub
    End Class

    Partial Public Class copy_datasetsDataTable
        Inherits Global.System.Data.DataTable

        Public Sub New()
            MyBase.New("copy_datasets")
        End Sub
    End Class
End Class

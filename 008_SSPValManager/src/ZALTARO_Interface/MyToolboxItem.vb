Imports System.Drawing.Design
Imports System.Runtime.Serialization

Namespace ZALTARO_Interface
''' <summary>
''' Serializable lets this ToolboxItem be stored, and the second constructor rebuilds an instance
''' from that stored data.
''' </summary>
<Serializable()> _
Friend Class MyToolboxItem
    Inherits System.Drawing.Design.ToolboxItem
    Public Sub New(ByVal toolType As Type)
        MyBase.New(toolType)
    End Sub

    ''' <summary>
    ''' Deserialization constructor; it restores state through ToolboxItem.Deserialize.
    ''' </summary>
    Public Sub New(info As SerializationInfo, context As StreamingContext)
        ' The parameterless base constructor runs first and leaves the item empty until
        ' Deserialize fills it from info.
        Deserialize(info, context)
    End Sub
End Class
End Namespace

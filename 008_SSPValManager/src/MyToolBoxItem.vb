' Toolbox entry for a given control type. Its serialization constructor restores the item's state
' through ToolboxItem.Deserialize.
Imports System.Drawing.Design
Imports System.Runtime.Serialization
Imports System.Windows.Forms.Design


<Serializable()> _
Friend Class MyToolboxItem

  Inherits ToolboxItem


  Public Sub New(ByVal toolType As Type)

    MyBase.New(toolType)

  End Sub

  Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

    Deserialize(info, context)

  End Sub

End Class

''' <summary>
''' Declares an empty public class that adds no members or behaviour.
''' </summary>
Public Class TransparentFrm

End Class

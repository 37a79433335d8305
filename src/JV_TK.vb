''' <summary>
''' Record type whose GetData override returns Nothing, like the base.
''' </summary>
Public Class JV_TK
    Inherits JVData

    Public Overrides Function GetData() As String
    End Function

End Class

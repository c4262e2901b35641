''' <summary>
''' Blueprint of a floor tile: the classification "Floor" that imported tiles are saved under.
''' </summary>
Public Class clsFloorBP
    Inherits clsEntityBP

    Public Shared AsString As String = "clsFloorBP"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            ' "clsFloorBP" gives Substring(3, 5), which is "Floor".
            Return AsString.Substring("cls".Length, AsString.Length - "clsBP".Length)
        End Get
    End Property
    Public Overrides ReadOnly Property ClassName As String
        Get
            Return AsString
        End Get
    End Property

    Public Overrides Function fncGetNewInstance() As clsEntity
        fncGetNewInstance = New clsFloor
    End Function

    Public Overrides Sub subClassSpecificInitiation()

    End Sub
End Class

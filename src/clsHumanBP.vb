''' <summary>
''' Blueprint whose ClassName returns clsEntityBP.AsString, so its ClassNameClean and ToString give
''' "Entity". It adds no initiation of its own and supplies a fixed intro text.
''' </summary>
Public Class clsHumanBP
    Inherits clsEntityBP
    Public Overrides ReadOnly Property ClassName As String
        Get
            Return clsEntityBP.AsString
        End Get
    End Property

    Public Overrides ReadOnly Property ShortIntroForWhenCreatingNewDynamicBlueprint As String
        Get
            Return "No description: clsHumanBP"
        End Get
    End Property

    Public Overrides Sub subClassSpecificInitiation()

    End Sub
    Public Overrides Function fncGetNewInstance() As clsEntity
        Throw New NotImplementedException
    End Function
End Class

''' <summary>
''' Blueprint layer under clsEntityBP shared by clsAnimalBP and clsPlantBP. "clsLivingBP" cleans to
''' "Living" through Substring(3, 11 − 5), and its class-specific initiation does nothing.
''' </summary>
Public Class clsLivingBP

    Inherits clsEntityBP

    Public Shared AsString As String = "clsLivingBP"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            Return AsString.Substring("cls".Length, AsString.Length - "clsBP".Length)
        End Get
    End Property
    Public Overrides ReadOnly Property ClassName As String
        Get
            Return AsString
        End Get
    End Property
    Public Overrides Function fncGetNewInstance() As clsEntity
        Throw New NotImplementedException
    End Function
    Public Overrides Sub subClassSpecificInitiation()

    End Sub
End Class

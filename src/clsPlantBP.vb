''' <summary>
''' Blueprint layer between clsLivingBP and clsGrassBP. "clsPlantBP" cleans to "Plant" through
''' Substring(3, 10 − 5), and its class-specific initiation adds nothing.
''' </summary>
Public Class clsPlantBP

    Inherits clsLivingBP
    Public Shared AsString As String = "clsPlantBP"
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
    Public Overrides Sub subClassSpecificInitiation()
    End Sub

End Class

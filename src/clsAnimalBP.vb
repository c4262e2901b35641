''' <summary>
''' Blueprint layer between clsLivingBP and clsBovineBP. AsStringClean cuts "cls" and "BP" from
''' "clsAnimalBP": Substring(3, 11 − 5) gives "Animal", and the inherited ClassNameClean gives the
''' same.
''' </summary>
Public Class clsAnimalBP
    Inherits clsLivingBP

    Public Shared AsString As String = "clsAnimalBP"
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

End Class

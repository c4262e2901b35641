''' <summary>
''' Entity whose fncSay shows the given text in a message box and returns True once it is closed.
''' Its name "clsHuman" cleans to "Human" through Substring(3, 8 − 3).
''' </summary>
Public Class clsHuman
    Inherits clsEntity

    Public Shared AsString As String = "clsHuman"
    Public Shared ReadOnly Property AsStringClean As String
        Get
            Return AsString.Substring("cls".Length, AsString.Length - "cls".Length)
        End Get
    End Property
    Public Overrides ReadOnly Property ClassName As String
        Get
            Return AsString
        End Get
    End Property

    Public Overrides ReadOnly Property GetContentForFile As ArrayList
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public Function fncSay(bvLineToSay As String) As Boolean
        MsgBox(bvLineToSay)
        Return True
    End Function
End Class

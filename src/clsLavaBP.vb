Option Compare Text
Imports System.Drawing

''' <summary>
''' Blueprint for lava. It blocks movement and has no gravity, which is the reverse of the rubble
''' blueprint.
''' </summary>
<Serializable>
Public Class clsLavaBP

    Inherits clsEntityBP
#Region "Properties"
    '*****For debug******
    Public Shared AsStringClean As String
    Public Overrides ReadOnly Property PathToClass As String
        Get
            Return clsEntityBP.cPath & "Lava\"
        End Get
    End Property
    Public Overrides ReadOnly Property ClassAsString As String
        Get
            ' Option Compare Text makes this comparison case-insensitive.
            If gClassname = AsStringClean Then
                Return gClassname
            Else
                Return gCompleteClassName
            End If
        End Get
    End Property 'The name of the class
    Public Overrides ReadOnly Property IsBlocked As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property HasGravity As Boolean
        Get
            Return False
        End Get
    End Property
#End Region


#Region "Subs/functions"

    ''' <summary>
    ''' Returns True only for another clsLavaBP with the same ID. Any other type, including Nothing,
    ''' gives False.
    ''' </summary>
    Public Overrides Function IsSame(ByVal bvObject As Object) As Boolean

        If TypeOf (bvObject) Is clsLavaBP Then

            Dim Object1AsLava As clsLavaBP = CType(bvObject, clsLavaBP)

            If Me.ID = Object1AsLava.ID Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
#End Region

End Class

Option Compare Text
Imports System.Drawing

''' <summary>
''' Blueprint for rubble. It does not block movement and has gravity, which is the reverse of the
''' lava blueprint.
''' </summary>
<Serializable>
Public Class clsRubbleBP

    Inherits clsEntityBP

#Region "Properties"
    '*****For debug******
    Public Shared AsStringClean As String

    Public Overrides ReadOnly Property PathToClass As String
        Get
            Return clsEntityBP.cPath & "Rubble\"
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
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasGravity As Boolean
        Get
            Return True
        End Get
    End Property

#End Region


#Region "Subs/functions"

    ''' <summary>
    ''' Returns True only for another clsRubbleBP with the same ID. Any other type, including
    ''' Nothing, gives False.
    ''' </summary>
    Public Overrides Function IsSame(ByVal bvObject As Object) As Boolean

        If TypeOf (bvObject) Is clsRubbleBP Then

            Dim Object1AsRubble As clsRubbleBP = CType(bvObject, clsRubbleBP)

            If Me.ID = Object1AsRubble.ID Then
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

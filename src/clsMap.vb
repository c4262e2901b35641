''' <summary>
''' The 50 by 50 map of slots. Outside 0..49 it gives Nothing, so the view can ask for slots off the
''' map.
''' </summary>
Public Class clsMap
    Private _MapSlots(,) As clsMapSlot

    Default Public ReadOnly Property GetMapSlot(bvHorizontalID As Integer, bvVerticalID As Integer) As clsMapSlot
        Get
            If bvHorizontalID < 0 OrElse bvVerticalID < 0 OrElse bvHorizontalID > 49 OrElse bvVerticalID > 49 Then
                Return Nothing
            End If
            Return _MapSlots(bvHorizontalID, bvVerticalID)
        End Get
    End Property

    Public Sub subInitiate(bvEntities As clsEntities)
        ReDim _MapSlots(49, 49)
        For rHorizontalID = 0 To 49
            For rVerticalID = 0 To 49
                _MapSlots(rHorizontalID, rVerticalID) = New clsMapSlot(rHorizontalID, rVerticalID)
            Next
        Next
    End Sub
End Class

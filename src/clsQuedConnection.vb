''' <summary>
''' Parses a saved value of the form "IDA|type|IDB": "4|IsOn|7" gives IDA "4", ConnectionType "IsOn"
''' and IDB "7". Fewer than three parts raise ArgumentOutOfRangeException, and ConnectionTypeAsEnum
''' always returns IsOn.
''' </summary>
Public Class clsQuedConnection
    Public IDA As String
    Public IDB As String
    Public ConnectionType As String
    Public ReadOnly Property ConnectionTypeAsEnum As clsPhysicalConnectionCollection.eConnectionTypes
        Get
            Return clsPhysicalConnectionCollection.eConnectionTypes.IsOn
        End Get
    End Property
    Public Sub New(bvValues As String)
        Dim mValues As New ArrayList
        mValues.AddRange(bvValues.Split("|"c))
        IDA = mValues.Item(0).ToString
        ConnectionType = mValues.Item(1).ToString
        IDB = mValues.Item(2).ToString
    End Sub
End Class

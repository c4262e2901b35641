''' <summary>
''' Declares one read-only ArrayList property that implementing types must provide.
''' </summary>
Public Interface EntityInterface
    ReadOnly Property GetContentForFile As ArrayList

End Interface

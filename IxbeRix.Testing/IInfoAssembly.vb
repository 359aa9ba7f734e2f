''' <summary>
''' Common view of a loaded or failed assembly: its name and path.
''' </summary>
Public Interface IInfoAssembly
    ReadOnly Property Name() As String
    ReadOnly Property CodeLocation() As String
End Interface

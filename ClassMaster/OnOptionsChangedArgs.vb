''' <summary>
''' Immutable carrier for one options-change flag, set once at construction and only read afterward.
''' </summary>
Friend Class OnOptionsChangedArgs
    Private _publicOnly As Boolean

    Friend Sub New(ByVal publicOnly As Boolean)
        _publicOnly = publicOnly
    End Sub

    Friend ReadOnly Property PublicOnly() As Boolean
        Get
            Return _publicOnly
        End Get
    End Property
End Class

Imports IxbeRix.Reflection
''' <summary>
''' Behaves as a plain PropertyGrid; the Enter handler below runs no code.
''' </summary>
Public Class ObjectViewer
    Inherits PropertyGrid


    Private Sub ObjectViewer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter

    End Sub
End Class

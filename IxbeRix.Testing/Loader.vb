' Reads a whole text file whose path joins a base directory, fixed by the parameterless
' constructor or passed in, with a relative name.
Imports System.IO

Public Class Loader
#Region "Private Variables"
    Private msLoadLocation As String
#End Region

#Region "Constructors"

    Public Sub New()
        msLoadLocation = "c:\dev\testdata"
    End Sub
    Public Sub New(ByVal loadLocation As String)
        msLoadLocation = loadLocation
    End Sub

#End Region

#Region "Subs and Functions"

    Public Function GetFileData(ByVal sourceLocation As String) As String
        Dim rdr As StreamReader = Nothing
        Try
            ' An open or read failure throws to the caller, and Finally still closes any reader
            ' that was opened.
            rdr = New StreamReader((msLoadLocation + "\" + sourceLocation))

            Return rdr.ReadToEnd()

        Finally
            If rdr IsNot Nothing Then rdr.Close()

        End Try
    End Function
#End Region

End Class

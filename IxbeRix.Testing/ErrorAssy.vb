''' <summary>
''' Entry for an assembly file that could not be loaded. It keeps the path and the exception
''' message so the failure still appears in the list.
''' </summary>
Public Class ErrorAssy
    Implements IInfoAssembly

#Region "IInfoAssembly Members"

    Private _codeLocation As String
    Private _name As String
    Private _loadError As String
    ''' <summary>
    ''' Creates an ErrorAssy for the specified assembly file
    ''' </summary>
    ''' <param name="inAsm">Assembly File that failed to load</param>
    ''' <param name="loadError">Exception text from what happened with the TestAssy</param>
    Public Sub New(ByVal inAsm As String, ByVal loadError As String)
        Me._codeLocation = inAsm
        ' The name is the file title without folder or extension. For example,
        ' "C:\bin\Foo.Tests.dll" gives "Foo.Tests", the same key a loaded TestAssy would use.
        Me._name = System.IO.Path.GetFileNameWithoutExtension(inAsm)
        Me._loadError = loadError
    End Sub

    ''' <summary>
    ''' Path to the Codebase (Full Path)
    ''' </summary>
    Public ReadOnly Property CodeLocation() As String Implements IInfoAssembly.CodeLocation
        Get
            Return _codeLocation
        End Get
    End Property
    ''' <summary>
    ''' Assembly Name (File Title)
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IInfoAssembly.Name
        Get
            Return _name
        End Get
    End Property
    ''' <summary>
    ''' Exception text as String from error loading TestAssy
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>Exception Text</returns>
    Public ReadOnly Property LoadError() As String
        Get
            Return _loadError
        End Get
    End Property

#End Region
End Class

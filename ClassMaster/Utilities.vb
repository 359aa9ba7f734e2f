Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Xml
Imports Microsoft.Win32

Namespace Global.IxbeRix.Utilities

    Public NotInheritable Class FileHelper
        ''' <summary>
        ''' The whole text of the file at path.
        ''' </summary>
        Public Shared Function GetFileData(ByVal path As String) As String
            Return File.ReadAllText(path)
        End Function
    End Class

    Public NotInheritable Class TypeHelper
        ''' <summary>
        ''' The type of that name, looked up in every loaded assembly when Type.GetType does not
        ''' know it; Nothing when none has it.
        ''' </summary>
        Public Shared Function GetTypeEx(ByVal typeName As String) As Type
            Dim found As Type = Type.GetType(typeName)
            If found Is Nothing Then
                For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                    found = asm.GetType(typeName)
                    If found IsNot Nothing Then Exit For
                Next
            End If
            Return found
        End Function

        ''' <summary>
        ''' The short name with generic arguments written out, e.g. "List&lt;String&gt;".
        ''' </summary>
        Public Shared Function GetTypeName(ByVal t As Type) As String
            If Not t.IsGenericType Then Return t.Name
            Dim args As New List(Of String)
            For Each arg As Type In t.GetGenericArguments()
                args.Add(GetTypeName(arg))
            Next
            Return t.Name.Split("`"c)(0) & "<" & String.Join(",", args.ToArray()) & ">"
        End Function
    End Class

    Public NotInheritable Class ExceptionHelper
        ''' <summary>
        ''' The messages of e and its inner exceptions, one a line.
        ''' </summary>
        Public Shared Function GetExceptionMessage(ByVal e As Exception, ByVal parentMessage As String) As String
            If Not e Is Nothing Then
                parentMessage += " " + e.Message + vbLf
                If Not e.InnerException Is Nothing Then
                    Return GetExceptionMessage(e.InnerException, parentMessage)
                Else : Return parentMessage
                End If
            Else : Return String.Empty
            End If
        End Function
    End Class

    ''' <summary>
    ''' While the options are open, the file dialog that adds assemblies may browse the assembly
    ''' cache as plain folders: Fusion's DisableCacheViewer flag turns its shell view off.
    ''' </summary>
    Public NotInheritable Class RegistryHelper
        Private Const FusionKey As String = "Software\Microsoft\Fusion"
        Private Const CacheViewerFlag As String = "DisableCacheViewer"

        Public Shared Sub EnableCacheViewer()
            Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(FusionKey)
                key.SetValue(CacheViewerFlag, 1, RegistryValueKind.DWord)
            End Using
        End Sub

        Public Shared Sub ResetCacheViewer()
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(FusionKey, True)
                If key IsNot Nothing Then key.DeleteValue(CacheViewerFlag, False)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Saves and loads objects as SOAP; on loading, types from the testing assemblies (the
    ''' settings' XML list of paths) resolve even when the program has not loaded them.
    ''' </summary>
    Public Class Persister
        Inherits SerializationBinder

        Private _testingAssemblies As String

        Public Sub New(ByVal testingAssemblies As String)
            _testingAssemblies = testingAssemblies
        End Sub

        Public Sub SaveSoapObject(ByVal path As String, ByVal obj As Object)
            Using stream As New FileStream(path, FileMode.Create)
                Dim formatter As New SoapFormatter()
                formatter.Serialize(stream, obj)
            End Using
        End Sub

        Public Function LoadSoapObject(ByVal path As String) As Object
            Using stream As New FileStream(path, FileMode.Open, FileAccess.Read)
                Dim formatter As New SoapFormatter()
                formatter.Binder = Me
                AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveTestingAssembly
                Try
                    Return formatter.Deserialize(stream)
                Finally
                    RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveTestingAssembly
                End Try
            End Using
        End Function

        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim asm As Assembly = ResolveTestingAssembly(Me, New ResolveEventArgs(assemblyName))
            If asm IsNot Nothing Then Return asm.GetType(typeName)
            Return Type.GetType(typeName & ", " & assemblyName)
        End Function

        ''' <summary>
        ''' The testing assembly whose name matches, loaded from its listed path.
        ''' </summary>
        Private Function ResolveTestingAssembly(ByVal sender As Object, ByVal args As ResolveEventArgs) As Assembly
            Dim wanted As String = New AssemblyName(args.Name).Name
            If String.IsNullOrEmpty(_testingAssemblies) Then Return Nothing
            Dim doc As New XmlDocument
            doc.LoadXml(_testingAssemblies)
            For Each node As XmlNode In doc.SelectNodes("//assemblies/assembly")
                Dim location As String = node.InnerText.Trim()
                If String.Compare(Path.GetFileNameWithoutExtension(location), wanted, True) = 0 AndAlso File.Exists(location) Then
                    Return Assembly.LoadFrom(location)
                End If
            Next
            Return Nothing
        End Function
    End Class

End Namespace

' Loads an assembly from a file path and indexes its types for testing. The constructor walks
' every type of every module and keeps those that pass a kind and visibility filter chosen by the
' shared TestAssys.publicOnly flag. It wraps each kept type in a TestType and stores it by full
' name. LoadNestedTypes then walks the nested types of each stored type. The flag must be set
' before construction, since TestType reads it too.
Imports System.Reflection

Public Class TestAssy
    Implements IInfoAssembly


#Region "Private Variables"

    Private slTypes As New SortedList
    Private asmName As String
    Private location As String
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Creates a TestAssy with the specified assembly file
    ''' </summary>
    ''' <param name="inAsm">Assembly File to load</param>
    Public Sub New(ByVal inAsm As String)
        location = inAsm
        asmName = System.IO.Path.GetFileNameWithoutExtension(inAsm)
        Dim Asm As Assembly
        Try
            Asm = Assembly.LoadFrom(inAsm)
        Catch ex As Exception
            Asm = Assembly.LoadFrom(inAsm)
        End Try

        Dim AsmMod As [Module]
        Dim AsmType As Type
        Dim doAdd As Boolean
        Dim newTyp As TestType
        For Each AsmMod In Asm.GetModules
            For Each AsmType In AsmMod.GetTypes()
                If TestAssys.publicOnly Then
                    ' Example: a public enum, a public class derived from ApplicationException, or
                    ' a public generic class is left out; a public struct or interface is kept.
                    doAdd = AsmType.IsPublic AndAlso ((AsmType.IsInterface Or AsmType.IsClass Or AsmType.IsValueType Or AsmType.IsPrimitive) And Not ((AsmType.IsSubclassOf(GetType(ApplicationException)) Or AsmType.IsEnum) Or AsmType.IsGenericType))
                Else
                    doAdd = ((AsmType.IsInterface Or AsmType.IsClass Or AsmType.IsValueType Or AsmType.IsPrimitive)) And Not ((AsmType.IsSubclassOf(GetType(ApplicationException)) Or AsmType.IsEnum) Or AsmType.IsGenericType)

                End If

                If doAdd Then
                    newTyp = New TestType(AsmType)
                    ' A full name already stored keeps its first entry, and its nested types are
                    ' walked only on that first add.
                    If Not slTypes.ContainsKey(AsmType.FullName) Then
                        slTypes.Add(AsmType.FullName, newTyp)
                        LoadNestedTypes(AsmType)
                    End If
                End If
            Next
        Next

    End Sub

    Private Sub LoadNestedTypes(ByVal typ As Type)
        Dim doAdd As Boolean
        Dim AsmType As Type
        Dim newTyp As TestType
        For Each AsmType In typ.GetNestedTypes()
            ' Nested types need public nesting whatever publicOnly says, and generic nested types
            ' are not excluded here.
            doAdd = AsmType.IsNestedPublic AndAlso ((AsmType.IsInterface Or AsmType.IsClass Or AsmType.IsValueType Or AsmType.IsPrimitive) And Not ((AsmType.IsSubclassOf(GetType(ApplicationException)) Or AsmType.IsEnum)))
            If doAdd Then
                newTyp = New TestType(AsmType)
                slTypes.Add(AsmType.FullName, newTyp)
            End If
            ' Recurses even into nested types that were left out, so a public type inside a
            ' private one can still be added; Add throws on a repeated full name.
            LoadNestedTypes(AsmType)
        Next
    End Sub

    Function FilterTypeByName(ByVal m As Type, ByVal filterCriteria As Object) As Boolean
        ' Case-insensitive substring test in the TypeFilter delegate shape: criteria "test"
        ' matches a type named MyTestType; no match falls through to False.
        If m.Name.ToUpper().Contains(filterCriteria.ToString().ToUpper()) Then Return True
    End Function
#End Region

#Region "Implement IInfoAssembly"

    ''' <summary>
    ''' Assembly's name as a String
    ''' </summary>
    Public ReadOnly Property Name() As String Implements IInfoAssembly.Name
        Get
            Return asmName
        End Get
    End Property

    ''' <summary>
    ''' Types for that assembly
    ''' </summary>
    ''' <value>SortedList of TestTypes</value>
    ''' <returns>SortedList</returns>
    Public ReadOnly Property Types() As SortedList
        Get
            ' Hands out the live list, so changes by a caller show up here.
            Return slTypes
        End Get
    End Property

    Public ReadOnly Property CodeLocation() As String Implements IInfoAssembly.CodeLocation
        Get
            Return location
        End Get
    End Property


#End Region

End Class

Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Reflection catalogue of one type: constructors, methods, fields and interfaces, each held in
''' a SortedList keyed by a display string. The filters read TestAssys.publicOnly only during
''' construction.
''' </summary>
Public Class TestType
#Region "Private Variables"
    Private slConstructors As New SortedList
    Private slMethods As New SortedList
    Private slFields As New SortedList
    Private slInterfaces As New SortedList
    Private typeName As String
    Private _type As Type
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates a TestType with that type
    ''' </summary>
    ''' <param name="inType">Type to inspect</param>
    Public Sub New(ByVal inType As Type)
        _type = inType
        typeName = inType.FullName
        Dim constructor As ConstructorInfo
        Dim newDoAdd As Boolean
        ' Only instance constructors declared on this type are read, public and non-public.
        ' publicOnly then drops the non-public ones.
        For Each constructor In inType.GetConstructors(BindingFlags.DeclaredOnly Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            Try
                If TestAssys.publicOnly Then
                    newDoAdd = constructor.IsPublic And constructor.MemberType = MemberTypes.Constructor
                Else
                    newDoAdd = constructor.MemberType = MemberTypes.Constructor
                End If
                ' The key comes from BuildSignature, for example
                ' "Widget(System.Int32,System.String)". An entry whose Add throws is skipped,
                ' so the other constructors are still listed.
                If newDoAdd Then slConstructors.Add(BuildSignature(constructor), constructor)
            Catch ex As Exception
            End Try
        Next
        ' Lets the Windows Forms message loop run between member groups, so a UI stays
        ' responsive while large types are walked.
        Application.DoEvents()
        Dim mthd As MethodInfo
        Dim doAdd As Boolean
        ' DeclaredOnly is not passed here, so inherited instance methods are included, unlike
        ' constructors and fields.
        For Each mthd In inType.GetMethods(BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
            If TestAssys.publicOnly Then
                doAdd = mthd.IsPublic And mthd.MemberType = MemberTypes.Method
            Else
                doAdd = mthd.MemberType = MemberTypes.Method
            End If
            If doAdd Then
                Try
                    ' The key appends the return type to the signature, for example
                    ' "Add(System.Int32,System.Int32) System.Int32". A repeated key keeps the
                    ' first method found.
                    Dim iStr As String = BuildSignature(mthd) + " " + mthd.ReturnType.ToString
                    If Not slMethods.ContainsKey(iStr) Then slMethods.Add(iStr, mthd)
                Catch ex As Exception
                End Try
            End If
        Next
        Application.DoEvents()
        Dim iFace As Type
        Dim iTyp As TestType

        ' Each interface becomes its own TestType, built with the same filters. GetInterfaces
        ' also returns interfaces inherited from base types. One built on the type's own type
        ' parameters has no FullName to list it under and is left out.
        For Each iFace In inType.GetInterfaces()
            If Not IsNothing(iFace.FullName) Then
                iTyp = New TestType(iFace)
                slInterfaces.Add(iFace.FullName, iTyp)
            End If
        Next
        Dim fld As FieldInfo
        ' Fields are keyed by plain name, and an entry whose Add throws is skipped.
        For Each fld In inType.GetFields(BindingFlags.DeclaredOnly Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic)
            Try
                If TestAssys.publicOnly Then
                    doAdd = fld.IsPublic
                Else
                    doAdd = True
                End If
                If doAdd Then slFields.Add(fld.Name, fld)
            Catch ex As Exception
            End Try
        Next
        Application.DoEvents()

    End Sub
#End Region

#Region "Public Members and Functions"

    ''' <summary>
    ''' Name of TestType as String (full type name)
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String of the full type name</returns>
    Public ReadOnly Property Name() As String
        Get
            Return typeName
        End Get
    End Property

    ''' <summary>
    ''' ICollection of all methods
    ''' </summary>
    ''' <value>ICollection</value>
    ''' <returns>ICollection of Methods</returns>

    Public ReadOnly Property Methods() As ICollection
        Get
            ' Only the sorted keys are exposed. Pass one back to GetTestMember to get the
            ' method.
            Return slMethods.Keys
        End Get
    End Property

    ''' <summary>
    ''' ICollection of all fields
    ''' </summary>
    ''' <value>ICollection</value>
    ''' <returns>ICollection of fields</returns>
    Public ReadOnly Property Fields() As ICollection
        Get
            Return slFields.Keys
        End Get
    End Property

    ''' <summary>
    ''' ICollection of all constructors
    ''' </summary>
    ''' <value>ICollection</value>
    ''' <returns>ICollection of constructors</returns>
    Public ReadOnly Property Constructors() As ICollection
        Get
            Return slConstructors.Keys
        End Get
    End Property

    ''' <summary>
    ''' Any additional interfaces, are listed in alphabetical order and can be iterated, passing references to TestType Objects
    ''' </summary>
    ''' <value>SortedList</value>
    ''' <returns>SortedList of TestType Objects</returns>
    Public ReadOnly Property Interfaces() As SortedList
        Get
            Return slInterfaces
        End Get
    End Property

    ''' <summary>
    ''' member must be the exact key from Methods, including the return type. An unknown or null
    ''' key gives Nothing.
    ''' </summary>
    Public Function GetTestMember(ByVal member As String) As MethodBase
        Try
            Return CType(slMethods.Item(member), MethodBase)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' constr must be an exact key from Constructors. A miss gives Nothing.
    ''' </summary>
    Public Function GetTestConstructor(ByVal constr As String) As ConstructorInfo
        Try
            Return CType(slConstructors.Item(constr), ConstructorInfo)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Looks up by plain field name. A miss gives Nothing.
    ''' </summary>
    Public Function GetTestField(ByVal [field] As String) As FieldInfo
        Try
            Return CType(slFields.Item([field]), FieldInfo)
        Catch
            Return Nothing
        End Try
    End Function

    Public Function GetTestType() As System.Type
        Return _type

    End Function

    ''' <summary>
    ''' Builds "Name(Type1,Type2)" from full parameter type names. Constructors use the
    ''' declaring type's short name instead of ".ctor". Commas are placed by parameter position,
    ''' so none follows the last parameter, and no parameters gives "Name()".
    ''' </summary>
    Private Function BuildSignature(ByVal method As MethodBase) As String
        Dim mstr As New StringBuilder
        Dim parameter As ParameterInfo
        ' Get all parameters (both type and name)
        Dim parameterInfoArray As ParameterInfo() = method.GetParameters()

        If method.MemberType = MemberTypes.Constructor Then
            mstr.Append(method.DeclaringType.Name + "(")
        Else
            mstr.Append(method.Name + "(")
        End If

        ' Loop through the parameters and create the method signature string
        For Each parameter In parameterInfoArray
            mstr.Append(parameter.ParameterType)
            If parameter.Position <> parameterInfoArray.Length - 1 Then
                mstr.Append(",")
            End If
        Next parameter
        mstr.Append(")")

        ' Return signature
        Return mstr.ToString()

    End Function


#End Region

End Class

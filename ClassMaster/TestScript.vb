Imports System.Reflection
Imports IxbeRix.TypeServices
Imports IxbeRix.Utilities


<Serializable()> _
Friend Class TestScript
  Private _objType As Object
  Private _objInterfaceType As Object
  Private _objTest As Object
  Private _objMethod As MethodBase
  Private _params() As Object
  Private _constrParams() As Object
  Private _objConstr As ConstructorInfo
  Private _name As String
  Private _returnOutput As Boolean

  Friend Property InputType() As Object
    Get
      Return _objType
    End Get
    Set(ByVal value As Object)
      _objType = value
    End Set
  End Property

  Friend Property InputMethod() As MethodBase
    Get
      Return _objMethod
    End Get
    Set(ByVal value As MethodBase)
      _objMethod = value
    End Set
  End Property

  Friend Property InputConstructor() As ConstructorInfo
    Get
      Return _objConstr
    End Get
    Set(ByVal value As ConstructorInfo)
      _objConstr = value
    End Set
  End Property

  Friend Property InterfaceType() As Object
    Get
      Return _objInterfaceType
    End Get
    Set(ByVal value As Object)
      _objInterfaceType = value
    End Set
  End Property

  Friend Property MethodParameters() As Object
    Get
      Return _params
    End Get
    Set(ByVal value As Object)
      _params = DirectCast(value, Object())
    End Set
  End Property

  Friend Property ConstrParameters() As Object()
    Get
      Return _constrParams
    End Get
    Set(ByVal value As Object())
      _constrParams = value
    End Set
  End Property

  Friend Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal value As String)
      _name = value
    End Set
  End Property

  Friend Property ReturnOutput() As Boolean
    Get
      Return _returnOutput
    End Get
    Set(ByVal value As Boolean)
      _returnOutput = value
    End Set
  End Property

  Friend Sub New()

  End Sub

  ''' <summary>
  ''' Fields are assigned before the arrays are sized because GetAllConstructorParameters and
  ''' GetAllMethodParameters read _objType, _objMethod and _objConstr. A count of zero makes ReDim
  ''' produce an empty array, not Nothing.
  ''' </summary>
  Friend Sub New(ByVal objTest As Type, ByVal objMethod As MethodBase, ByVal objConstr As ConstructorInfo, ByVal scriptName As String)
    _objType = objTest
    _objMethod = objMethod
    _objConstr = objConstr
    _name = scriptName
    ' One value for each type argument, then one for each parameter, as the lists below hold them.
    If Not _objConstr Is Nothing Then
      ReDim _constrParams(GetAllConstructorParameters.Count - 1)
    End If
    If Not _objMethod Is Nothing Then
      ReDim _params(GetAllMethodParameters.Count - 1)
    End If
  End Sub

  ''' <summary>
  ''' Rebuilds a script from a saved source by loading a second instance and copying its fields into
  ''' this one. _objInterfaceType is not among the copied fields.
  ''' </summary>
  Friend Sub New(ByVal scriptSource As String)
    Dim objScript As TestScript = Load(scriptSource)
    _objType = objScript.InputType
    _objMethod = objScript.InputMethod
    _objConstr = objScript.InputConstructor
    _name = objScript.Name
    _returnOutput = objScript.ReturnOutput
    _constrParams = objScript.ConstrParameters
    _params = DirectCast(objScript.MethodParameters, Object())
  End Sub

  ''' <summary>
  ''' The Persister is built from the TestingAssemblies setting on each call, and the whole instance
  ''' is handed to SaveSoapObject.
  ''' </summary>
  Friend Sub Save(ByVal scriptFilePath As String)
    Dim settings As New UserAppSettings
    Dim testPersister As New Persister(settings.TestingAssemblies)
    testPersister.SaveSoapObject(scriptFilePath, Me)

  End Sub

  ''' <summary>
  ''' Load expects the loaded object to be a TestScript; DirectCast throws InvalidCastException for
  ''' any other object type.
  ''' </summary>
  Private Function Load(ByVal scriptSource As String) As TestScript
    Dim settings As New UserAppSettings
    Dim testPersister As New Persister(settings.TestingAssemblies)
    Dim newScript As TestScript = DirectCast(testPersister.LoadSoapObject(scriptSource), TestScript)
    Return newScript
  End Function

  ''' <summary>
  ''' Resolves each parameter's concrete type. A parameter typed by a type parameter is looked up by
  ''' GenericParameterPosition in the method's own generic arguments if it has any, otherwise in
  ''' constructedType's. For example, Add(item As T) declared on Box(Of T), with constructedType
  ''' Box(Of Integer), yields {Integer}.
  ''' </summary>
  Private Function GetMethodParamTypes(ByVal constructedType As Type, ByVal objMethod As MethodInfo) As Type()
    Dim paramTypes() As Type
    Dim parms As ParameterInfo() = objMethod.GetParameters
    Dim genericTypes() As Type = Nothing
    Dim i As Integer
    If Not IsNothing(parms) Then
      ReDim Preserve paramTypes(parms.Length - 1)
      If objMethod.GetGenericArguments.Length > 0 Then
        genericTypes = objMethod.GetGenericArguments
      Else
        genericTypes = constructedType.GetGenericArguments
      End If
      For i = 0 To parms.Length - 1
        'nested generics, based on the constructed type's generic arguments
        If parms(i).ParameterType.IsGenericParameter Then
          ' When no generic arguments are available, the slot is left as Nothing.
          If Not IsNothing(genericTypes) Then
            paramTypes(i) = genericTypes(parms(i).ParameterType.GenericParameterPosition)
          End If
        Else
          paramTypes(i) = parms(i).ParameterType
        End If
      Next
    Else
      paramTypes = Type.EmptyTypes
    End If
    Return paramTypes
  End Function

  ''' <summary>
  ''' Turns the stored method into one that can be invoked on objTest. A generic method definition
  ''' is closed with the Type values stored at its type-argument positions in MethodParameters.
  ''' Otherwise the method is looked up again by name and resolved parameter types on objTest's
  ''' runtime type.
  ''' </summary>
  Friend Function GetInvokableMethod(ByVal objTest As Object) As MethodInfo

    If Not IsNothing(_objMethod) AndAlso Not IsNothing(objTest) Then
      If _objMethod.ContainsGenericParameters OrElse objTest.GetType.IsGenericType Then
        'method or type is generic

        If CType(_objMethod, MethodInfo).IsGenericMethodDefinition Then
          Dim types As New List(Of Type)
          For Each p As ParmInfo In GetAllMethodParameters()
            If p.IsGeneric Then
              types.Add(CType(Me.MethodParameters(p.Position), Type))
            End If
          Next
          Return DirectCast(_objMethod, MethodInfo).MakeGenericMethod(types.ToArray)
        Else
          Dim paramTypes() As Type = GetMethodParamTypes(objTest.GetType, DirectCast(_objMethod, MethodInfo))
          Dim flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or _
            BindingFlags.Instance
          'find the method on the constructed type based on the 
          'generic type definition
          _objMethod = objTest.GetType.GetMethod(_objMethod.Name, flags, Nothing, Nothing, paramTypes, Nothing)
        End If
      End If
    End If
    Return DirectCast(_objMethod, MethodInfo)
  End Function


  ''' <summary>
  ''' For static methods no instance type has to be matched. Only a generic method definition is
  ''' closed, using the same type-argument values as GetInvokableMethod. Any other method is
  ''' returned unchanged, and Nothing is returned when no method is set.
  ''' </summary>
  Friend Function GetInvokableStaticMethod(ByVal objTest As Object) As MethodInfo
    If Not IsNothing(_objMethod) Then
      If CType(_objMethod, MethodInfo).IsGenericMethodDefinition Then
        Dim types As New List(Of Type)
        For Each p As ParmInfo In GetAllMethodParameters()
          If p.IsGeneric Then
            types.Add(CType(Me.MethodParameters(p.Position), Type))
          End If
        Next
        Return DirectCast(_objMethod, MethodInfo).MakeGenericMethod(types.ToArray)
      Else
        Return DirectCast(_objMethod, MethodInfo)
      End If
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' Closes a generic type from the Type values at the type-argument positions of ConstrParameters,
  ''' then finds the constructor whose parameter types match. For example, Pair(Of K, V) with a
  ''' constructor (key As K, value As V) and ConstrParameters {GetType(String), GetType(Integer),
  ''' "a", 1} gives types {String, Integer} and Pair(Of String, Integer). A non-generic type returns
  ''' InputConstructor as it is.
  ''' </summary>
  Friend Function GetInvokableConstructor() As ConstructorInfo
    Dim constr As ConstructorInfo = Nothing
    Dim constructed As Type
    If Not IsNothing(_objType) AndAlso _objType.IsGenericType Then
      Dim types As New List(Of Type)
      Dim nonGenerics As List(Of Type) = New List(Of Type)
      For Each p As ParmInfo In GetAllConstructorParameters()
        If p.IsGeneric Then
          types.Add(CType(Me.ConstrParameters(p.Position), Type))
        Else
          ' A parameter typed by a type parameter takes the type argument given for it.
          nonGenerics.Add(If(p.ParmType.IsGenericParameter, types(p.ParmType.GenericParameterPosition), p.ParmType))
        End If
      Next
      constructed = _objType.GetGenericTypeDefinition.MakeGenericType(types.ToArray)
      Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public
      ' GetConstructor returns Nothing when no constructor matches these parameter types.
      constr = constructed.GetConstructor(flags, Nothing, nonGenerics.ToArray, Nothing)
      ' _objType is replaced by the constructed type, so later parameter lists are built from the
      ' closed type rather than the definition.
      _objType = constructed
      Return constr
    End If

    Return Me.InputConstructor

  End Function

  ''' <summary>
  ''' Position numbers run on without a break from the type-argument entries into the constructor's
  ''' own parameters. This is what lets a ParmInfo's Position index ConstrParameters directly.
  ''' </summary>
  Friend Function GetAllConstructorParameters() As List(Of ParmInfo)
    Dim p As Integer
    Dim parmInfoList As New List(Of ParmInfo)
    Dim constructedTypes() As Type = Nothing
    'load generic types first
    If Not IsNothing(_objConstr) AndAlso Not IsNothing(_objType) Then
      Dim objTypeBind As Type = CType(_objType, Type)
      If objTypeBind.IsGenericTypeDefinition Or objTypeBind.IsGenericType Then
        constructedTypes = objTypeBind.GetGenericArguments
        For Each constructedType As Type In constructedTypes
          Dim parmInfo As New ParmInfo
          With parmInfo
            .Name = constructedType.Name
            ' A type-argument entry is typed System.Type because the value stored for it is a Type
            ' object.
            .ParmType = GetType(System.Type)
            .IsGeneric = True
            .MemberName = _objConstr.Name
            .Position = p
          End With
          parmInfoList.Add(parmInfo)
          p += 1
        Next
      End If
    End If
    'load the constructor's parameters second
    If Not IsNothing(_objConstr) Then
      For Each parm As ParameterInfo In _objConstr.GetParameters
        Dim parmInfo As New ParmInfo
        With parmInfo
          .Name = parm.Name
          If parm.ParameterType.IsGenericParameter Then
            ' On a generic type definition, the arguments returned are the type parameters
            ' themselves. The entry then stays a generic parameter, which GetInvokableConstructor
            ' resolves later.
            .ParmType = constructedTypes(parm.ParameterType.GenericParameterPosition)
          Else
            .ParmType = parm.ParameterType
          End If
          .IsGeneric = False
          ' ReflectedParmInfo is set only for real parameters; type-argument entries leave it
          ' unset.
          .ReflectedParmInfo = parm
          .MemberName = parm.Member.Name
          .Position = p
        End With
        parmInfoList.Add(parmInfo)
        p += 1
      Next
    End If
    Return parmInfoList
  End Function

  ''' <summary>
  ''' Assumes ConstrParameters has the same length and order as GetAllConstructorParameters. With
  ''' {GetType(String), GetType(Integer), "a", 1}, this returns {"a", 1}.
  ''' </summary>
  Friend Function GetNonGenericConstructorParamValues() As List(Of Object)
    Dim nonGenerics As New List(Of Object)
    Dim infos As List(Of ParmInfo) = GetAllConstructorParameters()
    For i As Integer = 0 To infos.Count - 1
      If Not infos(i).IsGeneric Then
        nonGenerics.Add(Me.ConstrParameters(i))
      End If
    Next
    Return nonGenerics
  End Function

  ''' <summary>
  ''' With the same example, this returns {GetType(String), GetType(Integer)}, in type-parameter
  ''' order, ready for MakeGenericType.
  ''' </summary>
  Friend Function GetGenericConstructorParamValues() As List(Of Object)
    Dim generics As New List(Of Object)
    Dim infos As List(Of ParmInfo) = GetAllConstructorParameters()
    For i As Integer = 0 To infos.Count - 1
      If infos(i).IsGeneric Then
        generics.Add(Me.ConstrParameters(i))
      End If
    Next
    Return generics
  End Function

  ''' <summary>
  ''' These are the values to pass as invocation arguments, in declaration order, with the
  ''' type-argument slots left out.
  ''' </summary>
  Friend Function GetNonGenericMethodParamValues() As List(Of Object)
    Dim infos As List(Of ParmInfo) = GetAllMethodParameters()
    Dim nonGenerics As New List(Of Object)
    For i As Integer = 0 To infos.Count - 1
      If Not infos(i).IsGeneric Then
        nonGenerics.Add(Me.MethodParameters(i))
      End If
    Next
    Return nonGenerics
  End Function

  ''' <summary>
  ''' params is the argument array after invocation, indexed by the reflected parameter's own
  ''' Position. MethodParameters is indexed by list position, which also counts type arguments. For
  ''' M(Of T)(x As T, ByRef y As Integer), y sits at list slot 2 but at argument index 1, so
  ''' MethodParameters(2) receives params(1).
  ''' </summary>
  Friend Sub SetNonGenericOutMethodParamValues(ByVal params() As Object)
    Dim parmList As List(Of ParmInfo) = GetAllMethodParameters()
    For q As Integer = 0 To parmList.Count - 1
      If Not parmList(q).IsGeneric AndAlso (parmList(q).ReflectedParmInfo.IsOut OrElse parmList(q).ParmType.IsByRef) Then
        Me.MethodParameters(q) = params(parmList(q).ReflectedParmInfo.Position)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Builds the same layout as GetAllConstructorParameters: type-argument entries first, then the
  ''' method's parameters, numbered from 0. It returns an empty list when no method is set.
  ''' </summary>
  Friend Function GetAllMethodParameters() As List(Of ParmInfo)
    Dim p As Integer
    Dim parmInfoList As New List(Of ParmInfo)
    Dim objTest As Type = CType(_objType, Type)
    Dim constructedTypes() As Type = Nothing
    'load generic types first
    If IsNothing(_objMethod) Then
      Return parmInfoList
    End If

    If _objMethod.GetGenericArguments.Length > 0 Then
      constructedTypes = _objMethod.GetGenericArguments
    Else
      constructedTypes = CType(_objType.GetGenericArguments, Type())
    End If
    ' Type-argument entries are added only for an open generic method definition. A method that is
    ' already closed gets none, because its type arguments are fixed.
    If _objMethod.IsGenericMethodDefinition Then
      For Each constructedType As Type In _objMethod.GetGenericArguments
        Dim parmInfo As New ParmInfo
        With parmInfo
          .Name = constructedType.Name
          .ParmType = GetType(System.Type)
          .IsGeneric = True
          .MemberName = _objMethod.Name
          .Position = p
        End With
        parmInfoList.Add(parmInfo)
        p += 1
      Next
    End If

    'load the method's parameters second
    For Each parm As ParameterInfo In _objMethod.GetParameters
      Dim parmInfo As New ParmInfo
      With parmInfo
        .Name = parm.Name
        If parm.ParameterType.IsGenericParameter Then
          ' A parameter typed by the class's type parameter takes the class's argument.
          .ParmType = If(parm.ParameterType.DeclaringMethod Is Nothing, objTest.GetGenericArguments, constructedTypes)(parm.ParameterType.GenericParameterPosition)
        Else
          .ParmType = parm.ParameterType
        End If
        .IsGeneric = False
        .ReflectedParmInfo = parm
        .MemberName = parm.Member.Name
        .Position = p
      End With
      parmInfoList.Add(parmInfo)
      p += 1
    Next
    Return parmInfoList
  End Function

End Class

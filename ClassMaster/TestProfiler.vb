''' <summary>
''' Runs one test described by a TestScript through reflection and records what happened. Execute
''' picks a mode from whether the script has an InputConstructor, an InputMethod or both, then calls
''' one private Execute routine. Each routine times itself, keeps the instance it builds or reuses
''' in _objTest, keeps the call result in _output and stores any failure in Exception. Execute then
''' chooses a DisplayType from the method's return type. A script must be supplied through the
''' constructor or LoadScript before Execute runs, because Execute reads _testScript straight away.
''' </summary>
<Serializable()> Friend Class TestProfiler

#Region " Private Fields "
    Private _exception As Exception
    ''' <summary>
    ''' Elapsed time of the last run in seconds. Each private Execute routine writes it in its
    ''' Finally block, so it is set on both success and failure.
    ''' </summary>
    Private _totalExecutionTime As Decimal
    ''' <summary>
    ''' The value shown to the user: a method's return value, or the instance itself for constructor
    ''' and instance runs.
    ''' </summary>
    Private _output As Object
    ''' <summary>
    ''' The instance the test runs against. It persists between Execute calls, and the method and
    ''' instance routines only create a new one when this is Nothing.
    ''' </summary>
    Private _objTest As Object
    Private _testScript As TestScript
    Private _displayType As DisplayType
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Based on the method output display type 
    ''' the runtime results will be bound to the runtime arena
    ''' </summary>
    Public ReadOnly Property OutputDisplayType() As DisplayType
        Get
            Return _displayType
        End Get
    End Property

    ''' <summary>
    ''' When Test execution it failed this property 
    ''' will be used to return the error detailes
    ''' </summary>
    Public Property Exception() As Exception
        Get
            Return _exception
        End Get
        Set(ByVal value As Exception)
            ' A Nothing value is ignored, so an earlier error stays in place. Only one level of
            ' InnerException is removed, which strips the TargetInvocationException wrapper that
            ' reflection's Invoke puts around errors thrown by the invoked code.
            If value IsNot Nothing Then
                If value.InnerException IsNot Nothing Then
                    _exception = value.InnerException
                Else
                    _exception = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Methods time execution
    ''' </summary>
    Public ReadOnly Property TotalExecutionTime() As Decimal
        Get
            Return _totalExecutionTime
        End Get
    End Property

    Public Property Output() As Object
        Get
            Return _output
        End Get
        Set(ByVal value As Object)
            _output = value
        End Set
    End Property


    Public ReadOnly Property Script() As TestScript
        Get
            Return _testScript
        End Get
    End Property

    Public Property TestObject() As Object
        Get
            Return _objTest
        End Get
        Set(ByVal value As Object)
            _objTest = value
        End Set
    End Property

#End Region

#Region "Constructors"

    Friend Sub New()

    End Sub

    Friend Sub New(ByVal testScript As TestScript)
        _testScript = testScript
    End Sub
#End Region

#Region "Public Methods"

    Public Sub LoadScript(ByVal testScript As TestScript)
        _testScript = testScript
    End Sub

    Public Function Execute() As Boolean
        ' The four flags cover every combination of constructor and method presence. The
        ' non-short-circuit And is harmless here because each operand is only a Nothing test.
        Dim NonGenericConstructorMode As Boolean = _
            _testScript.InputConstructor IsNot Nothing And _
            _testScript.InputMethod Is Nothing

        Dim MethodWithoutGenericConstructorMode As Boolean = _
            _testScript.InputConstructor Is Nothing And _
            _testScript.InputMethod IsNot Nothing

        Dim NonGenericMethodMode As Boolean = _
            _testScript.InputConstructor IsNot Nothing And _
            _testScript.InputMethod IsNot Nothing

        Dim InstanceMode As Boolean = _
            _testScript.InputConstructor Is Nothing And _
            _testScript.InputMethod Is Nothing

        Dim StaticMethodMode As Boolean
        Dim Result As Boolean

        ' Static mode is tested first and overrides the other flags. For example, a script with
        ' both a constructor and a static method goes to ExecuteStaticMethod, not ExecuteMethod.
        ' AndAlso keeps IsStatic from being read when InputMethod is Nothing.
        StaticMethodMode = _testScript.InputMethod IsNot Nothing AndAlso _testScript.InputMethod.IsStatic

        If StaticMethodMode Then
            Result = ExecuteStaticMethod()
        ElseIf NonGenericConstructorMode Then
            Result = ExecuteConstructor()
        ElseIf MethodWithoutGenericConstructorMode Then
            Result = ExecuteMethodWithOutConstr()
        ElseIf NonGenericMethodMode Then
            Result = ExecuteMethod()
        ElseIf InstanceMode Then
            Result = ExecuteInstance()
        Else
            Result = ExecuteMethod()
        End If

        _displayType = DisplayType.PropertyGrid ' by default all objects uses the property grid.

        ' Constructor and instance runs keep PropertyGrid. Any run with an InputMethod gets a
        ' display type derived from that method's return type. SetDisplayType runs outside any
        ' Try, so a cast failure there propagates out of Execute.
        If Not (NonGenericConstructorMode Or InstanceMode) Then
            If Not IsNothing(_testScript.InputMethod) Then SetDisplayType(_testScript.InputMethod)
        End If

        ' A Sub returns nothing useful, so the output is replaced by the test instance, and the
        ' display shows the object's state after the call.
        If _displayType = DisplayType.None Then Output = TestObject

        Return Result

    End Function

#End Region

#Region "Private Methods"

    Private Function ExecuteConstructor() As Boolean
#Region "Description"

        ' There will be no methods base on non-static generic constructor class
        'since you cannot pass the constructor type in the mthod 
        'so this case will be handled in everywhere except by the code generated project modules

#End Region

        Dim tmStart, tmEnd As Date
        Dim constructor As Reflection.ConstructorInfo
        ' Start and end are taken from local Now ticks. One tick is 100 ns, so dividing by
        ' 10,000,000 gives seconds: a difference of 25,000,000 ticks is recorded as 2.5.
        tmStart = New Date(Now.Ticks)

        Try
            ' When no constructor is found, _objTest is left as it was, either a previous instance
            ' or Nothing, and that value becomes the output.
            constructor = _testScript.GetInvokableConstructor()

            If Not IsNothing(constructor) Then

                _objTest = _
                    constructor.Invoke( _
                        _testScript.GetNonGenericConstructorParamValues.ToArray)

            End If

            _output = _objTest

            Return True

        Catch ex As Exception
            ' Goes through the Exception property so that the reflection wrapper is unwrapped.
            Exception = ex
            Return False
        Finally
            tmEnd = New Date(Now.Ticks)
            _totalExecutionTime = CDec((tmEnd.Ticks - tmStart.Ticks) / 10000000)
        End Try

    End Function


    Private Function ExecuteStaticMethod() As Boolean

        Dim tmStart, tmEnd As Date
        tmStart = New Date(Now.Ticks)

        Try

            Try

                ' _objTest is passed as the target, but reflection ignores the target when
                ' invoking a static method, so it may be Nothing.
                Dim MethodInfo As Reflection.MethodInfo = _testScript.GetInvokableStaticMethod(_objTest)

                Dim MethodParam() As Object = _testScript.GetNonGenericMethodParamValues.ToArray

                _output = MethodInfo.Invoke(_objTest, MethodParam)
                ' Invoke writes ByRef and out parameter results back into MethodParam, and this
                ' call hands those updated values back to the script.
                _testScript.SetNonGenericOutMethodParamValues(MethodParam)

                Return True

            Catch ex As Exception
                Exception = ex
                Return False
            End Try

        Catch pex As Exception
            Exception = pex
            Return False
        Finally
            tmEnd = New Date(Now.Ticks)
            _totalExecutionTime = CDec((tmEnd.Ticks - tmStart.Ticks) / 10000000)
        End Try


    End Function

    Private Function ExecuteMethodWithOutConstr() As Boolean
        Dim tmStart, tmEnd As Date
        tmStart = New Date(Now.Ticks)

        Try

            If _objTest Is Nothing Then
                ' Passing True lets Activator use a non-public parameterless constructor. Any
                ' failure here is caught by the outer Catch.
                _objTest = Activator.CreateInstance(_testScript.InputType, True)
            End If

            Try

                Dim MethodInfo As Reflection.MethodInfo = _testScript.GetInvokableMethod(_objTest)

                Dim MethodParam() As Object = _testScript.GetNonGenericMethodParamValues.ToArray

                _output = MethodInfo.Invoke(_objTest, MethodParam)
                _testScript.SetNonGenericOutMethodParamValues(MethodParam)

                Return True

            Catch ex As Exception
                Exception = ex
                Return False
            End Try

        Catch pex As Exception
            Exception = pex
            Return False
        Finally
            tmEnd = New Date(Now.Ticks)
            _totalExecutionTime = CDec((tmEnd.Ticks - tmStart.Ticks) / 10000000)
        End Try

    End Function

    Private Function ExecuteMethod() As Boolean
#Region "Comments"

        ' There will be no methods base on non-static generic constructor class
        'since you cannot pass the constructor type in the mthod 
        'so this case will be handled in everywhere except by the code generated project modules

#End Region

        Dim tmStart, tmEnd As Date
        tmStart = New Date(Now.Ticks)

        Dim constructor As Reflection.ConstructorInfo

        Try

            ' An existing instance is reused, so a constructor script only runs once per
            ' TestObject unless TestObject is cleared.
            If _objTest Is Nothing Then

                constructor = _testScript.GetInvokableConstructor()

                If Not IsNothing(constructor) Then

                    _objTest = _
                        constructor.Invoke( _
                            _testScript.GetNonGenericConstructorParamValues.ToArray)

                End If

            End If

            Try

                Dim MethodInfo As Reflection.MethodInfo = _testScript.GetInvokableMethod(_objTest)

                ' GetInvokableMethod can return Nothing for generic methods whose type arguments
                ' could not be resolved. In that case a descriptive exception is recorded instead
                ' of throwing.
                If Not IsNothing(MethodInfo) Then

                    Dim MethodParam() As Object = _testScript.GetNonGenericMethodParamValues.ToArray

                    _output = MethodInfo.Invoke(_objTest, MethodParam)
                    _testScript.SetNonGenericOutMethodParamValues(MethodParam)

                    Return True

                Else

                    Exception = New Exception("Unable to create a method based generic parameters.")

                    Return False

                End If

            Catch ex As Exception
                Exception = ex
                Return False
            End Try

        Catch pex As Exception
            Exception = pex
            Return False
        Finally
            tmEnd = New Date(Now.Ticks)
            _totalExecutionTime = CDec((tmEnd.Ticks - tmStart.Ticks) / 10000000)
        End Try

    End Function

    Private Function ExecuteInstance() As Boolean
        Dim tmStart, tmEnd As Date
        tmStart = New Date(Now.Ticks)
        Dim strInputTypeMainLocation, strResultTypeLocation As String
        Try

            strInputTypeMainLocation = _testScript.InputType.Assembly.FullName
            strResultTypeLocation = _testScript.InputType.FullName

            ' Reuses the existing instance if one is set. Otherwise it creates one through any
            ' parameterless constructor, public or not.
            If _objTest Is Nothing Then
                _objTest = Activator.CreateInstance(_testScript.InputType, True)
            End If

            _output = _objTest
            Return True

        Catch ex As Exception
            Exception = ex
            Return False
        Finally
            tmEnd = New Date(Now.Ticks)
            _totalExecutionTime = CDec((tmEnd.Ticks - tmStart.Ticks) / 10000000)
        End Try
    End Function

    ''' <summary>
    ''' Order matters. Byte[] is tested before IList because arrays implement IList, so a byte array
    ''' gets PropertyGrid while, for example, String[] gets DataSet. String is tested explicitly
    ''' because it is not a value type, so both Integer and String map to Html. The DirectCast needs
    ''' InputMethod to be a MethodInfo and fails for a ConstructorInfo.
    ''' </summary>
    Private Sub SetDisplayType(ByVal InputMethod As Reflection.MethodBase)

        Dim MethodInfo As Reflection.MethodInfo = DirectCast(InputMethod, Reflection.MethodInfo)

        If MethodInfo.ReturnType.FullName = "System.Void" Then
            _displayType = DisplayType.None
        ElseIf MethodInfo.ReturnType.FullName = "System.Byte[]" Then
            _displayType = DisplayType.PropertyGrid
        ElseIf GetType(IList).IsAssignableFrom(MethodInfo.ReturnType) Or _
            GetType(ComponentModel.IListSource).IsAssignableFrom(MethodInfo.ReturnType) Or _
            GetType(IDictionary).IsAssignableFrom(MethodInfo.ReturnType) Then
            _displayType = DisplayType.DataSet
        ElseIf GetType(Xml.XmlNode).IsAssignableFrom(MethodInfo.ReturnType) Or _
            GetType(Xml.XmlNodeList).IsAssignableFrom(MethodInfo.ReturnType) Or _
            GetType(Xml.XmlDocument).IsAssignableFrom(MethodInfo.ReturnType) Or _
            GetType(Xml.XmlElement).IsAssignableFrom(MethodInfo.ReturnType) Then
            _displayType = DisplayType.Xml
        ElseIf MethodInfo.ReturnType.IsValueType Or _
            GetType(String).IsAssignableFrom(MethodInfo.ReturnType) Then
            _displayType = DisplayType.Html
        Else
            _displayType = DisplayType.PropertyGrid
        End If

    End Sub
#End Region

End Class

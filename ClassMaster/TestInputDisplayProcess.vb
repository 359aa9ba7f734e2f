' Turns the values a user has entered into a set of WinForms controls into a runtime object of a
' requested Type, and records whether that conversion succeeded. TestInputDisplayProcess.Load
' looks at the Type and hands the controls to one of the TestInput*Type helpers. Each helper runs
' its ProcessType from its constructor, so the converted value and the InputValid flag are fixed
' as soon as it is built. The helpers find their inputs by control type plus a string Tag such as
' "Input", "Enums", "Xpath" or "Load", so the form that builds the controls must use the same
' tags.
Imports IxbeRix.Utilities

Public Class TestInputDisplayProcess
    ''' <summary>
    ''' Holds the object produced by the last Load call and stays Nothing until Load has run.
    ''' </summary>
    Dim _returnValue As Object
    Dim _controls As Control.ControlCollection
    Private _type As Type
    Private _inputValid As Boolean
    ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    ''' <summary>
    ''' Load must be called before GetReturnValue or InputValid are read. Each call overwrites both
    ''' results with those of the helper chosen for the new type.
    ''' </summary>
    Public Sub Load(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type

        ' Enums are tested first because an enum type also reports IsValueType, and it would
        ' otherwise land in the object branch below.
        If _type.IsEnum Then
            Dim tie As New TestInputEnumType(_controls, _type)
            _returnValue = tie.GetReturnType
            _inputValid = tie.InputValid
        ElseIf _type.IsPrimitive Or _type Is GetType(Decimal) Or _type Is GetType(DateTime) Then
            Dim tiv As New TestInputValueType(_controls, _type)
            _returnValue = tiv.GetReturnType
            _inputValid = tiv.InputValid
        ElseIf _type.IsInterface Then
            ' The helper is held as Object, so GetReturnType and InputValid are resolved by late
            ' binding, and CBool converts the result.
            Dim tio As Object = New TestInputObjectType(_controls, _type)
            _returnValue = tio.GetReturnType
            _inputValid = CBool(tio.InputValid)
        ElseIf _type.IsClass Or _type.IsValueType Then
            Dim tio As Object = New TestInputObjectType(_controls, _type)
            _returnValue = tio.GetReturnType
            _inputValid = CBool(tio.InputValid)
        End If
    End Sub

    Public Function GetReturnValue() As Object
        Return _returnValue
    End Function
End Class 'TestInputDisplayProcess

''' <summary>
''' Builds an enum value from the items selected in the ListBox tagged "Enums". Several selected
''' items are combined into one flags value.
''' </summary>
Friend Class TestInputEnumType
    Implements ITestInputType

    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    ''' <summary>
    ''' If no ListBox tagged "Enums" exists, the loop ends without a Return, so the result is
    ''' Nothing and InputValid stays False.
    ''' </summary>
    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
        For Each ctrl As Control In _controls
            If ctrl.GetType Is GetType(ListBox) Then
                If ctrl.Tag = "Enums" Then
                    Dim lstb As ListBox = CType(ctrl, ListBox)
                    Try
                        ' Set before the Try so that only an exception from the combining or
                        ' parsing below can clear it.
                        _inputValid = True
                        Dim total As Integer
                        Dim item As Integer
                        ' Each selected item is converted to Integer and OR-ed into total. For
                        ' example, selecting items 1 and 4 gives 5, and selecting nothing leaves
                        ' 0.
                        For Each item In lstb.SelectedItems
                            total = total Or item
                        Next
                        ' The combined number is passed to Enum.Parse as a numeric string, which
                        ' yields the enum value with that underlying number.
                        Return [Enum].Parse(_type, CStr(total))
                    Catch ex As Exception
                        _inputValid = False
                    End Try
                End If
            End If
        Next 'ctrl
    End Function 'ProcessType

    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function
End Class 'TestInputEnumType

''' <summary>
''' Produces an object for interface, class and structure types from a mode carried in a Label's Tag
''' and a value carried in a ComboBox's Tag. The value can be used directly, resolved as a Type, or
''' built by running a script.
''' </summary>
Friend Class TestInputObjectType
    Implements ITestInputType

    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    Public ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property
    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
        Dim ctrl As Control = Nothing
        Dim input As String = String.Empty
        Dim tag As Object = Nothing
        Dim mode As String = String.Empty
        Dim filename As String = String.Empty
        Dim ret As Object = Nothing
        ' Only the last Label and the last ComboBox in the collection count, because each match
        ' overwrites mode and tag.
        For Each ctrl In _controls
            If ctrl.GetType Is GetType(Label) Then
                mode = CStr(ctrl.Tag)
            End If
            If ctrl.GetType Is GetType(ComboBox) Then
                tag = ctrl.Tag
            End If
        Next
        ' Upper-casing makes the mode match case-insensitive, so "Object" and "object" both take
        ' the first branch.
        Select Case mode.ToUpper
            Case "OBJECT", "CLIPBOARD"
                _inputValid = True
                Try
                    ret = ConvertInput(tag)
                    _inputValid = True
                    Return ret
                Catch ex As Exception
                    ' On failure the user is told, the input is invalid and the function returns Nothing.
                    _inputValid = False
                    MsgBox("Unable to convert object because of error: " & ex.Message)
                    Exit Select
                End Try
                Exit Select
            ' Script mode needs a tag whose extension is ".cds" in any letter case. Other tags, an
            ' empty one included, give Nothing and count as valid input.
            Case "SCRIPT"
                If tag.Length > 0 AndAlso IO.Path.GetExtension(CStr(tag)).ToUpper = ".CDS" Then
                    Try
                        Dim s As New TestScript(CStr(tag))
                        s.ReturnOutput = True
                        ' The script is run through a TestProfiler with ReturnOutput set, and the
                        ' profiler's Output becomes the created object.
                        Dim scp As New TestProfiler(s)
                        scp.Execute()
                        _inputValid = True
                        Return scp.Output
                    Catch e As Exception
                        _inputValid = False
                        MsgBox("Unable to create object from script. - " & e.Message)
                        Exit Select
                    End Try
                Else 'tag.Length 
                    _inputValid = True
                    Return Nothing
                End If
            ' Any other mode with blank input returns Nothing and counts as valid input.
            Case Else
                If input.Trim.Length > 0 Then
                    If CBool(ConvertInput(input)) Then
                    End If
                Else
                    _inputValid = True
                    Return Nothing
                End If
                Exit Select
        End Select
    End Function

    ''' <summary>
    ''' Only a target whose type name is "Type" is converted. The text is looked up with
    ''' TypeHelper.GetTypeEx, and a failed lookup throws so that the caller reports it. Any other
    ''' target gets the input back unchanged.
    ''' </summary>
    Private Function ConvertInput(ByVal input As Object) As Object
        Dim ret As Type = Nothing
        Select Case _type.Name
            Case "Type"
                ret = TypeHelper.GetTypeEx(CStr(input))
                If IsNothing(ret) Then
                    Throw New Exception("Could not find type: " & input.ToString)
                End If
                Return ret
            Case Else
                Return input
        End Select 'type
    End Function 'ConvertInput

    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function 'GetReturnType
End Class 'TestInputObjectType


''' <summary>
''' Returns the text of the TextBox tagged "Input". When the CheckBox tagged "Load" is checked, the
''' text is passed to FileHelper.GetFileData and that result is returned instead.
''' </summary>
Friend Class TestInputStringType
    Implements ITestInputType
    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
        Dim load As Boolean
        Dim ret As Object
        Dim ctrl As Control
        Dim input As String = String.Empty
        For Each ctrl In _controls
            If ctrl.GetType Is GetType(TextBox) Then
                If ctrl.Tag = "Input" Then
                    input = ctrl.Text
                End If 'Tag
            End If 'TextBox
            ' If several "Load" check boxes exist, any one that is checked sets load, because the
            ' flag is never reset inside the loop.
            If ctrl.GetType Is GetType(CheckBox) Then
                Dim chk As CheckBox
                chk = CType(ctrl, CheckBox)
                If ctrl.Tag = "Load" And chk.Checked Then
                    load = True
                End If 'Tag
            End If 'Checkbox
        Next
        Try
            _inputValid = True
            If Not load Then
                ret = input
            Else
                ret = FileHelper.GetFileData(input)
            End If
        Catch e As Exception
            _inputValid = False
        End Try
        Return ret
    End Function

    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function
End Class 'TestInputStringType
''' <summary>
''' Converts the text of the TextBox tagged "Input" to a primitive, Decimal or DateTime value,
''' choosing the conversion by the target type's Name.
''' </summary>
Friend Class TestInputValueType
    Implements ITestInputType
    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    ''' <summary>
    ''' Only the first TextBox tagged "Input" is converted. Its result is returned at once, and
    ''' later controls are not looked at.
    ''' </summary>
    Friend Function ProcessType() As Object Implements ITestInputType.ProcessType
        For Each ctrl As Control In _controls
            If ctrl.GetType Is GetType(TextBox) Then
                If ctrl.Tag = "Input" Then
                    Return ConvertInput(ctrl.Text)
                End If
            End If
        Next
    End Function
    Friend Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function 'GetReturnType

    ''' <summary>
    ''' Empty text gives Nothing and counts as valid input. For example, "42" with Int32 gives the
    ''' Integer 42, while "abc" with Int32 throws inside CInt and ends in the Catch.
    ''' </summary>
    Private Function ConvertInput(ByVal input As String) As Object
        Try
            _inputValid = True
            If input.Length > 0 Then
                Select Case _type.Name
                    Case "Int32"
                        Return CInt(input)
                    Case "Int64"
                        Return CLng(input)
                    Case "Int16"
                        Return CShort(input)
                    Case "Long"
                        Return CLng(input)
                    Case "Integer"
                        Return CInt(input)
                    Case "Boolean"
                        Return CBool(input)
                    Case "Single"
                        Return CSng(input)
                    Case "Short"
                        Return CShort(input)
                    Case "Char"
                        Return CChar(input)
                    Case "Decimal"
                        Return CDec(input)
                    Case "String"
                        Return input
                    Case "Byte"
                        Return CByte(input)
                    Case "Date"
                        Return CDate(input)
                    Case "DateTime"
                        Return CDate(input)
                    Case "Double"
                        Return CDbl(input)
                    Case "UInt32"
                        Return CUInt(input)
                    Case "UInt16"
                        Return CUShort(input)
                    Case "UInt64"
                        Return CULng(input)
                    ' UIntPtr is built by parsing the text as an unsigned 64-bit value first and
                    ' then converting that to UIntPtr.
                    Case "UIntPtr"
                        Return CType(CULng(input), UIntPtr)
                    ' Type names not listed here get the original string back unchanged.
                    Case Else
                        Return input
                End Select
            Else
                Return Nothing
            End If
        Catch e As Exception
            _inputValid = False
        End Try
    End Function 'ConvertInput
End Class 'TestInputValueType

''' <summary>
''' Loads an XmlDocument from the result of FileHelper.GetFileData for the "Input" text. Any load or
''' parse error sets InputValid to False and returns Nothing.
''' </summary>
Friend Class TestInputXmlDocumentType
    Implements ITestInputType
    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
        Dim input As String = String.Empty
        For Each ctrl As Control In _controls
            If ctrl.GetType Is GetType(TextBox) Then
                If ctrl.Tag = "Input" Then
                    input = ctrl.Text
                End If 'Tag
            End If 'Textbox
        Next
        Try
            _inputValid = True
            Dim doc As New Xml.XmlDocument
            ' With no resolver, external DTDs and entities referenced by the XML are not fetched
            ' while it is parsed.
            doc.XmlResolver = Nothing
            doc.LoadXml(FileHelper.GetFileData(input))
            Return doc
        Catch e As Exception
            _inputValid = False
        End Try
    End Function
    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function 'GetReturnType
End Class 'TestInputXmlDocumentType
''' <summary>
''' Loads XML the same way as TestInputXmlDocumentType and returns the nodes matched by the text of
''' the TextBox tagged "Xpath".
''' </summary>
Friend Class TestInputXmlNodeListType
    Implements ITestInputType
    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
        Dim xpath As String = String.Empty
        Dim input As String = String.Empty
        For Each ctrl As Control In _controls
            If ctrl.GetType Is GetType(TextBox) Then
                If ctrl.Tag = "Input" Then
                    input = ctrl.Text
                ElseIf ctrl.Tag = "Xpath" Then
                    xpath = ctrl.Text
                End If 'Tag
            End If 'Textbox
        Next
        Try
            _inputValid = True
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.LoadXml(FileHelper.GetFileData(input))
            Dim nodes As Xml.XmlNodeList
            ' An XPath expression that the parser rejects throws here, which sets InputValid to
            ' False and returns Nothing. A valid expression that matches nothing returns an empty
            ' list.
            nodes = doc.SelectNodes(xpath)
            Return nodes
        Catch e As Exception
            _inputValid = False
        End Try
    End Function
    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function 'GetReturnType
End Class 'TestInputXmlNodeListType
''' <summary>
''' Works like TestInputXmlNodeListType but returns only the first node matched by the XPath, or
''' Nothing when none matches.
''' </summary>
Friend Class TestInputXmlNodeType
    Implements ITestInputType
    Private _controls As Control.ControlCollection
    Private _type As Type
    Private _returnType As Object
    Private _inputValid As Boolean

    Friend ReadOnly Property InputValid() As Boolean
        Get
            Return _inputValid
        End Get
    End Property

    Public Sub New(ByVal controls As Control.ControlCollection, ByVal type As Type)
        _controls = controls
        _type = type
        _returnType = ProcessType()
    End Sub
    Public Function ProcessType() As Object Implements ITestInputType.ProcessType
        Dim xpath As String = String.Empty
        Dim input As String = String.Empty
        For Each ctrl As Control In _controls
            If ctrl.GetType Is GetType(TextBox) Then
                If ctrl.Tag = "Input" Then
                    input = ctrl.Text
                ElseIf ctrl.Tag = "Xpath" Then
                    xpath = ctrl.Text
                End If 'Tag
            End If 'Textbox
        Next
        Try
            _inputValid = True
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            ' If either the input or the XPath text is empty, no XML is loaded, and Nothing is
            ' returned with InputValid still True.
            If input.Length = 0 Or xpath.Length = 0 Then
                Return Nothing
            End If
            doc.LoadXml(FileHelper.GetFileData(input))
            Dim node As Xml.XmlNode
            node = doc.SelectSingleNode(xpath)
            Return node
        Catch e As Exception
            _inputValid = False
        End Try
    End Function
    Public Function GetReturnType() As Object Implements ITestInputType.GetReturnType
        Return _returnType
    End Function 'GetReturnType
End Class 'TestInputXmlNodeType

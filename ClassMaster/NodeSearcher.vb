Imports System.Reflection
Imports System.Text
Imports ClassMaster.Runtime
Imports ClassMaster.Services

''' <summary>
''' The NodeSearcher is a utility class meant to be used by the ClassMasterRuntime to
''' locate objects in the Assembly Viewer controls.  
''' </summary>
''' <remarks></remarks>
Public Class NodeSearcher
    Private _NodeToType As Hashtable
    Private _AsmToNode As Hashtable
    Private _tvAsmView As TreeView

    Private Const cAssemblyName As Integer = 1
    Private Const cTypeName As Integer = 0
    Private Const cMethodSignature As Integer = 2

    ''' <summary>
    ''' NodeSearcher constructor contains the TreeView needing to be searched
    ''' </summary>
    ''' <param name="tvAsmView"></param>
    ''' <remarks></remarks>
    Sub New(ByVal tvAsmView As TreeView)
        _tvAsmView = tvAsmView
    End Sub

    ''' <summary>
    ''' Generates a Method Signature from the method to be tested so we can find the specific
    ''' method overload.  Important for methods with more than one overload.
    ''' </summary>
    ''' <param name="method">Method whose signature is to be parsed</param>
    ''' <returns>Method signature</returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeSignature(ByVal method As MethodBase) As String
        Dim methodSig As StringBuilder = New StringBuilder
        Dim parm As ParameterInfo
        Dim parms() As ParameterInfo = method.GetParameters()

        If method.MemberType = MemberTypes.Constructor Then
            methodSig.Append("New" & "(")
        Else
            methodSig.Append(method.Name & "(")
        End If

        For Each parm In parms
            methodSig.Append(parm.ParameterType)
            ' A comma goes after every parameter but the last, judged by its Position against the
            ' last index.
            If Not parm.Position = parms.Length - 1 Then
                methodSig.Append(",")
            End If
        Next

        methodSig.Append(")")

        ' A constructor has no return type of its own and is given System.Void.
        Return methodSig.ToString + " " + If(TypeOf method Is MethodInfo, CType(method, MethodInfo).ReturnType, GetType(System.Void)).ToString()
    End Function

    ''' <summary>
    ''' Gets the assembly name from a node
    ''' </summary>
    ''' <param name="node"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeAssemblyName(ByVal node As TreeNode) As String
        Return GetNodeAssemblyName(node.FullPath)
    End Function

    ''' <summary>
    ''' Gets the assembly name from a path
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeAssemblyName(ByVal path As String) As String
        ' A path with no separator returns the whole string as the assembly name.
        Dim parts() As String = path.Split("\"c)
        Return parts(0)
    End Function

    ''' <summary>
    ''' Gets the namespace name from a node
    ''' </summary>
    ''' <param name="node"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeNamespaceName(ByVal node As TreeNode) As String
        Return GetNodeNamespaceName(node.FullPath)
    End Function

    ''' <summary>
    ''' Gets the namespace name from a path
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeNamespaceName(ByVal path As String) As String
        ' GroupByNamespace is read fresh on each call. Example: "Asm\Ns\Type" gives "Ns" when
        ' grouping and String.Empty when not.
        Dim settings As UserAppSettings = New UserAppSettings
        Dim parts() As String = path.Split("\"c)
        If parts.Length > 1 AndAlso settings.GroupByNamespace Then
            Return parts(1)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Gets the TypeName from a node
    ''' </summary>
    ''' <param name="node"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeTypeName(ByVal node As TreeNode) As String
        Return GetNodeTypeName(node.FullPath)
    End Function

    ''' <summary>
    ''' Gets the TypeName from a path
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeTypeName(ByVal path As String) As String
        Dim settings As UserAppSettings = New UserAppSettings()
        Dim parts() As String = path.Split("\"c)
        ' The type segment is index 1 without grouping and 2 with it. Example: "Asm\Ns\Type"
        ' grouped gives "Type".
        If Not settings.GroupByNamespace AndAlso parts.Length > 1 Then
            Return parts(1)
        ElseIf parts.Length > 2 Then
            Return parts(2)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Gets the method signature from a node
    ''' </summary>
    ''' <param name="node"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeMethodSignature(ByVal node As TreeNode) As String
        Return GetNodeMethodSignature(node.FullPath)
    End Function

    ''' <summary>
    ''' Gets the method signature from a path
    ''' </summary>
    ''' <param name="path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetNodeMethodSignature(ByVal path As String) As String
        Dim settings As UserAppSettings = New UserAppSettings()
        Dim parts() As String = path.Split("\"c)
        ' The member segment is index 2 without grouping and 3 with it. A shorter path gives
        ' String.Empty.
        If Not settings.GroupByNamespace Then
            If parts.Length > 2 Then
                Return parts(2)
            End If
        ElseIf parts.Length > 3 Then
            Return parts(3)
        End If
        Return String.Empty
    End Function

    Public Function GetAssemblyNode(ByVal node As TreeNode) As TreeNode
        Dim AssemblyNode As TreeNode = FindNodeFromTreeView(_tvAsmView, GetNodeAssemblyName(node).Trim, False)
        Return AssemblyNode
    End Function

    ''' <summary>
    ''' Locates a node for an object (not a type)
    ''' </summary>
    ''' <param name="objectToTest">Object to locate</param>
    ''' <param name="useNamespace">Should we group by namespace</param>
    ''' <returns>Found</returns>
    ''' <remarks></remarks>
    Public Function FindNodeForObject(ByVal objectToTest As Object, ByVal useNamespace As Boolean) As Boolean

        Dim typeAndAssemblyArray() As String

        If objectToTest.GetType().IsGenericType = False Then
            ' The qualified name looks like "Ns.Type, AsmName, Version=..., ...". Index 0 is the
            ' type's full name and index 1 is the assembly's simple name. A constructed generic
            ' type's name holds commas inside its brackets, so the generic definition is split
            ' instead.
            typeAndAssemblyArray = objectToTest.GetType.AssemblyQualifiedName.Split(New Char() {","c})
        Else
            typeAndAssemblyArray = objectToTest.GetType.GetGenericTypeDefinition.AssemblyQualifiedName.Split(New Char() {","c})
        End If

        Dim AssemblyNode As TreeNode = FindNodeFromTreeView(_tvAsmView, typeAndAssemblyArray(cAssemblyName).Trim, False)

        If AssemblyNode IsNot Nothing Then
            ' A "dummynode" first child marks children that are not loaded yet. Selecting and
            ' expanding the node fills them in, so the searches below can find them. A node with
            ' no children has nothing to fill in.
            If AssemblyNode.Nodes.Count > 0 AndAlso AssemblyNode.FirstNode.Text = "dummynode" Then
                _tvAsmView.SelectedNode = AssemblyNode
                _tvAsmView.SelectedNode.Expand()
            End If
        Else
            Return False
        End If

        Dim ob As TreeNode
        If useNamespace Then
            Dim crt As ClassMasterRuntime = New ClassMasterRuntime
            Dim tis As ITypeInfoService = CType(crt.GetService(GetType(ITypeInfoService)), ITypeInfoService)

            ' The namespace is asked of ITypeInfoService rather than parsed from the type name.
            ' The namespace node's key is assembly\namespace.
            Dim [nameSpace] As String = tis.GetNamespace(typeAndAssemblyArray(cAssemblyName).Trim, typeAndAssemblyArray(cTypeName).Trim)
            ' searchChildren True matches the key at any depth under the assembly node.
            Dim NamespaceNode As TreeNode = FindNodeFromNode(AssemblyNode, typeAndAssemblyArray(cAssemblyName).Trim & "\" & [nameSpace], True)
            If IsNothing(NamespaceNode) Then
                Return False
            End If
            If NamespaceNode.FirstNode.Text = "dummynode" Then
                _tvAsmView.SelectedNode = NamespaceNode
                _tvAsmView.SelectedNode.Expand()
            End If
            ob = FindNodeFromNode(AssemblyNode, typeAndAssemblyArray(cAssemblyName).Trim & "\" & [nameSpace] & "\" & typeAndAssemblyArray(cTypeName).Trim, True)
        Else
            ' Without grouping, type nodes are direct children of the assembly node.
            ob = FindNodeFromNode(AssemblyNode, typeAndAssemblyArray(cAssemblyName).Trim & "\" & typeAndAssemblyArray(cTypeName).Trim, False)
        End If

        ' An array whose own type is not found goes on to the base-type search below.
        If IsNothing(ob) AndAlso Not objectToTest.GetType.IsArray Then
            Return False
        End If

        If ob IsNot Nothing Then
            _tvAsmView.SelectedNode = ob
            _tvAsmView.SelectedNode.Expand()
            Return True
        End If

        'last resort is to search for the base type and expand that one.  Must do this if we can't find the element...
        If objectToTest.GetType.IsArray Then
            typeAndAssemblyArray = objectToTest.GetType.BaseType.AssemblyQualifiedName.Split(New Char() {","c})
            ob = FindNodeFromNode(AssemblyNode, typeAndAssemblyArray(cAssemblyName).Trim & "\" & typeAndAssemblyArray(cTypeName).Trim, False)
            If ob IsNot Nothing Then
                _tvAsmView.SelectedNode = ob
                _tvAsmView.SelectedNode.Expand()
                Return True
            Else
                Return False
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Locates a node for a Type/MethodBase combination
    ''' </summary>
    ''' <param name="objectToTest">Type to locate</param>
    ''' <param name="methodToTest">Method to locate</param>
    ''' <param name="useNamespace">Should we find the parent Namespace node?</param>
    ''' <returns>Found</returns>
    ''' <remarks></remarks>
    Public Function FindNodeForType(ByVal objectToTest As Type, ByVal methodToTest As MethodBase, ByVal useNamespace As Boolean) As Boolean
        Dim qualifiedName As String = objectToTest.AssemblyQualifiedName
        Dim typeAndAssemblyArray() As String = qualifiedName.Split(New Char() {","c})
        Dim AssemblyNode As TreeNode = FindNodeFromTreeView(_tvAsmView, typeAndAssemblyArray(cAssemblyName).Trim, False)
        If Not IsNothing(AssemblyNode) Then
            If AssemblyNode.Nodes.Count > 0 AndAlso AssemblyNode.FirstNode.Text = "dummynode" Then
                _tvAsmView.SelectedNode = AssemblyNode
                _tvAsmView.SelectedNode.Expand()
            End If
        Else
            Return False
        End If

        Dim AssemblyName As String = typeAndAssemblyArray(cAssemblyName).Trim
        Dim TypeName As String = typeAndAssemblyArray(cTypeName).Trim
        Dim NamespaceNode As TreeNode = Nothing
        Dim nodePath As String

        If useNamespace Then
            Dim crt As ClassMasterRuntime = New ClassMasterRuntime
            Dim tis As ITypeInfoService = CType(crt.GetService(GetType(ITypeInfoService)), ITypeInfoService)

            Dim [nameSpace] As String = tis.GetNamespace(AssemblyName, TypeName)
            nodePath = AssemblyName & "\" & [nameSpace]
            NamespaceNode = FindNodeFromNode(AssemblyNode, nodePath, True)
            If IsNothing(NamespaceNode) Then
                Return False
            End If
            If NamespaceNode.FirstNode.Text = "dummynode" Then
                _tvAsmView.SelectedNode = NamespaceNode
                _tvAsmView.SelectedNode.Expand()
            End If
            nodePath = AssemblyName & "\" & [nameSpace] & "\" & TypeName
        Else
            nodePath = AssemblyName & "\" & TypeName
            ' Without grouping, the assembly node stands in as the parent searched for the type.
            NamespaceNode = AssemblyNode
        End If


        ' searchChildren False: the type must be a direct child of NamespaceNode.
        Dim ob As TreeNode = FindNodeFromNode(NamespaceNode, nodePath, False)

        ' An array type that is not found goes on to the base-type search below.
        If IsNothing(ob) AndAlso Not objectToTest.IsArray Then
            Return False
        End If

        If Not methodToTest Is Nothing AndAlso Not IsNothing(ob) Then
            Dim MethodSig As String = GetNodeSignature(methodToTest)
            ' Members must be loaded before their text can be compared with the signature.
            If ob.FirstNode.Text = "dummynode" Then
                _tvAsmView.SelectedNode = ob
                _tvAsmView.SelectedNode.Expand()
            End If

            ' compose the filter names
            For Each child As TreeNode In ob.Nodes
                ' Only method and property children, told apart by image key, are compared. Or
                ' evaluates both tests. When nothing matches, ob stays the type node and the type
                ' gets selected.
                If IxbeRix.TypeImages.TypeImageList.IsMethod(child.ImageKey) Or IxbeRix.TypeImages.TypeImageList.IsProperty(child.ImageKey) Then
                    If child.Text = MethodSig Then
                        ob = child
                        Exit For
                    End If
                End If
            Next
        End If

        If ob IsNot Nothing Then
            _tvAsmView.SelectedNode = ob
            _tvAsmView.SelectedNode.Expand()
            Return True
        End If

        'last resort is to search for the base type and expand that one.  Must do this if we can't find the element...
        If objectToTest.IsArray Then
            typeAndAssemblyArray = objectToTest.BaseType.AssemblyQualifiedName.Split(New Char() {","c})
            ob = FindNodeFromNode(AssemblyNode, typeAndAssemblyArray(cAssemblyName).Trim & "\" & typeAndAssemblyArray(cTypeName).Trim, False)
            If ob IsNot Nothing Then
                _tvAsmView.SelectedNode = ob
                _tvAsmView.SelectedNode.Expand()
                Return True
            Else
                Return False
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Locates a node for a given TreeNode.FullPath string.  Uses long process of selecting each node in turn
    ''' to ensure that dummy nodes are populated correctly (and are immediately visible in the case of long
    ''' nodes that extend outside of the visible part of TreeView.
    ''' </summary>
    ''' <param name="favorite">TreeNode.FullPath to be located</param>
    ''' <param name="useNamespace">Should we find the parent Namespace node?</param>
    ''' <returns>Found</returns>
    ''' <remarks></remarks>
    Friend Function FindNodeForFavorite(ByVal favorite As String, ByVal useNamespace As Boolean) As Boolean
        ' favorite is a saved TreeNode.FullPath. parts(1) is taken as the type name and parts(2)
        ' as the member text.
        Dim parts As String() = favorite.Split("\"c)

        Dim AssemblyName As String = parts(0)
        Dim TypeName As String = String.Empty
        If parts.Length > 1 Then
            TypeName = parts(1)
        End If

        ' find the assembly node in the tree
        Dim AssemblyNode As TreeNode = FindNodeFromTreeView(_tvAsmView, AssemblyName, False)
        ' An assembly node with no children at all counts as not found.
        If IsNothing(AssemblyNode) OrElse AssemblyNode.Nodes.Count = 0 Then
            Return False
        End If
        If AssemblyNode.FirstNode.Text = "dummynode" Then
            _tvAsmView.SelectedNode = AssemblyNode
            _tvAsmView.SelectedNode.Expand()
            ' Update repaints at once, so each expanded level is drawn before the next step.
            _tvAsmView.Update()
        End If

        ' A favourite naming only an assembly returns True once that node is found and expanded.
        If AssemblyName.Length > 0 AndAlso TypeName.Length > 0 Then
            Dim nodePath As String
            Dim NamespaceNode As TreeNode

            If useNamespace Then
                Dim crt As ClassMasterRuntime = New ClassMasterRuntime
                Dim tis As ITypeInfoService = CType(crt.GetService(GetType(ITypeInfoService)), ITypeInfoService)
                Dim namespaceName As String = tis.GetNamespace(AssemblyName, TypeName)
                nodePath = AssemblyName & "\" & namespaceName
                NamespaceNode = FindNodeFromNode(AssemblyNode, nodePath, True)
                If IsNothing(NamespaceNode) Then
                    Return False
                End If
                If NamespaceNode.FirstNode.Text = "dummynode" Then
                    _tvAsmView.SelectedNode = NamespaceNode
                    _tvAsmView.SelectedNode.Expand()
                    _tvAsmView.Update()
                End If
                nodePath = AssemblyName & "\" & namespaceName & "\" & TypeName
            Else
                nodePath = AssemblyName & "\" & TypeName
                NamespaceNode = AssemblyNode
            End If

            Dim ob As TreeNode = FindNodeFromNode(NamespaceNode, nodePath, False)

            If IsNothing(ob) Then
                Return False
            Else
                If ob.FirstNode.Text = "dummynode" Then
                    _tvAsmView.SelectedNode = ob
                    _tvAsmView.SelectedNode.Expand()
                    _tvAsmView.Update()
                End If

                If parts.Length > 2 Then
                    Dim MethodSig As String = parts(cMethodSignature)

                    ' compose the filter names
                    For Each child As TreeNode In ob.Nodes
                        If IxbeRix.TypeImages.TypeImageList.IsMethod(child.ImageKey) Or IxbeRix.TypeImages.TypeImageList.IsProperty(child.ImageKey) Then
                            If child.Text = MethodSig Then
                                ob = child
                                Exit For
                            End If
                        End If
                    Next

                    If Not IsNothing(ob) Then
                        _tvAsmView.SelectedNode = ob
                        _tvAsmView.SelectedNode.Expand()
                        _tvAsmView.Update()
                    End If
                End If

                If Not IsNothing(ob) Then
                    ' EnsureVisible expands parents and scrolls so the node is in view.
                    ' SelectedNode is assigned only when it differs.
                    ob.EnsureVisible()
                    If Not ob.IsSelected Then
                        _tvAsmView.SelectedNode = ob
                    End If
                    Return True
                Else
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Searches for a node for a TreeView by key.
    ''' </summary>
    ''' <param name="tv">TreeView to be searched</param>
    ''' <param name="key">Key of the node</param>
    ''' <param name="searchChildren">Should we search children?</param>
    ''' <returns>Treenode or Nothing</returns>
    ''' <remarks></remarks>
    Private Shared Function FindNodeFromTreeView(ByVal tv As TreeView, ByVal key As String, ByVal searchChildren As Boolean) As TreeNode
        ' Find matches on node Name (the key), not Text. It returns an empty array when nothing
        ' matches. Only the first match is used.
        Dim Nodes() As TreeNode = tv.Nodes.Find(key, searchChildren)
        If IsNothing(Nodes) OrElse Nodes.Length = 0 Then
            Return Nothing
        Else
            Return Nodes(0)
        End If
    End Function

    ''' <summary>
    ''' Searches for a node from a particular TreeNode by key
    ''' </summary>
    ''' <param name="NodeToSearch">Treenode from which to start the search</param>
    ''' <param name="key">Key to locate</param>
    ''' <param name="searchChildren">Should we search children?</param>
    ''' <returns>Treenode or Nothing</returns>
    ''' <remarks></remarks>
    Private Shared Function FindNodeFromNode(ByVal NodeToSearch As TreeNode, ByVal key As String, ByVal searchChildren As Boolean) As TreeNode
        Dim Nodes() As TreeNode = NodeToSearch.Nodes.Find(key, searchChildren)
        If IsNothing(Nodes) OrElse Nodes.Length = 0 Then
            Return Nothing
        Else
            Return Nodes(0)
        End If

    End Function


End Class

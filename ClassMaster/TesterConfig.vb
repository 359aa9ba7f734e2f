Option Explicit On
Option Strict On

Imports Microsoft.Win32
Imports ClassMaster.Services
Imports System.Xml

Public Class TesterConfig
    ''' <summary>
    ''' Starts as True and changes only when GetAssemblies reads a non-empty setting; SaveAssemblies
    ''' takes its scope as a parameter and leaves this field unchanged.
    ''' </summary>
    Private _publicOnly As Boolean = True

    ''' <summary>
    ''' Reflects the scope found by the most recent GetAssemblies call, or True if that has not run
    ''' yet.
    ''' </summary>
    Public ReadOnly Property PublicOnly() As Boolean
        Get
            Return _publicOnly
        End Get
    End Property

    ''' <summary>
    ''' Builds a one-column "Assembly" table from the XML stored in
    ''' UserAppSettings.TestingAssemblies; if the setting is empty, the table has the column but no
    ''' rows, and the scope flag keeps its previous value.
    ''' </summary>
    Public Function GetAssemblies() As DataTable
        ' There are some assemblies set...load them into the datatable
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim assemblyList As XmlNodeList
        Dim assemblyNode As XmlNode
        Dim row As DataRow
        Dim dt As DataTable = New DataTable
        Dim scopeNode As XmlNode
        Dim colTypeString As Type = System.Type.GetType("System.String")

        ' Add an assembly column to the DataTable
        dt.Columns.Add("Assembly", colTypeString)

        Dim appSettings As UserAppSettings = New UserAppSettings
        If Not String.IsNullOrEmpty(appSettings.TestingAssemblies) Then
            xmlDoc.LoadXml(appSettings.TestingAssemblies)
            assemblyList = xmlDoc.SelectNodes("//assemblies/assembly")
            For Each assemblyNode In assemblyList
                ' Add the row to the data table
                row = dt.NewRow()
                ' Whitespace around each entry is trimmed here, but RemoveAssembly compares the
                ' stored text exactly.
                row("Assembly") = assemblyNode.InnerText.Trim()
                dt.Rows.Add(row)
            Next
            scopeNode = xmlDoc.SelectSingleNode("//assemblyScope")
            ' A missing assemblyScope element or a missing publicOnly attribute both mean public
            ' only.
            If scopeNode Is Nothing Then
                _publicOnly = True
            Else
                If Not (scopeNode.Attributes.GetNamedItem("publicOnly") Is Nothing) Then
                    Dim scope As String = scopeNode.Attributes.GetNamedItem("publicOnly").Value
                    ' The match ignores case, so "True" or "TRUE" gives True, and any other value,
                    ' such as "yes" or "1", gives False.
                    If scope.ToUpper = "TRUE" Then
                        _publicOnly = True
                    Else
                        _publicOnly = False
                    End If
                Else
                    _publicOnly = True
                End If
            End If
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Replaces the whole stored assembly list with the table's rows, writes the scope, and saves
    ''' the result. When nothing is stored yet, it starts from a skeleton with an empty assemblies
    ''' element.
    ''' </summary>
    Public Function SaveAssemblies(ByVal dt As DataTable, ByVal publicOnly As Boolean) As Boolean
        Dim assemblyDoc As XmlDocument = New XmlDocument

        Dim appSettings As UserAppSettings = New UserAppSettings
        If Not String.IsNullOrEmpty(appSettings.TestingAssemblies) Then
            assemblyDoc.LoadXml(appSettings.TestingAssemblies)
        Else
            assemblyDoc.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?><elvinia><testing><assemblies/></testing></elvinia>")
        End If

        Dim root As XmlNode = assemblyDoc.DocumentElement
        Dim testNode As XmlNode = assemblyDoc.SelectSingleNode("//testing")
        Dim asmNode As XmlNode
        ' A shallow clone keeps the element name and attributes but drops its children, so the
        ' table becomes the complete list. For example, with a and b stored and a table holding
        ' only c, just c is saved.
        Dim asmsNode As XmlNode = assemblyDoc.SelectSingleNode("//assemblies").CloneNode(False)
        Dim oldAsmsNode As XmlNode = assemblyDoc.SelectSingleNode("//assemblies")
        Dim asm As DataRow
        For Each asm In dt.Rows
            asmNode = assemblyDoc.CreateNode(XmlNodeType.Element, "assembly", String.Empty)
            ' Each row needs a non-null Assembly value, because CStr of DBNull throws.
            asmNode.InnerText = CStr(asm.Item("Assembly"))
            asmsNode.AppendChild(asmNode)
        Next
        testNode.ReplaceChild(asmsNode, oldAsmsNode)
        Dim oldScopeNode As XmlNode = assemblyDoc.SelectSingleNode("//assemblyScope")
        ' A fresh element replaces any old assemblyScope, so publicOnly is its only attribute.
        Dim scopeNode As XmlNode = assemblyDoc.CreateNode(XmlNodeType.Element, "assemblyScope", String.Empty)
        Dim scopeAttr As XmlAttribute = assemblyDoc.CreateAttribute("publicOnly")
        If publicOnly Then
            scopeNode.Attributes.Append(scopeAttr).Value = "true"
        Else
            scopeNode.Attributes.Append(scopeAttr).Value = "false"
        End If

        If Not oldScopeNode Is Nothing Then
            testNode.ReplaceChild(scopeNode, oldScopeNode)
        Else
            testNode.AppendChild(scopeNode)
        End If
        root.ReplaceChild(testNode, root.SelectSingleNode("//testing"))
        appSettings.TestingAssemblies = assemblyDoc.InnerXml
        appSettings.Save()
        ' Failures surface as exceptions, so the result is True whenever the method returns.
        Return True
    End Function

    ''' <summary>
    ''' Removes only the first entry whose text equals asm exactly, which is case-sensitive with no
    ''' trimming. If nothing matches, the unchanged document is still saved.
    ''' </summary>
    Public Function RemoveAssembly(ByVal asm As String) As Boolean
        Dim assemblyDoc As XmlDocument = New XmlDocument
        Dim appSettings As UserAppSettings = New UserAppSettings
        ' This call has no empty check, and LoadXml throws an XmlException on an empty string.
        assemblyDoc.LoadXml(appSettings.TestingAssemblies)
        Dim root As XmlNode = assemblyDoc.DocumentElement
        Dim oldAsmNode As XmlNode = Nothing
        For Each candidate As XmlNode In assemblyDoc.SelectNodes("//testing/assemblies/assembly")
            If candidate.InnerText = asm Then
                oldAsmNode = candidate
                Exit For
            End If
        Next
        Dim oldAsmsNode As XmlNode = root.SelectSingleNode("//testing/assemblies")

        If Not oldAsmNode Is Nothing Then
            oldAsmsNode.RemoveChild(oldAsmNode)
        End If
        appSettings.TestingAssemblies = assemblyDoc.InnerXml
        appSettings.Save()
        Return True
    End Function

End Class

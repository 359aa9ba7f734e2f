' Builds a case-insensitive, name-ordered collection of assemblies from XML config text. Load
' stores the text and parses it. An assemblyScope element's publicOnly attribute sets the shared
' flag that TestAssy and TestType read. Each assembly element's path then becomes a TestAssy, or
' an ErrorAssy carrying the exception message when loading fails. Separate shared GAC lists are
' filled by LoadGacLists and searched by AssemblyInGac.
Imports System.Xml
Imports System.Reflection
Imports System.IO


Public Class TestAssys

#Region "Private Variables"
    Private _configFile, _configAssms As String
    Private _sl As SortedList
    Private Shared gacList As New ArrayList
    Private Shared ngenList As New ArrayList
#End Region

#Region "Public Variables"

    ''' <summary>
    ''' Read during each TestAssy and TestType construction, so a change affects only assemblies
    ''' loaded afterwards.
    ''' </summary>
    Public Shared publicOnly As Boolean = True

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates a Assembly loader for the SolviLin Framework with the given config file
    ''' </summary>
    Public Sub New(ByVal configFile As String)
        ' Keys ignore case, so Item("MyLib") and Item("mylib") find the same entry, and two files
        ' named that way collide.
        _sl = New SortedList(StringComparer.InvariantCultureIgnoreCase)
    End Sub

#End Region

#Region "GAC Subs and Functions"

    Public Shared Sub LoadGacLists()
        Fusion.ReadCache(gacList, 2UI)
        Fusion.ReadCache(ngenList, 1UI)
    End Sub
    ''' <summary>
    ''' Compares names ignoring case and yields False when neither list matches, including before
    ''' LoadGacLists has filled them.
    ''' </summary>
    Public Shared Function AssemblyInGac(ByVal asmName As String) As Boolean
        Dim tmp As AssemInfo
        For Each asm As Object In gacList
            tmp = New AssemInfo(asm)
            If tmp.Name.ToUpper = asmName.ToUpper Then Return True
        Next
        For Each asm As Object In ngenList
            tmp = New AssemInfo(asm)
            If tmp.Name.ToUpper = asmName.ToUpper Then Return True
        Next
    End Function
#End Region

#Region "Private Subs and Functions"

    Private Sub GetTestingAssemblies()
        Dim newErr As ErrorAssy
        ' Retrieve a array of assembly nodes
        Dim xmlAssemblyNode As XmlNode
        Dim xmlAsmList As XmlNodeList
        Dim xmldoc As New XmlDocument
        Try
            ' Invalid XML throws here, and the outer catch ends the method with nothing added.
            xmldoc.LoadXml(_configAssms)
            xmlAsmList = xmldoc.SelectNodes("//testing/assemblies/assembly")
            Dim nd As XmlNode
            nd = xmldoc.SelectSingleNode("//assemblyScope")
            ' With no assemblyScope node the flag resets to True; with the node but no publicOnly
            ' attribute it keeps its previous value.
            If Not nd Is Nothing Then
                If Not nd.Attributes.GetNamedItem("publicOnly") Is Nothing Then
                    If nd.Attributes.GetNamedItem("publicOnly").Value.ToUpper = "TRUE" Then
                        publicOnly = True
                    Else
                        publicOnly = False
                    End If
                End If
            Else
                publicOnly = True
            End If

            ' Loop through each node
            For Each xmlAssemblyNode In xmlAsmList
                Try
                    ' The element's text, trimmed, is taken as the assembly file path.
                    Dim newAsm As New TestAssy(xmlAssemblyNode.InnerText.Trim)
                    ' If the assembly loads but its name is already a key, Add throws, and the
                    ' catch below builds an ErrorAssy that is then skipped.
                    _sl.Add(newAsm.Name, newAsm)
                Catch ex As Exception
                    newErr = New ErrorAssy(xmlAssemblyNode.InnerText.Trim, ex.Message)
                    ' A name already listed, as when Load runs twice, keeps its first entry.
                    If Not _sl.ContainsKey(newErr.Name) Then _sl.Add(newErr.Name, newErr)
                End Try
            Next
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " Public Members "

    Default Public ReadOnly Property Item(ByVal AsmName As String) As IInfoAssembly
        Get
            ' Unknown names yield Nothing; a found entry may be an ErrorAssy, whose LoadError
            ' holds the failure text.
            Return _sl(AsmName)
        End Get
    End Property


    Public Sub Load(ByVal configAssms As String)
        _configAssms = configAssms
        GetTestingAssemblies()
    End Sub

    Public Sub Clear()
        _sl.Clear()
    End Sub


#End Region

#Region "IEnumerable Members"


    Public Function GetEnumerator() As System.Collections.IDictionaryEnumerator
        Return _sl.GetEnumerator()
    End Function


#End Region
End Class

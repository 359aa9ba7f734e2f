' Constructs the tester form, linking a shared script display to the form's grids and tree-view
' searcher and subscribing to runtime goto requests; Dispose frees designer components before base
' cleanup.
Imports IxbeRix.TypeServices

Partial Public Class tester : Inherits Form
    Private WithEvents _tsd As New TestScriptDisplay
    Private WithEvents _backgroundExecutor As New System.ComponentModel.BackgroundWorker

    'the test assembly explorer
    Friend WithEvents tstAsms As TestAssys = Nothing

    Private _tp As New TestProfiler

    Private _favorites As New SortedList

    Public Sub New(ByVal splash As ClassSplash)
        InitializeComponent()
        _splash = splash
        ' Runs after InitializeComponent so the designer-created grids already exist.
        _tsd.ConstructorGrid = dgConstructor
        _tsd.MethodGrid = dgMethod
        _nodeSearcher = New NodeSearcher(tvAsmView)
        ' The display reuses the form's searcher, so both act on the same tree.
        _tsd.NodeSearcher = _nodeSearcher
        AddHandler ClassMaster.Runtime.Notification.GotoRequested, AddressOf runtime_GotoClick
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region " Designer Code "
    'Required by the Windows Form Designer
#End Region

End Class

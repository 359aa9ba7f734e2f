' Holds the fields of a Windows Forms window: one settings object shared across the class, helpers
' for node searching and a splash screen, option and parameter dialogs whose events the form can
' handle, index constants for tree view columns and help panel tabs, and the menu, tree view,
' splitter, panel and grid column controls.
Imports IxbeRix.TypeServices
Imports IxbeRix.Utilities
Imports System.ComponentModel

Partial Public Class tester
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because it is Shared, one UserAppSettings instance is created with the class and seen by
    ''' every form instance; Friend also exposes it to the rest of the assembly.
    ''' </summary>
    Friend Shared _appSettings As New UserAppSettings

    Private _returnOutput As Boolean
    Private _nodeSearcher As NodeSearcher

    Private _rowClicked As Boolean
    Private _splash As ClassSplash

    Private _lastExecute As String

    Private _treeClickType As Integer

    ' <summary>
    ' Type name to use on help search
    ' </summary>
    Public Shared CurrentTypeName As String

    Private tt As ToolTip

    ' Testing options
    Private WithEvents _testingOptions As TesterOptions

    ' Add a class-level reference here
    Private WithEvents _parmViewer As ParmViewer

    '
    'Treeview column index selectors
    '
    Private Const cAssemblyName As Integer = 0
    ''' <summary>
    ''' cTypeName has the same value, 1, as cNameSpace below, so both select the same tree view
    ''' column.
    ''' </summary>
    Private Const cTypeName As Integer = 1

    '
    ' Treeview name space column
    '
    Private Const cNameSpace As Integer = 1

    '
    ' Help panel tab index selectors
    '
    Private Const cHelpPanelContents As Integer = 0
    Private Const cHelpPanelIndex As Integer = 1
    Private Const cHelpPanelSearch As Integer = 2

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls; assigning a new object to a field
    ''' moves those handlers to that object.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOpenScript As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSaveScript As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSearchGoogle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSearchMSDN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelpSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiUnlockTrialVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvAsmView As System.Windows.Forms.TreeView
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents splitpnlLeft As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' These are columns for the older DataGrid control, while ConstButton is a DataGridView
    ''' column, so the two kinds cannot share one grid.
    ''' </summary>
    Friend WithEvents dgTBCConstrInput As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dgTBCConstrType As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents ConstButton As System.Windows.Forms.DataGridViewImageColumn
    Private components As System.ComponentModel.IContainer
End Class

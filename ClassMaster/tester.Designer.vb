Imports System.ComponentModel

Partial Public Class tester
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents dgTBCConstrName As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dgTBCInput As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dgTBCType As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents dgTBCName As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents tsMain As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsMainStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbExecute As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbAddRef As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMSDN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbGoogle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbViewClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFavorites As System.Windows.Forms.ToolStripButton
    Friend WithEvents ctxTreeView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ctxToggleFavorite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TreeViewTypeImageList As IxbeRix.TypeImages.TypeImageList
    Friend WithEvents ctxExecute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxCollapse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxAddAssembly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxRemoveAssembly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxAssemblySep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ssObject As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssBusy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ctxMSDNSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ctxGoogleSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlDisplay As System.Windows.Forms.Panel
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    Friend WithEvents ctxCollapseType As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiChkForUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitConParameters As System.Windows.Forms.SplitContainer
    Friend WithEvents cmbConstructors As System.Windows.Forms.ComboBox
    Friend WithEvents lblconstparms As System.Windows.Forms.Label
    Friend WithEvents dgConstructor As System.Windows.Forms.DataGridView
    Friend WithEvents lblMethodParms As System.Windows.Forms.Label
    Friend WithEvents dgMethod As System.Windows.Forms.DataGridView
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents displayResults As IxbeRix.Controls.ObjectDisplay
    Friend WithEvents MethodInputName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MethodType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MethodInput As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents MethodButton As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents InputName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ConstInput As System.Windows.Forms.DataGridViewTextBoxColumn

#End Region

End Class

Partial Class MonitorStation
    Inherits System.Windows.Forms.Form

    Friend WithEvents tscMainToolsStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdmin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents mnuLayoutMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayoutsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLeftPanel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlTreeView As System.Windows.Forms.Panel
    Friend WithEvents tsLayouts As System.Windows.Forms.ToolStrip

    Friend WithEvents tsbLayout1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout13_2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout25 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout32 As System.Windows.Forms.ToolStripButton

    Friend WithEvents tsUserInformation As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLogout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsTxtCurrentUser As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuToolbars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FilePrintOptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarLayouts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarsLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvNetwork As System.Windows.Forms.TreeView
    Friend WithEvents ssServers As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslblServerStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServerStatus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuServers As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuServers_AddRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuServer As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEventLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSystemLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportXml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportXml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServerSystemLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadBalancing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPlayer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSynchronizedPlayer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLicenseAgreement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAddGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsers As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuGroups As System.Windows.Forms.ContextMenuStrip

End Class

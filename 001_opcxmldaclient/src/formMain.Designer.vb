Partial Class formMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tvBranches As System.Windows.Forms.TreeView
    Friend WithEvents tbLog As System.Windows.Forms.TextBox
    Friend WithEvents SplitterV As System.Windows.Forms.Splitter
    Friend WithEvents SplitterH As System.Windows.Forms.Splitter
    Friend WithEvents ilFolders As System.Windows.Forms.ImageList
    Friend WithEvents toolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ilToolbar As System.Windows.Forms.ImageList
    Friend WithEvents tbbURL As System.Windows.Forms.ToolBarButton
    Friend WithEvents GetStatus As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRefresh As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbSeparator1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lvItems As System.Windows.Forms.ListView
    Friend WithEvents SplitterH2 As System.Windows.Forms.Splitter
    Friend WithEvents lvProperties As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents SBPUrl As System.Windows.Forms.StatusBarPanel
    Friend WithEvents SBPPath As System.Windows.Forms.StatusBarPanel
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents menuItms As System.Windows.Forms.MenuItem
    Friend WithEvents cmItms As System.Windows.Forms.ContextMenu
    Friend WithEvents menuItmCopia As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmSel As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItmMod As System.Windows.Forms.MenuItem
    Friend WithEvents menuItmSep As System.Windows.Forms.MenuItem
    Friend WithEvents tbbAddWin1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSeparator2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAddWin2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAddWin3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents menuURL As System.Windows.Forms.MenuItem
    Friend WithEvents menuClose As System.Windows.Forms.MenuItem
    Friend WithEvents menuGetStatus As System.Windows.Forms.MenuItem
    Friend WithEvents menuOpt As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents menuRefresh As System.Windows.Forms.MenuItem
    Friend WithEvents menuRefresh1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuRefresh2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuRefresh3 As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddWin1 As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddWin2 As System.Windows.Forms.MenuItem
    Friend WithEvents menuAddWin3 As System.Windows.Forms.MenuItem
    Friend WithEvents menuInfo As System.Windows.Forms.MenuItem
    Friend WithEvents menuItmFiltro As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(formMain))
        Me.tvBranches = New System.Windows.Forms.TreeView
        Me.ilFolders = New System.Windows.Forms.ImageList(Me.components)
        Me.tbLog = New System.Windows.Forms.TextBox
        Me.toolBar = New System.Windows.Forms.ToolBar
        Me.tbbURL = New System.Windows.Forms.ToolBarButton
        Me.GetStatus = New System.Windows.Forms.ToolBarButton
        Me.tbbRefresh = New System.Windows.Forms.ToolBarButton
        Me.tbSeparator1 = New System.Windows.Forms.ToolBarButton
        Me.tbbAddWin1 = New System.Windows.Forms.ToolBarButton
        Me.tbbAddWin2 = New System.Windows.Forms.ToolBarButton
        Me.tbbAddWin3 = New System.Windows.Forms.ToolBarButton
        Me.tbbSeparator2 = New System.Windows.Forms.ToolBarButton
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitterV = New System.Windows.Forms.Splitter
        Me.SplitterH = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lvItems = New System.Windows.Forms.ListView
        Me.cmItms = New System.Windows.Forms.ContextMenu
        Me.menuItmCopia = New System.Windows.Forms.MenuItem
        Me.MenuItmSel = New System.Windows.Forms.MenuItem
        Me.menuItmSep = New System.Windows.Forms.MenuItem
        Me.MenuItmMod = New System.Windows.Forms.MenuItem
        Me.SplitterH2 = New System.Windows.Forms.Splitter
        Me.lvProperties = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.SBPUrl = New System.Windows.Forms.StatusBarPanel
        Me.SBPPath = New System.Windows.Forms.StatusBarPanel
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.menuURL = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.menuGetStatus = New System.Windows.Forms.MenuItem
        Me.menuOpt = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.menuClose = New System.Windows.Forms.MenuItem
        Me.menuItms = New System.Windows.Forms.MenuItem
        Me.menuItmFiltro = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuWindow = New System.Windows.Forms.MenuItem
        Me.menuRefresh = New System.Windows.Forms.MenuItem
        Me.menuRefresh1 = New System.Windows.Forms.MenuItem
        Me.menuRefresh2 = New System.Windows.Forms.MenuItem
        Me.menuRefresh3 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.menuAddWin1 = New System.Windows.Forms.MenuItem
        Me.menuAddWin2 = New System.Windows.Forms.MenuItem
        Me.menuAddWin3 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.menuInfo = New System.Windows.Forms.MenuItem
        Me.Panel1.SuspendLayout()
        CType(Me.SBPUrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SBPPath, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvBranches
        '
        Me.tvBranches.Dock = System.Windows.Forms.DockStyle.Left
        Me.tvBranches.ImageList = Me.ilFolders
        Me.tvBranches.Location = New System.Drawing.Point(0, 42)
        Me.tvBranches.Name = "tvBranches"
        Me.tvBranches.PathSeparator = "."
        Me.tvBranches.SelectedImageIndex = 1
        Me.tvBranches.Size = New System.Drawing.Size(264, 265)
        Me.tvBranches.TabIndex = 0
        '
        'ilFolders
        '
        Me.ilFolders.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilFolders.ImageStream = CType(resources.GetObject("ilFolders.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilFolders.TransparentColor = System.Drawing.Color.Maroon
        '
        'tbLog
        '
        Me.tbLog.AutoSize = False
        Me.tbLog.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.tbLog.Location = New System.Drawing.Point(0, 315)
        Me.tbLog.Multiline = True
        Me.tbLog.Name = "tbLog"
        Me.tbLog.ReadOnly = True
        Me.tbLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbLog.Size = New System.Drawing.Size(616, 120)
        Me.tbLog.TabIndex = 11
        Me.tbLog.Text = ""
        '
        'toolBar
        '
        Me.toolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbURL, Me.GetStatus, Me.tbbRefresh, Me.tbSeparator1, Me.tbbAddWin1, Me.tbbAddWin2, Me.tbbAddWin3, Me.tbbSeparator2})
        Me.toolBar.ButtonSize = New System.Drawing.Size(55, 36)
        Me.toolBar.DropDownArrows = True
        Me.toolBar.ImageList = Me.ilToolbar
        Me.toolBar.Location = New System.Drawing.Point(0, 0)
        Me.toolBar.Name = "toolBar"
        Me.toolBar.ShowToolTips = True
        Me.toolBar.Size = New System.Drawing.Size(616, 42)
        Me.toolBar.TabIndex = 3
        '
        'tbbURL
        '
        Me.tbbURL.ImageIndex = 0
        Me.tbbURL.Text = "Server"
        Me.tbbURL.ToolTipText = "Seleziona il web service"
        '
        'GetStatus
        '
        Me.GetStatus.ImageIndex = 1
        Me.GetStatus.Text = "GetStatus"
        Me.GetStatus.ToolTipText = "Richiede le informazioni sullo stato del server"
        '
        'tbbRefresh
        '
        Me.tbbRefresh.ImageIndex = 2
        Me.tbbRefresh.Text = "Refresh"
        Me.tbbRefresh.ToolTipText = "Aggiorna l'albero dei gruppi"
        '
        'tbSeparator1
        '
        Me.tbSeparator1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbAddWin1
        '
        Me.tbbAddWin1.ImageIndex = 3
        Me.tbbAddWin1.Text = "Read list"
        Me.tbbAddWin1.ToolTipText = "Crea una lista di Item da leggere"
        '
        'tbbAddWin2
        '
        Me.tbbAddWin2.ImageIndex = 3
        Me.tbbAddWin2.Text = "Subscribe"
        Me.tbbAddWin2.ToolTipText = "Crea una finestra di subscription"
        '
        'tbbAddWin3
        '
        Me.tbbAddWin3.ImageIndex = 3
        Me.tbbAddWin3.Text = "Write list"
        Me.tbbAddWin3.ToolTipText = "Crea una lista di Item da aggiornare"
        '
        'tbbSeparator2
        '
        Me.tbbSeparator2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'ilToolbar
        '
        Me.ilToolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilToolbar.ImageStream = CType(resources.GetObject("ilToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilToolbar.TransparentColor = System.Drawing.Color.Maroon
        '
        'SplitterV
        '
        Me.SplitterV.Location = New System.Drawing.Point(264, 42)
        Me.SplitterV.Name = "SplitterV"
        Me.SplitterV.Size = New System.Drawing.Size(8, 265)
        Me.SplitterV.TabIndex = 5
        Me.SplitterV.TabStop = False
        '
        'SplitterH
        '
        Me.SplitterH.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterH.Location = New System.Drawing.Point(0, 307)
        Me.SplitterH.Name = "SplitterH"
        Me.SplitterH.Size = New System.Drawing.Size(616, 8)
        Me.SplitterH.TabIndex = 6
        Me.SplitterH.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lvItems)
        Me.Panel1.Controls.Add(Me.SplitterH2)
        Me.Panel1.Controls.Add(Me.lvProperties)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(272, 42)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(344, 265)
        Me.Panel1.TabIndex = 8
        '
        'lvItems
        '
        Me.lvItems.ContextMenu = Me.cmItms
        Me.lvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvItems.HideSelection = False
        Me.lvItems.Location = New System.Drawing.Point(0, 0)
        Me.lvItems.Name = "lvItems"
        Me.lvItems.Size = New System.Drawing.Size(344, 121)
        Me.lvItems.SmallImageList = Me.ilFolders
        Me.lvItems.TabIndex = 8
        Me.lvItems.View = System.Windows.Forms.View.List
        '
        'cmItms
        '
        Me.cmItms.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItmCopia, Me.MenuItmSel, Me.menuItmSep, Me.MenuItmMod})
        '
        'menuItmCopia
        '
        Me.menuItmCopia.Index = 0
        Me.menuItmCopia.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.menuItmCopia.Text = "&Copia"
        '
        'MenuItmSel
        '
        Me.MenuItmSel.Index = 1
        Me.MenuItmSel.MergeOrder = 1
        Me.MenuItmSel.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.MenuItmSel.Text = "Seleziona &tutti"
        '
        'menuItmSep
        '
        Me.menuItmSep.Index = 2
        Me.menuItmSep.MergeOrder = 2
        Me.menuItmSep.Text = "-"
        '
        'MenuItmMod
        '
        Me.MenuItmMod.Enabled = False
        Me.MenuItmMod.Index = 3
        Me.MenuItmMod.MergeOrder = 3
        Me.MenuItmMod.Shortcut = System.Windows.Forms.Shortcut.CtrlE
        Me.MenuItmMod.Text = "&Modifica"
        '
        'SplitterH2
        '
        Me.SplitterH2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterH2.Location = New System.Drawing.Point(0, 121)
        Me.SplitterH2.Name = "SplitterH2"
        Me.SplitterH2.Size = New System.Drawing.Size(344, 8)
        Me.SplitterH2.TabIndex = 9
        Me.SplitterH2.TabStop = False
        '
        'lvProperties
        '
        Me.lvProperties.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvProperties.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lvProperties.Location = New System.Drawing.Point(0, 129)
        Me.lvProperties.Name = "lvProperties"
        Me.lvProperties.Size = New System.Drawing.Size(344, 136)
        Me.lvProperties.TabIndex = 10
        Me.lvProperties.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Proprietà"
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Valore"
        Me.ColumnHeader2.Width = 120
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Errori"
        Me.ColumnHeader3.Width = 94
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 435)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.SBPUrl, Me.SBPPath})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(616, 22)
        Me.StatusBar.TabIndex = 9
        '
        'SBPUrl
        '
        Me.SBPUrl.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.SBPUrl.Width = 590
        '
        'SBPPath
        '
        Me.SBPPath.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.SBPPath.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.SBPPath.Width = 10
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.menuItms, Me.MenuWindow, Me.MenuItem12})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuURL, Me.MenuItem10, Me.menuGetStatus, Me.menuOpt, Me.MenuItem6, Me.menuClose})
        Me.MenuItem1.Text = "&Server"
        '
        'menuURL
        '
        Me.menuURL.Index = 0
        Me.menuURL.Text = "Seleziona &web service..."
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Text = "-"
        '
        'menuGetStatus
        '
        Me.menuGetStatus.Index = 2
        Me.menuGetStatus.Text = "&Stato"
        '
        'menuOpt
        '
        Me.menuOpt.Index = 3
        Me.menuOpt.Text = "&Opzioni..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "-"
        '
        'menuClose
        '
        Me.menuClose.Index = 5
        Me.menuClose.Text = "&Chiudi"
        '
        'menuItms
        '
        Me.menuItms.Index = 1
        Me.menuItms.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItmFiltro, Me.MenuItem3})
        Me.menuItms.Text = "&Item"
        '
        'menuItmFiltro
        '
        Me.menuItmFiltro.Index = 0
        Me.menuItmFiltro.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.menuItmFiltro.Text = "&Filtro..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'MenuWindow
        '
        Me.MenuWindow.Index = 2
        Me.MenuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuRefresh, Me.MenuItem7, Me.menuAddWin1, Me.menuAddWin2, Me.menuAddWin3})
        Me.MenuWindow.Text = "&Finestra"
        '
        'menuRefresh
        '
        Me.menuRefresh.Index = 0
        Me.menuRefresh.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuRefresh1, Me.menuRefresh2, Me.menuRefresh3})
        Me.menuRefresh.Text = "&Refresh"
        '
        'menuRefresh1
        '
        Me.menuRefresh1.Index = 0
        Me.menuRefresh1.Text = "&Gruppi"
        '
        'menuRefresh2
        '
        Me.menuRefresh2.Index = 1
        Me.menuRefresh2.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.menuRefresh2.Text = "&Items"
        '
        'menuRefresh3
        '
        Me.menuRefresh3.Index = 2
        Me.menuRefresh3.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.menuRefresh3.Text = "&Proprietà"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'menuAddWin1
        '
        Me.menuAddWin1.Index = 2
        Me.menuAddWin1.Text = "Nuova &reading list"
        '
        'menuAddWin2
        '
        Me.menuAddWin2.Index = 3
        Me.menuAddWin2.Text = "Nuova &subsciption list"
        '
        'menuAddWin3
        '
        Me.menuAddWin3.Index = 4
        Me.menuAddWin3.Text = "Nuova &write list"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuInfo})
        Me.MenuItem12.Text = "&?"
        '
        'menuInfo
        '
        Me.menuInfo.Index = 0
        Me.menuInfo.Text = "&Informazioni su OPC XML-DA Client..."
        '
        'formMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 457)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.SplitterV)
        Me.Controls.Add(Me.tvBranches)
        Me.Controls.Add(Me.toolBar)
        Me.Controls.Add(Me.SplitterH)
        Me.Controls.Add(Me.tbLog)
        Me.Controls.Add(Me.StatusBar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu
        Me.Name = "formMain"
        Me.Text = "OPC XML-DA Client"
        Me.Panel1.ResumeLayout(False)
        CType(Me.SBPUrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SBPPath, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

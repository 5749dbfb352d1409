Partial Class formMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tvBranches As System.Windows.Forms.TreeView
    Friend WithEvents tbLog As System.Windows.Forms.TextBox
    Friend WithEvents SplitterV As System.Windows.Forms.Splitter
    Friend WithEvents SplitterH As System.Windows.Forms.Splitter
    Friend WithEvents ilFolders As System.Windows.Forms.ImageList
    Friend WithEvents lvItems As System.Windows.Forms.ListView
    Friend WithEvents toolBar As System.Windows.Forms.ToolBar
    Friend WithEvents ilToolbar As System.Windows.Forms.ImageList
    Friend WithEvents tbbURL As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRefresh As System.Windows.Forms.ToolBarButton
    Friend WithEvents GetStatus As System.Windows.Forms.ToolBarButton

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
        Me.tbbRefresh = New System.Windows.Forms.ToolBarButton
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitterV = New System.Windows.Forms.Splitter
        Me.SplitterH = New System.Windows.Forms.Splitter
        Me.lvItems = New System.Windows.Forms.ListView
        Me.GetStatus = New System.Windows.Forms.ToolBarButton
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
        Me.tvBranches.Size = New System.Drawing.Size(232, 243)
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
        Me.tbLog.Location = New System.Drawing.Point(0, 293)
        Me.tbLog.Multiline = True
        Me.tbLog.Name = "tbLog"
        Me.tbLog.ReadOnly = True
        Me.tbLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbLog.Size = New System.Drawing.Size(512, 120)
        Me.tbLog.TabIndex = 2
        Me.tbLog.Text = ""
        '
        'toolBar
        '
        Me.toolBar.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbURL, Me.GetStatus, Me.tbbRefresh})
        Me.toolBar.ButtonSize = New System.Drawing.Size(55, 36)
        Me.toolBar.DropDownArrows = True
        Me.toolBar.ImageList = Me.ilToolbar
        Me.toolBar.Location = New System.Drawing.Point(0, 0)
        Me.toolBar.Name = "toolBar"
        Me.toolBar.ShowToolTips = True
        Me.toolBar.Size = New System.Drawing.Size(512, 42)
        Me.toolBar.TabIndex = 3
        '
        'tbbURL
        '
        Me.tbbURL.ImageIndex = 0
        Me.tbbURL.Text = "Server"
        Me.tbbURL.ToolTipText = "Seleziona il server"
        '
        'tbbRefresh
        '
        Me.tbbRefresh.ImageIndex = 2
        Me.tbbRefresh.Text = "Refresh"
        Me.tbbRefresh.ToolTipText = "Aggiorna l'albero dei gruppi"
        '
        'ilToolbar
        '
        Me.ilToolbar.ImageSize = New System.Drawing.Size(16, 16)
        Me.ilToolbar.ImageStream = CType(resources.GetObject("ilToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilToolbar.TransparentColor = System.Drawing.Color.Maroon
        '
        'SplitterV
        '
        Me.SplitterV.Location = New System.Drawing.Point(232, 42)
        Me.SplitterV.Name = "SplitterV"
        Me.SplitterV.Size = New System.Drawing.Size(8, 243)
        Me.SplitterV.TabIndex = 5
        Me.SplitterV.TabStop = False
        '
        'SplitterH
        '
        Me.SplitterH.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SplitterH.Location = New System.Drawing.Point(0, 285)
        Me.SplitterH.Name = "SplitterH"
        Me.SplitterH.Size = New System.Drawing.Size(512, 8)
        Me.SplitterH.TabIndex = 6
        Me.SplitterH.TabStop = False
        '
        'lvItems
        '
        Me.lvItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvItems.Location = New System.Drawing.Point(240, 42)
        Me.lvItems.Name = "lvItems"
        Me.lvItems.Size = New System.Drawing.Size(272, 243)
        Me.lvItems.SmallImageList = Me.ilFolders
        Me.lvItems.TabIndex = 7
        Me.lvItems.View = System.Windows.Forms.View.SmallIcon
        '
        'GetStatus
        '
        Me.GetStatus.ImageIndex = 1
        Me.GetStatus.Text = "GetStatus"
        Me.GetStatus.ToolTipText = "Richiede le informazioni sullo stato del server"
        '
        'formMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(512, 413)
        Me.Controls.Add(Me.lvItems)
        Me.Controls.Add(Me.SplitterV)
        Me.Controls.Add(Me.tvBranches)
        Me.Controls.Add(Me.toolBar)
        Me.Controls.Add(Me.SplitterH)
        Me.Controls.Add(Me.tbLog)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formMain"
        Me.Text = "OPC XML-DA Client"
        Me.ResumeLayout(False)

    End Sub

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim RegistryGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Registry", System.Windows.Forms.HorizontalAlignment.Left)
        Dim StartUpGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("StartUp", System.Windows.Forms.HorizontalAlignment.Left)
        Dim CommonStartUpGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Common StartUp", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.LIST = New System.Windows.Forms.ListView
        Me.colStartUpItem = New System.Windows.Forms.ColumnHeader
        Me.colCommand = New System.Windows.Forms.ColumnHeader
        Me.colLocation = New System.Windows.Forms.ColumnHeader
        Me.mnuList = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpenItemLocation = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowItemProperties = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyCommandToClipBoard = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFindProcessInformation = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TOOLBAR = New System.Windows.Forms.ToolStrip
        Me.btnSave = New System.Windows.Forms.ToolStripButton
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton
        Me.btnSettings = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuDoNotKeepDisabledItems = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClearAllDisabledItems = New System.Windows.Forms.ToolStripMenuItem
        Me.btnHelp = New System.Windows.Forms.ToolStripDropDownButton
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.lblView = New System.Windows.Forms.ToolStripLabel
        Me.txtViewType = New System.Windows.Forms.ToolStripComboBox
        Me.txtAlert = New System.Windows.Forms.ToolStripLabel
        Me.btnFOCUS = New System.Windows.Forms.Button
        Me.mnuList.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TOOLBAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'LIST
        '
        Me.LIST.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LIST.BackColor = System.Drawing.Color.White
        Me.LIST.CheckBoxes = True
        Me.LIST.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colStartUpItem, Me.colCommand, Me.colLocation})
        Me.LIST.ContextMenuStrip = Me.mnuList
        Me.LIST.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LIST.FullRowSelect = True
        Me.LIST.GridLines = True
        RegistryGroup.Header = "Registry"
        RegistryGroup.Name = "GroupRegistry"
        StartUpGroup.Header = "StartUp"
        StartUpGroup.Name = "GroupStartUp"
        CommonStartUpGroup.Header = "Common StartUp"
        CommonStartUpGroup.Name = "GroupCommonStartUp"
        Me.LIST.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {RegistryGroup, StartUpGroup, CommonStartUpGroup})
        Me.LIST.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LIST.Location = New System.Drawing.Point(12, 40)
        Me.LIST.MultiSelect = False
        Me.LIST.Name = "LIST"
        Me.LIST.ShowItemToolTips = True
        Me.LIST.Size = New System.Drawing.Size(644, 341)
        Me.LIST.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LIST.TabIndex = 0
        Me.LIST.UseCompatibleStateImageBehavior = False
        Me.LIST.View = System.Windows.Forms.View.Details
        '
        'colStartUpItem
        '
        Me.colStartUpItem.Text = "Name"
        Me.colStartUpItem.Width = 102
        '
        'colCommand
        '
        Me.colCommand.Text = "Command"
        Me.colCommand.Width = 163
        '
        'colLocation
        '
        Me.colLocation.Text = "Location"
        Me.colLocation.Width = 276
        '
        'mnuList
        '
        Me.mnuList.BackColor = System.Drawing.Color.AliceBlue
        Me.mnuList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenItemLocation, Me.mnuShowItemProperties, Me.mnuCopyCommandToClipBoard, Me.ToolStripSeparator2, Me.mnuFindProcessInformation})
        Me.mnuList.Name = "mnuList"
        Me.mnuList.Size = New System.Drawing.Size(213, 98)
        '
        'mnuOpenItemLocation
        '
        Me.mnuOpenItemLocation.Enabled = False
        Me.mnuOpenItemLocation.Name = "mnuOpenItemLocation"
        Me.mnuOpenItemLocation.Size = New System.Drawing.Size(212, 22)
        Me.mnuOpenItemLocation.Text = "Open Item Location"
        Me.mnuOpenItemLocation.ToolTipText = "Open Item Folder"
        '
        'mnuShowItemProperties
        '
        Me.mnuShowItemProperties.Name = "mnuShowItemProperties"
        Me.mnuShowItemProperties.Size = New System.Drawing.Size(212, 22)
        Me.mnuShowItemProperties.Text = "Show Item Properties"
        Me.mnuShowItemProperties.ToolTipText = "Show Item Properties"
        '
        'mnuCopyCommandToClipBoard
        '
        Me.mnuCopyCommandToClipBoard.Name = "mnuCopyCommandToClipBoard"
        Me.mnuCopyCommandToClipBoard.Size = New System.Drawing.Size(212, 22)
        Me.mnuCopyCommandToClipBoard.Text = "Copy Command To ClipBoard"
        Me.mnuCopyCommandToClipBoard.ToolTipText = "Copy Command To Clipboard"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(209, 6)
        '
        'mnuFindProcessInformation
        '
        Me.mnuFindProcessInformation.Name = "mnuFindProcessInformation"
        Me.mnuFindProcessInformation.Size = New System.Drawing.Size(212, 22)
        Me.mnuFindProcessInformation.Text = "Find Process Information"
        Me.mnuFindProcessInformation.ToolTipText = "Find information about this process"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TOOLBAR)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(668, 34)
        Me.Panel1.TabIndex = 8
        '
        'TOOLBAR
        '
        Me.TOOLBAR.BackColor = System.Drawing.Color.AliceBlue
        Me.TOOLBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSave, Me.btnRefresh, Me.btnSettings, Me.btnHelp, Me.lblView, Me.txtViewType, Me.txtAlert})
        Me.TOOLBAR.Location = New System.Drawing.Point(0, 0)
        Me.TOOLBAR.Name = "TOOLBAR"
        Me.TOOLBAR.Size = New System.Drawing.Size(668, 25)
        Me.TOOLBAR.TabIndex = 8
        '
        'btnSave
        '
        Me.btnSave.AutoSize = False
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(80, 25)
        Me.btnSave.Text = "Save"
        Me.btnSave.ToolTipText = "Save Changes"
        '
        'btnRefresh
        '
        Me.btnRefresh.AutoSize = False
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(80, 25)
        Me.btnRefresh.Text = "Refresh"
        '
        'btnSettings
        '
        Me.btnSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDoNotKeepDisabledItems, Me.mnuClearAllDisabledItems})
        Me.btnSettings.Image = CType(resources.GetObject("btnSettings.Image"), System.Drawing.Image)
        Me.btnSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSettings.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(75, 25)
        Me.btnSettings.Text = "Settings"
        Me.btnSettings.ToolTipText = "Settings"
        '
        'mnuDoNotKeepDisabledItems
        '
        Me.mnuDoNotKeepDisabledItems.CheckOnClick = True
        Me.mnuDoNotKeepDisabledItems.Name = "mnuDoNotKeepDisabledItems"
        Me.mnuDoNotKeepDisabledItems.Size = New System.Drawing.Size(207, 22)
        Me.mnuDoNotKeepDisabledItems.Text = "Do Not Keep Disabled Items"
        Me.mnuDoNotKeepDisabledItems.ToolTipText = "Do Not Keep Disabled Items"
        '
        'mnuClearAllDisabledItems
        '
        Me.mnuClearAllDisabledItems.Name = "mnuClearAllDisabledItems"
        Me.mnuClearAllDisabledItems.Size = New System.Drawing.Size(207, 22)
        Me.mnuClearAllDisabledItems.Text = "Clear All Disabled Items"
        Me.mnuClearAllDisabledItems.ToolTipText = "Clear All Disabled Items"
        '
        'btnHelp
        '
        Me.btnHelp.AutoSize = False
        Me.btnHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.mnuAbout})
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(0, 0, 10, 0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 25)
        Me.btnHelp.Text = "Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(172, 22)
        Me.mnuHelp.Text = "Show Help"
        Me.mnuHelp.ToolTipText = "Show Help Document"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(172, 22)
        Me.mnuAbout.Text = "About StartUpAdmin"
        Me.mnuAbout.ToolTipText = "About"
        '
        'lblView
        '
        Me.lblView.AutoSize = False
        Me.lblView.Margin = New System.Windows.Forms.Padding(0)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(29, 25)
        Me.lblView.Text = "View"
        '
        'txtViewType
        '
        Me.txtViewType.AutoSize = False
        Me.txtViewType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtViewType.Items.AddRange(New Object() {"Only Active Items", "Only InActive Items", "Both"})
        Me.txtViewType.Margin = New System.Windows.Forms.Padding(0)
        Me.txtViewType.Name = "txtViewType"
        Me.txtViewType.Size = New System.Drawing.Size(130, 21)
        Me.txtViewType.ToolTipText = "View"
        '
        'txtAlert
        '
        Me.txtAlert.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.txtAlert.AutoSize = False
        Me.txtAlert.BackColor = System.Drawing.Color.DodgerBlue
        Me.txtAlert.ForeColor = System.Drawing.Color.Black
        Me.txtAlert.Image = CType(resources.GetObject("txtAlert.Image"), System.Drawing.Image)
        Me.txtAlert.Name = "txtAlert"
        Me.txtAlert.Size = New System.Drawing.Size(100, 22)
        Me.txtAlert.Text = "Settings Saved"
        Me.txtAlert.Visible = False
        '
        'btnFOCUS
        '
        Me.btnFOCUS.Location = New System.Drawing.Point(39, 334)
        Me.btnFOCUS.Name = "btnFOCUS"
        Me.btnFOCUS.Size = New System.Drawing.Size(0, 0)
        Me.btnFOCUS.TabIndex = 9
        Me.btnFOCUS.Text = "Button1"
        Me.btnFOCUS.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(668, 393)
        Me.Controls.Add(Me.btnFOCUS)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LIST)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "StartUp Admin"
        Me.mnuList.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TOOLBAR.ResumeLayout(False)
        Me.TOOLBAR.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LIST As System.Windows.Forms.ListView
    Friend WithEvents colStartUpItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCommand As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLocation As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents mnuList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpenItemLocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TOOLBAR As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFOCUS As System.Windows.Forms.Button
    Friend WithEvents txtAlert As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtViewType As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblView As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mnuCopyCommandToClipBoard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowItemProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFindProcessInformation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSettings As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuDoNotKeepDisabledItems As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClearAllDisabledItems As System.Windows.Forms.ToolStripMenuItem


End Class

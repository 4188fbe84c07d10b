<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CovertArtHandler
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.AAD_Panel = New System.Windows.Forms.Panel()
        Me.AAD_CoverSize = New System.Windows.Forms.NumericUpDown()
        Me.AAD_CoverSizeLabel = New System.Windows.Forms.Label()
        Me.AAD_SetDir = New System.Windows.Forms.Button()
        Me.AAD_WorkingDirLabel = New System.Windows.Forms.Label()
        Me.AAD_WorkingDir = New System.Windows.Forms.TextBox()
        Me.AAD_SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.AAD_MissingCovers = New System.Windows.Forms.Button()
        Me.AAD_Output = New System.Windows.Forms.ListBox()
        Me.AAD_OptionsPanel = New System.Windows.Forms.Panel()
        Me.AAD_Covername = New System.Windows.Forms.ComboBox()
        Me.AAD_CoverNameLabel = New System.Windows.Forms.Label()
        Me.AAD_Regex = New System.Windows.Forms.ComboBox()
        Me.AAD_RegexLabel = New System.Windows.Forms.Label()
        Me.AAD_Opt_RemoveBrackets = New System.Windows.Forms.CheckBox()
        Me.AAD_Opt_RemoveCdInfo = New System.Windows.Forms.CheckBox()
        Me.AAD_Opt_RemoveArtistName = New System.Windows.Forms.CheckBox()
        Me.AAD_ShowHideOpts = New System.Windows.Forms.Button()
        Me.AAD_LoadingPanel = New System.Windows.Forms.Panel()
        Me.AAD_LoadingLabel = New System.Windows.Forms.Label()
        Me.AAD_LoadingBar = New System.Windows.Forms.ProgressBar()
        Me.AAD_Save = New System.Windows.Forms.Button()
        Me.AAD_Preview = New System.Windows.Forms.ListView()
        Me.AAD_CoverMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AAD_ShowPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AAD_CoverSearch = New System.Windows.Forms.Button()
        Me.AAD_FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.AAD_Panel.SuspendLayout()
        CType(Me.AAD_CoverSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AAD_SplitContainer.Panel1.SuspendLayout()
        Me.AAD_SplitContainer.Panel2.SuspendLayout()
        Me.AAD_SplitContainer.SuspendLayout()
        Me.AAD_OptionsPanel.SuspendLayout()
        Me.AAD_LoadingPanel.SuspendLayout()
        Me.AAD_CoverMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'AAD_Panel
        '
        Me.AAD_Panel.Controls.Add(Me.AAD_CoverSize)
        Me.AAD_Panel.Controls.Add(Me.AAD_CoverSizeLabel)
        Me.AAD_Panel.Controls.Add(Me.AAD_SetDir)
        Me.AAD_Panel.Controls.Add(Me.AAD_WorkingDirLabel)
        Me.AAD_Panel.Controls.Add(Me.AAD_WorkingDir)
        Me.AAD_Panel.Controls.Add(Me.AAD_SplitContainer)
        Me.AAD_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AAD_Panel.Location = New System.Drawing.Point(0, 0)
        Me.AAD_Panel.Name = "AAD_Panel"
        Me.AAD_Panel.Size = New System.Drawing.Size(579, 579)
        Me.AAD_Panel.TabIndex = 8
        '
        'AAD_CoverSize
        '
        Me.AAD_CoverSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_CoverSize.Location = New System.Drawing.Point(527, 3)
        Me.AAD_CoverSize.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.AAD_CoverSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.AAD_CoverSize.Name = "AAD_CoverSize"
        Me.AAD_CoverSize.Size = New System.Drawing.Size(49, 21)
        Me.AAD_CoverSize.TabIndex = 7
        Me.AAD_CoverSize.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'AAD_CoverSizeLabel
        '
        Me.AAD_CoverSizeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_CoverSizeLabel.AutoSize = True
        Me.AAD_CoverSizeLabel.Location = New System.Drawing.Point(430, 7)
        Me.AAD_CoverSizeLabel.Name = "AAD_CoverSizeLabel"
        Me.AAD_CoverSizeLabel.Size = New System.Drawing.Size(77, 13)
        Me.AAD_CoverSizeLabel.TabIndex = 6
        Me.AAD_CoverSizeLabel.Text = "Cover size :"
        '
        'AAD_SetDir
        '
        Me.AAD_SetDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_SetDir.Location = New System.Drawing.Point(389, 3)
        Me.AAD_SetDir.Name = "AAD_SetDir"
        Me.AAD_SetDir.Size = New System.Drawing.Size(34, 21)
        Me.AAD_SetDir.TabIndex = 2
        Me.AAD_SetDir.Text = "..."
        Me.AAD_SetDir.UseVisualStyleBackColor = True
        '
        'AAD_WorkingDirLabel
        '
        Me.AAD_WorkingDirLabel.AutoSize = True
        Me.AAD_WorkingDirLabel.Location = New System.Drawing.Point(3, 6)
        Me.AAD_WorkingDirLabel.Name = "AAD_WorkingDirLabel"
        Me.AAD_WorkingDirLabel.Size = New System.Drawing.Size(114, 13)
        Me.AAD_WorkingDirLabel.TabIndex = 1
        Me.AAD_WorkingDirLabel.Text = "Working directory:"
        '
        'AAD_WorkingDir
        '
        Me.AAD_WorkingDir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_WorkingDir.Enabled = False
        Me.AAD_WorkingDir.Location = New System.Drawing.Point(143, 3)
        Me.AAD_WorkingDir.Name = "AAD_WorkingDir"
        Me.AAD_WorkingDir.Size = New System.Drawing.Size(238, 21)
        Me.AAD_WorkingDir.TabIndex = 0
        '
        'AAD_SplitContainer
        '
        Me.AAD_SplitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_SplitContainer.Location = New System.Drawing.Point(0, 30)
        Me.AAD_SplitContainer.Name = "AAD_SplitContainer"
        '
        'AAD_SplitContainer.Panel1
        '
        Me.AAD_SplitContainer.Panel1.Controls.Add(Me.AAD_MissingCovers)
        Me.AAD_SplitContainer.Panel1.Controls.Add(Me.AAD_Output)
        '
        'AAD_SplitContainer.Panel2
        '
        Me.AAD_SplitContainer.Panel2.Controls.Add(Me.AAD_OptionsPanel)
        Me.AAD_SplitContainer.Panel2.Controls.Add(Me.AAD_ShowHideOpts)
        Me.AAD_SplitContainer.Panel2.Controls.Add(Me.AAD_LoadingPanel)
        Me.AAD_SplitContainer.Panel2.Controls.Add(Me.AAD_Save)
        Me.AAD_SplitContainer.Panel2.Controls.Add(Me.AAD_Preview)
        Me.AAD_SplitContainer.Panel2.Controls.Add(Me.AAD_CoverSearch)
        Me.AAD_SplitContainer.Size = New System.Drawing.Size(579, 549)
        Me.AAD_SplitContainer.SplitterDistance = 179
        Me.AAD_SplitContainer.SplitterWidth = 5
        Me.AAD_SplitContainer.TabIndex = 18
        '
        'AAD_MissingCovers
        '
        Me.AAD_MissingCovers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_MissingCovers.Enabled = False
        Me.AAD_MissingCovers.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.AAD_MissingCovers.Location = New System.Drawing.Point(3, 3)
        Me.AAD_MissingCovers.Name = "AAD_MissingCovers"
        Me.AAD_MissingCovers.Size = New System.Drawing.Size(172, 36)
        Me.AAD_MissingCovers.TabIndex = 13
        Me.AAD_MissingCovers.Text = "Find directories missing album art"
        Me.AAD_MissingCovers.UseVisualStyleBackColor = True
        '
        'AAD_Output
        '
        Me.AAD_Output.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_Output.FormattingEnabled = True
        Me.AAD_Output.Location = New System.Drawing.Point(3, 45)
        Me.AAD_Output.Name = "AAD_Output"
        Me.AAD_Output.Size = New System.Drawing.Size(172, 498)
        Me.AAD_Output.TabIndex = 3
        '
        'AAD_OptionsPanel
        '
        Me.AAD_OptionsPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_Covername)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_CoverNameLabel)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_Regex)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_RegexLabel)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_Opt_RemoveBrackets)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_Opt_RemoveCdInfo)
        Me.AAD_OptionsPanel.Controls.Add(Me.AAD_Opt_RemoveArtistName)
        Me.AAD_OptionsPanel.Location = New System.Drawing.Point(7, 298)
        Me.AAD_OptionsPanel.Name = "AAD_OptionsPanel"
        Me.AAD_OptionsPanel.Size = New System.Drawing.Size(381, 185)
        Me.AAD_OptionsPanel.TabIndex = 26
        Me.AAD_OptionsPanel.Visible = False
        '
        'AAD_Covername
        '
        Me.AAD_Covername.FormattingEnabled = True
        Me.AAD_Covername.Items.AddRange(New Object() {"cover.jpg", "folder.jpg"})
        Me.AAD_Covername.Location = New System.Drawing.Point(3, 59)
        Me.AAD_Covername.Name = "AAD_Covername"
        Me.AAD_Covername.Size = New System.Drawing.Size(375, 21)
        Me.AAD_Covername.TabIndex = 30
        Me.AAD_Covername.Text = "cover.jpg"
        '
        'AAD_CoverNameLabel
        '
        Me.AAD_CoverNameLabel.AutoSize = True
        Me.AAD_CoverNameLabel.Location = New System.Drawing.Point(3, 43)
        Me.AAD_CoverNameLabel.Name = "AAD_CoverNameLabel"
        Me.AAD_CoverNameLabel.Size = New System.Drawing.Size(225, 13)
        Me.AAD_CoverNameLabel.TabIndex = 29
        Me.AAD_CoverNameLabel.Text = "Cover file name (when saving cover):"
        '
        'AAD_Regex
        '
        Me.AAD_Regex.FormattingEnabled = True
        Me.AAD_Regex.Items.AddRange(New Object() {"\$album", "\$artist\$album", "\$artist\$album [$ignore]"})
        Me.AAD_Regex.Location = New System.Drawing.Point(3, 19)
        Me.AAD_Regex.Name = "AAD_Regex"
        Me.AAD_Regex.Size = New System.Drawing.Size(375, 21)
        Me.AAD_Regex.TabIndex = 28
        Me.AAD_Regex.Text = "\$artist\$album"
        '
        'AAD_RegexLabel
        '
        Me.AAD_RegexLabel.AutoSize = True
        Me.AAD_RegexLabel.Location = New System.Drawing.Point(3, 3)
        Me.AAD_RegexLabel.Name = "AAD_RegexLabel"
        Me.AAD_RegexLabel.Size = New System.Drawing.Size(48, 13)
        Me.AAD_RegexLabel.TabIndex = 27
        Me.AAD_RegexLabel.Text = "Regex:"
        '
        'AAD_Opt_RemoveBrackets
        '
        Me.AAD_Opt_RemoveBrackets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_Opt_RemoveBrackets.Checked = True
        Me.AAD_Opt_RemoveBrackets.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AAD_Opt_RemoveBrackets.Location = New System.Drawing.Point(3, 149)
        Me.AAD_Opt_RemoveBrackets.Name = "AAD_Opt_RemoveBrackets"
        Me.AAD_Opt_RemoveBrackets.Size = New System.Drawing.Size(378, 30)
        Me.AAD_Opt_RemoveBrackets.TabIndex = 26
        Me.AAD_Opt_RemoveBrackets.Text = "Remove text enclosed into brackets from search query (changes ""Album (2000)"" to ""Album"")" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.AAD_Opt_RemoveBrackets.UseVisualStyleBackColor = True
        '
        'AAD_Opt_RemoveCdInfo
        '
        Me.AAD_Opt_RemoveCdInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_Opt_RemoveCdInfo.Checked = True
        Me.AAD_Opt_RemoveCdInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AAD_Opt_RemoveCdInfo.Location = New System.Drawing.Point(3, 113)
        Me.AAD_Opt_RemoveCdInfo.Name = "AAD_Opt_RemoveCdInfo"
        Me.AAD_Opt_RemoveCdInfo.Size = New System.Drawing.Size(378, 30)
        Me.AAD_Opt_RemoveCdInfo.TabIndex = 25
        Me.AAD_Opt_RemoveCdInfo.Text = "Remove ""Cd"" info from search query (transform ""Album CD1"" to ""Album"")"
        Me.AAD_Opt_RemoveCdInfo.UseVisualStyleBackColor = True
        '
        'AAD_Opt_RemoveArtistName
        '
        Me.AAD_Opt_RemoveArtistName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_Opt_RemoveArtistName.Location = New System.Drawing.Point(3, 90)
        Me.AAD_Opt_RemoveArtistName.Name = "AAD_Opt_RemoveArtistName"
        Me.AAD_Opt_RemoveArtistName.Size = New System.Drawing.Size(378, 17)
        Me.AAD_Opt_RemoveArtistName.TabIndex = 24
        Me.AAD_Opt_RemoveArtistName.Text = "Don't include artist name when searching"
        Me.AAD_Opt_RemoveArtistName.UseVisualStyleBackColor = True
        '
        'AAD_ShowHideOpts
        '
        Me.AAD_ShowHideOpts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_ShowHideOpts.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.AAD_ShowHideOpts.Location = New System.Drawing.Point(297, 492)
        Me.AAD_ShowHideOpts.Name = "AAD_ShowHideOpts"
        Me.AAD_ShowHideOpts.Size = New System.Drawing.Size(94, 53)
        Me.AAD_ShowHideOpts.TabIndex = 25
        Me.AAD_ShowHideOpts.Text = "Settings..."
        Me.AAD_ShowHideOpts.UseVisualStyleBackColor = True
        '
        'AAD_LoadingPanel
        '
        Me.AAD_LoadingPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_LoadingPanel.Controls.Add(Me.AAD_LoadingLabel)
        Me.AAD_LoadingPanel.Controls.Add(Me.AAD_LoadingBar)
        Me.AAD_LoadingPanel.Location = New System.Drawing.Point(7, 6)
        Me.AAD_LoadingPanel.Name = "AAD_LoadingPanel"
        Me.AAD_LoadingPanel.Size = New System.Drawing.Size(381, 35)
        Me.AAD_LoadingPanel.TabIndex = 23
        Me.AAD_LoadingPanel.Visible = False
        '
        'AAD_LoadingLabel
        '
        Me.AAD_LoadingLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_LoadingLabel.Location = New System.Drawing.Point(3, 0)
        Me.AAD_LoadingLabel.Name = "AAD_LoadingLabel"
        Me.AAD_LoadingLabel.Size = New System.Drawing.Size(374, 13)
        Me.AAD_LoadingLabel.TabIndex = 21
        Me.AAD_LoadingLabel.Text = "Loading covers"
        '
        'AAD_LoadingBar
        '
        Me.AAD_LoadingBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_LoadingBar.Location = New System.Drawing.Point(3, 16)
        Me.AAD_LoadingBar.Name = "AAD_LoadingBar"
        Me.AAD_LoadingBar.Size = New System.Drawing.Size(378, 16)
        Me.AAD_LoadingBar.TabIndex = 20
        '
        'AAD_Save
        '
        Me.AAD_Save.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_Save.Enabled = False
        Me.AAD_Save.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.AAD_Save.Location = New System.Drawing.Point(194, 492)
        Me.AAD_Save.Name = "AAD_Save"
        Me.AAD_Save.Size = New System.Drawing.Size(96, 53)
        Me.AAD_Save.TabIndex = 19
        Me.AAD_Save.Text = "Save cover file to directory"
        Me.AAD_Save.UseVisualStyleBackColor = True
        '
        'AAD_Preview
        '
        Me.AAD_Preview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AAD_Preview.ContextMenuStrip = Me.AAD_CoverMenuStrip
        Me.AAD_Preview.Location = New System.Drawing.Point(3, 3)
        Me.AAD_Preview.MultiSelect = False
        Me.AAD_Preview.Name = "AAD_Preview"
        Me.AAD_Preview.Size = New System.Drawing.Size(387, 483)
        Me.AAD_Preview.TabIndex = 17
        Me.AAD_Preview.UseCompatibleStateImageBehavior = False
        '
        'AAD_CoverMenuStrip
        '
        Me.AAD_CoverMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AAD_ShowPreviewToolStripMenuItem})
        Me.AAD_CoverMenuStrip.Name = "AAD_CoverMenuStrip"
        Me.AAD_CoverMenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.AAD_CoverMenuStrip.ShowCheckMargin = True
        Me.AAD_CoverMenuStrip.ShowImageMargin = False
        Me.AAD_CoverMenuStrip.Size = New System.Drawing.Size(153, 48)
        '
        'AAD_ShowPreviewToolStripMenuItem
        '
        Me.AAD_ShowPreviewToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AAD_ShowPreviewToolStripMenuItem.Name = "AAD_ShowPreviewToolStripMenuItem"
        Me.AAD_ShowPreviewToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AAD_ShowPreviewToolStripMenuItem.Text = "Show preview"
        '
        'AAD_CoverSearch
        '
        Me.AAD_CoverSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AAD_CoverSearch.Enabled = False
        Me.AAD_CoverSearch.Location = New System.Drawing.Point(3, 492)
        Me.AAD_CoverSearch.Name = "AAD_CoverSearch"
        Me.AAD_CoverSearch.Size = New System.Drawing.Size(183, 53)
        Me.AAD_CoverSearch.TabIndex = 18
        Me.AAD_CoverSearch.Text = "Search for a cover illustration"
        Me.AAD_CoverSearch.UseVisualStyleBackColor = True
        '
        'AAD_FolderBrowser
        '
        Me.AAD_FolderBrowser.Description = "Please select the root folder of your music library"
        '
        'CovertArtHandler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AAD_Panel)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "CovertArtHandler"
        Me.Size = New System.Drawing.Size(579, 579)
        Me.AAD_Panel.ResumeLayout(False)
        Me.AAD_Panel.PerformLayout()
        CType(Me.AAD_CoverSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AAD_SplitContainer.Panel1.ResumeLayout(False)
        Me.AAD_SplitContainer.Panel2.ResumeLayout(False)
        Me.AAD_SplitContainer.ResumeLayout(False)
        Me.AAD_OptionsPanel.ResumeLayout(False)
        Me.AAD_OptionsPanel.PerformLayout()
        Me.AAD_LoadingPanel.ResumeLayout(False)
        Me.AAD_CoverMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AAD_Panel As System.Windows.Forms.Panel
    Friend WithEvents AAD_CoverSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents AAD_CoverSizeLabel As System.Windows.Forms.Label
    Friend WithEvents AAD_SetDir As System.Windows.Forms.Button
    Friend WithEvents AAD_WorkingDirLabel As System.Windows.Forms.Label
    Friend WithEvents AAD_SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents AAD_MissingCovers As System.Windows.Forms.Button
    Friend WithEvents AAD_Output As System.Windows.Forms.ListBox
    Friend WithEvents AAD_OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents AAD_ShowHideOpts As System.Windows.Forms.Button
    Friend WithEvents AAD_LoadingPanel As System.Windows.Forms.Panel
    Friend WithEvents AAD_LoadingLabel As System.Windows.Forms.Label
    Friend WithEvents AAD_LoadingBar As System.Windows.Forms.ProgressBar
    Friend WithEvents AAD_Save As System.Windows.Forms.Button
    Friend WithEvents AAD_Preview As System.Windows.Forms.ListView
    Friend WithEvents AAD_CoverSearch As System.Windows.Forms.Button
    Friend WithEvents AAD_FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents AAD_RegexLabel As System.Windows.Forms.Label
    Friend WithEvents AAD_CoverNameLabel As System.Windows.Forms.Label
    Friend WithEvents AAD_WorkingDir As System.Windows.Forms.TextBox
    Friend WithEvents AAD_Opt_RemoveBrackets As System.Windows.Forms.CheckBox
    Friend WithEvents AAD_Opt_RemoveCdInfo As System.Windows.Forms.CheckBox
    Friend WithEvents AAD_Opt_RemoveArtistName As System.Windows.Forms.CheckBox
    Friend WithEvents AAD_Regex As System.Windows.Forms.ComboBox
    Friend WithEvents AAD_Covername As System.Windows.Forms.ComboBox
    Friend WithEvents AAD_CoverMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AAD_ShowPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

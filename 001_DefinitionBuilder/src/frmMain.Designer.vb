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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtFlatFile = New System.Windows.Forms.TextBox
        Me.lstvFields = New System.Windows.Forms.ListView
        Me.colhdrFieldsName = New System.Windows.Forms.ColumnHeader
        Me.cmnuFields = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFieldsDeleteField = New System.Windows.Forms.ToolStripMenuItem
        Me.splitContainer = New System.Windows.Forms.SplitContainer
        Me.lstvProperties = New System.Windows.Forms.ListView
        Me.colhdrPropertiesName = New System.Windows.Forms.ColumnHeader
        Me.colhdrPropertiesValue = New System.Windows.Forms.ColumnHeader
        Me.menuMain = New System.Windows.Forms.MenuStrip
        Me.mnuMainFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMainFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMainFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainInsertField = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainInsertSetValue = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.toolMain = New System.Windows.Forms.ToolStrip
        Me.toolSetValue = New System.Windows.Forms.ToolStripButton
        Me.toolLockRecord = New System.Windows.Forms.ToolStripButton
        Me.toolAddField = New System.Windows.Forms.ToolStripButton
        Me.toolViewDataset = New System.Windows.Forms.ToolStripButton
        Me.dlgOpenDataFile = New System.Windows.Forms.OpenFileDialog
        Me.statusStrip = New System.Windows.Forms.StatusStrip
        Me.statusStripLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.dlgOpenDefinitionFile = New System.Windows.Forms.OpenFileDialog
        Me.dlgSaveDefinitionFile = New System.Windows.Forms.SaveFileDialog
        Me.cmnuFields.SuspendLayout()
        Me.splitContainer.Panel1.SuspendLayout()
        Me.splitContainer.Panel2.SuspendLayout()
        Me.splitContainer.SuspendLayout()
        Me.menuMain.SuspendLayout()
        Me.toolMain.SuspendLayout()
        Me.statusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFlatFile
        '
        Me.txtFlatFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFlatFile.Enabled = False
        Me.txtFlatFile.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFlatFile.Location = New System.Drawing.Point(3, 3)
        Me.txtFlatFile.Multiline = True
        Me.txtFlatFile.Name = "txtFlatFile"
        Me.txtFlatFile.ReadOnly = True
        Me.txtFlatFile.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFlatFile.Size = New System.Drawing.Size(456, 476)
        Me.txtFlatFile.TabIndex = 0
        '
        'lstvFields
        '
        Me.lstvFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstvFields.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colhdrFieldsName})
        Me.lstvFields.ContextMenuStrip = Me.cmnuFields
        Me.lstvFields.Enabled = False
        Me.lstvFields.FullRowSelect = True
        Me.lstvFields.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstvFields.LabelEdit = True
        Me.lstvFields.Location = New System.Drawing.Point(3, 3)
        Me.lstvFields.MultiSelect = False
        Me.lstvFields.Name = "lstvFields"
        Me.lstvFields.Size = New System.Drawing.Size(210, 321)
        Me.lstvFields.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstvFields.TabIndex = 1
        Me.lstvFields.UseCompatibleStateImageBehavior = False
        Me.lstvFields.View = System.Windows.Forms.View.Details
        '
        'colhdrFieldsName
        '
        Me.colhdrFieldsName.Text = "Field Name"
        '
        'cmnuFields
        '
        Me.cmnuFields.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFieldsDeleteField})
        Me.cmnuFields.Name = "cmnuFields"
        Me.cmnuFields.Size = New System.Drawing.Size(131, 26)
        '
        'cmnuFieldsDeleteField
        '
        Me.cmnuFieldsDeleteField.Name = "cmnuFieldsDeleteField"
        Me.cmnuFieldsDeleteField.Size = New System.Drawing.Size(130, 22)
        Me.cmnuFieldsDeleteField.Text = "&Delete Field"
        '
        'splitContainer
        '
        Me.splitContainer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.splitContainer.Location = New System.Drawing.Point(12, 52)
        Me.splitContainer.Name = "splitContainer"
        '
        'splitContainer.Panel1
        '
        Me.splitContainer.Panel1.Controls.Add(Me.lstvProperties)
        Me.splitContainer.Panel1.Controls.Add(Me.lstvFields)
        '
        'splitContainer.Panel2
        '
        Me.splitContainer.Panel2.Controls.Add(Me.txtFlatFile)
        Me.splitContainer.Size = New System.Drawing.Size(682, 482)
        Me.splitContainer.SplitterDistance = 216
        Me.splitContainer.TabIndex = 2
        '
        'lstvProperties
        '
        Me.lstvProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstvProperties.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colhdrPropertiesName, Me.colhdrPropertiesValue})
        Me.lstvProperties.Enabled = False
        Me.lstvProperties.FullRowSelect = True
        Me.lstvProperties.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstvProperties.Location = New System.Drawing.Point(3, 330)
        Me.lstvProperties.MultiSelect = False
        Me.lstvProperties.Name = "lstvProperties"
        Me.lstvProperties.Size = New System.Drawing.Size(210, 149)
        Me.lstvProperties.TabIndex = 2
        Me.lstvProperties.UseCompatibleStateImageBehavior = False
        Me.lstvProperties.View = System.Windows.Forms.View.Details
        '
        'colhdrPropertiesName
        '
        Me.colhdrPropertiesName.Text = "Name"
        '
        'colhdrPropertiesValue
        '
        Me.colhdrPropertiesValue.Text = "Value"
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainFile, Me.mnuMainInsert, Me.mnuMainHelp})
        Me.menuMain.Location = New System.Drawing.Point(0, 0)
        Me.menuMain.Name = "menuMain"
        Me.menuMain.Size = New System.Drawing.Size(706, 24)
        Me.menuMain.TabIndex = 3
        Me.menuMain.Text = "MenuStrip1"
        '
        'mnuMainFile
        '
        Me.mnuMainFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainFileNew, Me.mnuMainFileOpen, Me.ToolStripSeparator1, Me.mnuMainFileSave, Me.mnuMainFileSaveAs, Me.ToolStripSeparator2, Me.mnuMainFileExit})
        Me.mnuMainFile.Name = "mnuMainFile"
        Me.mnuMainFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuMainFile.Text = "&File"
        '
        'mnuMainFileNew
        '
        Me.mnuMainFileNew.Name = "mnuMainFileNew"
        Me.mnuMainFileNew.Size = New System.Drawing.Size(125, 22)
        Me.mnuMainFileNew.Text = "&New"
        '
        'mnuMainFileOpen
        '
        Me.mnuMainFileOpen.Name = "mnuMainFileOpen"
        Me.mnuMainFileOpen.Size = New System.Drawing.Size(125, 22)
        Me.mnuMainFileOpen.Text = "Open..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(122, 6)
        '
        'mnuMainFileSave
        '
        Me.mnuMainFileSave.Name = "mnuMainFileSave"
        Me.mnuMainFileSave.Size = New System.Drawing.Size(125, 22)
        Me.mnuMainFileSave.Text = "&Save"
        '
        'mnuMainFileSaveAs
        '
        Me.mnuMainFileSaveAs.Name = "mnuMainFileSaveAs"
        Me.mnuMainFileSaveAs.Size = New System.Drawing.Size(125, 22)
        Me.mnuMainFileSaveAs.Text = "Save &As..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(122, 6)
        '
        'mnuMainFileExit
        '
        Me.mnuMainFileExit.Name = "mnuMainFileExit"
        Me.mnuMainFileExit.Size = New System.Drawing.Size(125, 22)
        Me.mnuMainFileExit.Text = "E&xit"
        '
        'mnuMainInsert
        '
        Me.mnuMainInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainInsertField, Me.mnuMainInsertSetValue})
        Me.mnuMainInsert.Name = "mnuMainInsert"
        Me.mnuMainInsert.Size = New System.Drawing.Size(48, 20)
        Me.mnuMainInsert.Text = "&Insert"
        '
        'mnuMainInsertField
        '
        Me.mnuMainInsertField.Enabled = False
        Me.mnuMainInsertField.Name = "mnuMainInsertField"
        Me.mnuMainInsertField.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuMainInsertField.Size = New System.Drawing.Size(157, 22)
        Me.mnuMainInsertField.Text = "&Field"
        '
        'mnuMainInsertSetValue
        '
        Me.mnuMainInsertSetValue.Enabled = False
        Me.mnuMainInsertSetValue.Name = "mnuMainInsertSetValue"
        Me.mnuMainInsertSetValue.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuMainInsertSetValue.Size = New System.Drawing.Size(157, 22)
        Me.mnuMainInsertSetValue.Text = "Set Value"
        '
        'mnuMainHelp
        '
        Me.mnuMainHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMainHelpAbout})
        Me.mnuMainHelp.Name = "mnuMainHelp"
        Me.mnuMainHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuMainHelp.Text = "&Help"
        '
        'mnuMainHelpAbout
        '
        Me.mnuMainHelpAbout.Name = "mnuMainHelpAbout"
        Me.mnuMainHelpAbout.Size = New System.Drawing.Size(115, 22)
        Me.mnuMainHelpAbout.Text = "&About..."
        '
        'toolMain
        '
        Me.toolMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolSetValue, Me.toolLockRecord, Me.toolAddField, Me.toolViewDataset})
        Me.toolMain.Location = New System.Drawing.Point(0, 24)
        Me.toolMain.Name = "toolMain"
        Me.toolMain.Size = New System.Drawing.Size(706, 25)
        Me.toolMain.TabIndex = 4
        Me.toolMain.Text = "ToolStrip1"
        '
        'toolSetValue
        '
        Me.toolSetValue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolSetValue.Enabled = False
        Me.toolSetValue.Image = CType(resources.GetObject("toolSetValue.Image"), System.Drawing.Image)
        Me.toolSetValue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolSetValue.Name = "toolSetValue"
        Me.toolSetValue.Size = New System.Drawing.Size(23, 22)
        Me.toolSetValue.Text = "Set Value"
        '
        'toolLockRecord
        '
        Me.toolLockRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolLockRecord.Enabled = False
        Me.toolLockRecord.Image = CType(resources.GetObject("toolLockRecord.Image"), System.Drawing.Image)
        Me.toolLockRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolLockRecord.Name = "toolLockRecord"
        Me.toolLockRecord.Size = New System.Drawing.Size(23, 22)
        Me.toolLockRecord.Text = "Lock Record"
        '
        'toolAddField
        '
        Me.toolAddField.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolAddField.Enabled = False
        Me.toolAddField.Image = CType(resources.GetObject("toolAddField.Image"), System.Drawing.Image)
        Me.toolAddField.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolAddField.Name = "toolAddField"
        Me.toolAddField.Size = New System.Drawing.Size(23, 22)
        Me.toolAddField.Text = "Add Field"
        '
        'toolViewDataset
        '
        Me.toolViewDataset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.toolViewDataset.Enabled = False
        Me.toolViewDataset.Image = CType(resources.GetObject("toolViewDataset.Image"), System.Drawing.Image)
        Me.toolViewDataset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.toolViewDataset.Name = "toolViewDataset"
        Me.toolViewDataset.Size = New System.Drawing.Size(23, 22)
        Me.toolViewDataset.Text = "View Dataset"
        '
        'dlgOpenDataFile
        '
        Me.dlgOpenDataFile.Filter = "All Files (*.*)|*.*"
        Me.dlgOpenDataFile.SupportMultiDottedExtensions = True
        Me.dlgOpenDataFile.Title = "Open Flat File to Work With"
        '
        'statusStrip
        '
        Me.statusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusStripLabel})
        Me.statusStrip.Location = New System.Drawing.Point(0, 537)
        Me.statusStrip.Name = "statusStrip"
        Me.statusStrip.Size = New System.Drawing.Size(706, 22)
        Me.statusStrip.TabIndex = 5
        Me.statusStrip.Text = "StatusStrip1"
        '
        'statusStripLabel
        '
        Me.statusStripLabel.Name = "statusStripLabel"
        Me.statusStripLabel.Size = New System.Drawing.Size(42, 17)
        Me.statusStripLabel.Text = "Ready."
        '
        'dlgOpenDefinitionFile
        '
        Me.dlgOpenDefinitionFile.Filter = "Definition Files (*.xml)|*.xml"
        Me.dlgOpenDefinitionFile.SupportMultiDottedExtensions = True
        Me.dlgOpenDefinitionFile.Title = "Open Definition File"
        '
        'dlgSaveDefinitionFile
        '
        Me.dlgSaveDefinitionFile.Filter = "Definition Files (*.xml)|*.xml"
        Me.dlgSaveDefinitionFile.SupportMultiDottedExtensions = True
        Me.dlgSaveDefinitionFile.Title = "Save Definition File"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(706, 559)
        Me.Controls.Add(Me.statusStrip)
        Me.Controls.Add(Me.toolMain)
        Me.Controls.Add(Me.splitContainer)
        Me.Controls.Add(Me.menuMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuMain
        Me.Name = "frmMain"
        Me.Text = "Talrovo FlatFile Import Definition Builder"
        Me.cmnuFields.ResumeLayout(False)
        Me.splitContainer.Panel1.ResumeLayout(False)
        Me.splitContainer.Panel2.ResumeLayout(False)
        Me.splitContainer.Panel2.PerformLayout()
        Me.splitContainer.ResumeLayout(False)
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        Me.toolMain.ResumeLayout(False)
        Me.toolMain.PerformLayout()
        Me.statusStrip.ResumeLayout(False)
        Me.statusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFlatFile As System.Windows.Forms.TextBox
    Friend WithEvents lstvFields As System.Windows.Forms.ListView
    Friend WithEvents splitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents menuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuMainFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolMain As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuMainFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMainFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMainFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainInsertField As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgOpenDataFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lstvProperties As System.Windows.Forms.ListView
    Friend WithEvents colhdrFieldsName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhdrPropertiesName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colhdrPropertiesValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents statusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents statusStripLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents toolSetValue As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolLockRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolAddField As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuMainInsertSetValue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMainHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgOpenDefinitionFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents toolViewDataset As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgSaveDefinitionFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmnuFields As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuFieldsDeleteField As System.Windows.Forms.ToolStripMenuItem


End Class

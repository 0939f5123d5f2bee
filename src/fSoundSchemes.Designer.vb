<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fSoundSchemes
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
        Dim lScheme As System.Windows.Forms.Label
        Dim lCategories As System.Windows.Forms.Label
        Dim lEvents As System.Windows.Forms.Label
        Dim lSound As System.Windows.Forms.Label
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.tsbSave = New System.Windows.Forms.ToolStripButton
        Me.tsbReload = New System.Windows.Forms.ToolStripButton
        Me.tsddExport = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmiExportAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiExportScheme = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiExportWindows = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiExportCategories = New System.Windows.Forms.ToolStripMenuItem
        Me.cbSchemes = New System.Windows.Forms.ComboBox
        Me.lbCategories = New System.Windows.Forms.ListBox
        Me.lbEvents = New System.Windows.Forms.ListBox
        Me.tbSound = New System.Windows.Forms.TextBox
        Me.bNewScheme = New System.Windows.Forms.Button
        Me.bRenameScheme = New System.Windows.Forms.Button
        Me.bRemoveScheme = New System.Windows.Forms.Button
        Me.bActivate = New System.Windows.Forms.Button
        Me.bAddCategory = New System.Windows.Forms.Button
        Me.bEditCategory = New System.Windows.Forms.Button
        Me.bRemoveCategory = New System.Windows.Forms.Button
        Me.bAddEvent = New System.Windows.Forms.Button
        Me.bEditEvent = New System.Windows.Forms.Button
        Me.bRemoveEvent = New System.Windows.Forms.Button
        Me.bBrowse = New System.Windows.Forms.Button
        Me.bClear = New System.Windows.Forms.Button
        Me.bPlay = New System.Windows.Forms.Button
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.ofdSound = New System.Windows.Forms.OpenFileDialog
        Me.sfdExport = New System.Windows.Forms.SaveFileDialog
        Me.ec = New LANVIREX.EventControl
        lScheme = New System.Windows.Forms.Label
        Me.lActive = New System.Windows.Forms.Label
        lCategories = New System.Windows.Forms.Label
        lEvents = New System.Windows.Forms.Label
        lSound = New System.Windows.Forms.Label
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.tsbReload, Me.tsddExport})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(560, 25)
        Me.tsMain.TabIndex = 0
        '
        'tsbSave
        '
        Me.tsbSave.Image = Global.LANVIREX.My.Resources.Resources.disk
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Text = "Save"
        Me.tsbSave.ToolTipText = "Write everything to HKCU\AppEvents"
        '
        'tsbReload
        '
        Me.tsbReload.Image = Global.LANVIREX.My.Resources.Resources.arrow_refresh
        Me.tsbReload.Name = "tsbReload"
        Me.tsbReload.Text = "Reload"
        Me.tsbReload.ToolTipText = "Read HKCU\AppEvents again, dropping unsaved changes"
        '
        'tsddExport
        '
        Me.tsddExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiExportAll, Me.tsmiExportScheme, Me.tsmiExportWindows, Me.tsmiExportCategories})
        Me.tsddExport.Image = Global.LANVIREX.My.Resources.Resources.page_save
        Me.tsddExport.Name = "tsddExport"
        Me.tsddExport.Text = "Export"
        '
        'tsmiExportAll
        '
        Me.tsmiExportAll.Image = Global.LANVIREX.My.Resources.Resources.database_save
        Me.tsmiExportAll.Name = "tsmiExportAll"
        Me.tsmiExportAll.Text = "Everything..."
        '
        'tsmiExportScheme
        '
        Me.tsmiExportScheme.Image = Global.LANVIREX.My.Resources.Resources.page_save
        Me.tsmiExportScheme.Name = "tsmiExportScheme"
        Me.tsmiExportScheme.Text = "Chosen Scheme..."
        '
        'tsmiExportWindows
        '
        Me.tsmiExportWindows.Image = Global.LANVIREX.My.Resources.Resources.sound
        Me.tsmiExportWindows.Name = "tsmiExportWindows"
        Me.tsmiExportWindows.Text = "Windows Sounds of the Chosen Scheme..."
        '
        'tsmiExportCategories
        '
        Me.tsmiExportCategories.Image = Global.LANVIREX.My.Resources.Resources.table_multiple
        Me.tsmiExportCategories.Name = "tsmiExportCategories"
        Me.tsmiExportCategories.Text = "Categories Only..."
        '
        'lScheme
        '
        lScheme.AutoSize = True
        lScheme.Location = New System.Drawing.Point(12, 36)
        lScheme.Name = "lScheme"
        lScheme.Text = "Scheme:"
        '
        'lActive
        '
        Me.lActive.AutoSize = True
        Me.lActive.Location = New System.Drawing.Point(12, 62)
        Me.lActive.Name = "lActive"
        '
        'lCategories
        '
        lCategories.AutoSize = True
        lCategories.Location = New System.Drawing.Point(12, 86)
        lCategories.Name = "lCategories"
        lCategories.Text = "Categories:"
        '
        'lEvents
        '
        lEvents.AutoSize = True
        lEvents.Location = New System.Drawing.Point(280, 86)
        lEvents.Name = "lEvents"
        lEvents.Text = "Events:"
        '
        'lSound
        '
        lSound.AutoSize = True
        lSound.Location = New System.Drawing.Point(12, 369)
        lSound.Name = "lSound"
        lSound.Text = "Sound:"
        '
        'cbSchemes
        '
        Me.cbSchemes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSchemes.Location = New System.Drawing.Point(70, 33)
        Me.cbSchemes.Name = "cbSchemes"
        Me.cbSchemes.Size = New System.Drawing.Size(250, 21)
        Me.cbSchemes.TabIndex = 1
        '
        'lbCategories
        '
        Me.lbCategories.Location = New System.Drawing.Point(12, 104)
        Me.lbCategories.Name = "lbCategories"
        Me.lbCategories.Size = New System.Drawing.Size(250, 220)
        Me.lbCategories.TabIndex = 6
        '
        'lbEvents
        '
        Me.lbEvents.Location = New System.Drawing.Point(280, 104)
        Me.lbEvents.Name = "lbEvents"
        Me.lbEvents.Size = New System.Drawing.Size(268, 220)
        Me.lbEvents.TabIndex = 10
        '
        'tbSound
        '
        Me.tbSound.Location = New System.Drawing.Point(70, 366)
        Me.tbSound.Name = "tbSound"
        Me.tbSound.ReadOnly = True
        Me.tbSound.Size = New System.Drawing.Size(370, 20)
        Me.tbSound.TabIndex = 14
        '
        'bNewScheme
        '
        Me.bNewScheme.Image = Global.LANVIREX.My.Resources.Resources.page_add
        Me.bNewScheme.Location = New System.Drawing.Point(326, 33)
        Me.bNewScheme.Name = "bNewScheme"
        Me.bNewScheme.Size = New System.Drawing.Size(24, 24)
        Me.bNewScheme.TabIndex = 2
        Me.tt.SetToolTip(Me.bNewScheme, "New scheme from the sounds in effect")
        Me.bNewScheme.UseVisualStyleBackColor = True
        '
        'bRenameScheme
        '
        Me.bRenameScheme.Image = Global.LANVIREX.My.Resources.Resources.textfield_rename
        Me.bRenameScheme.Location = New System.Drawing.Point(354, 33)
        Me.bRenameScheme.Name = "bRenameScheme"
        Me.bRenameScheme.Size = New System.Drawing.Size(24, 24)
        Me.bRenameScheme.TabIndex = 3
        Me.tt.SetToolTip(Me.bRenameScheme, "Rename the chosen scheme")
        Me.bRenameScheme.UseVisualStyleBackColor = True
        '
        'bRemoveScheme
        '
        Me.bRemoveScheme.Image = Global.LANVIREX.My.Resources.Resources.cross
        Me.bRemoveScheme.Location = New System.Drawing.Point(382, 33)
        Me.bRemoveScheme.Name = "bRemoveScheme"
        Me.bRemoveScheme.Size = New System.Drawing.Size(24, 24)
        Me.bRemoveScheme.TabIndex = 4
        Me.tt.SetToolTip(Me.bRemoveScheme, "Remove the chosen scheme")
        Me.bRemoveScheme.UseVisualStyleBackColor = True
        '
        'bActivate
        '
        Me.bActivate.Image = Global.LANVIREX.My.Resources.Resources.tick
        Me.bActivate.Location = New System.Drawing.Point(410, 33)
        Me.bActivate.Name = "bActivate"
        Me.bActivate.Size = New System.Drawing.Size(24, 24)
        Me.bActivate.TabIndex = 5
        Me.tt.SetToolTip(Me.bActivate, "Make the chosen scheme the active one")
        Me.bActivate.UseVisualStyleBackColor = True
        '
        'bAddCategory
        '
        Me.bAddCategory.Image = Global.LANVIREX.My.Resources.Resources.application_add
        Me.bAddCategory.Location = New System.Drawing.Point(12, 330)
        Me.bAddCategory.Name = "bAddCategory"
        Me.bAddCategory.Size = New System.Drawing.Size(24, 24)
        Me.bAddCategory.TabIndex = 7
        Me.tt.SetToolTip(Me.bAddCategory, "Add a category")
        Me.bAddCategory.UseVisualStyleBackColor = True
        '
        'bEditCategory
        '
        Me.bEditCategory.Image = Global.LANVIREX.My.Resources.Resources.application_form_edit
        Me.bEditCategory.Location = New System.Drawing.Point(40, 330)
        Me.bEditCategory.Name = "bEditCategory"
        Me.bEditCategory.Size = New System.Drawing.Size(24, 24)
        Me.bEditCategory.TabIndex = 8
        Me.tt.SetToolTip(Me.bEditCategory, "Change the names of the chosen category")
        Me.bEditCategory.UseVisualStyleBackColor = True
        '
        'bRemoveCategory
        '
        Me.bRemoveCategory.Image = Global.LANVIREX.My.Resources.Resources.cross
        Me.bRemoveCategory.Location = New System.Drawing.Point(68, 330)
        Me.bRemoveCategory.Name = "bRemoveCategory"
        Me.bRemoveCategory.Size = New System.Drawing.Size(24, 24)
        Me.bRemoveCategory.TabIndex = 9
        Me.tt.SetToolTip(Me.bRemoveCategory, "Remove the chosen category and its events")
        Me.bRemoveCategory.UseVisualStyleBackColor = True
        '
        'bAddEvent
        '
        Me.bAddEvent.Image = Global.LANVIREX.My.Resources.Resources.sound_add
        Me.bAddEvent.Location = New System.Drawing.Point(280, 330)
        Me.bAddEvent.Name = "bAddEvent"
        Me.bAddEvent.Size = New System.Drawing.Size(24, 24)
        Me.bAddEvent.TabIndex = 11
        Me.tt.SetToolTip(Me.bAddEvent, "Add an event to the chosen category")
        Me.bAddEvent.UseVisualStyleBackColor = True
        '
        'bEditEvent
        '
        Me.bEditEvent.Image = Global.LANVIREX.My.Resources.Resources.application_form_edit
        Me.bEditEvent.Location = New System.Drawing.Point(308, 330)
        Me.bEditEvent.Name = "bEditEvent"
        Me.bEditEvent.Size = New System.Drawing.Size(24, 24)
        Me.bEditEvent.TabIndex = 12
        Me.tt.SetToolTip(Me.bEditEvent, "Change the names of the chosen event")
        Me.bEditEvent.UseVisualStyleBackColor = True
        '
        'bRemoveEvent
        '
        Me.bRemoveEvent.Image = Global.LANVIREX.My.Resources.Resources.cross
        Me.bRemoveEvent.Location = New System.Drawing.Point(336, 330)
        Me.bRemoveEvent.Name = "bRemoveEvent"
        Me.bRemoveEvent.Size = New System.Drawing.Size(24, 24)
        Me.bRemoveEvent.TabIndex = 13
        Me.tt.SetToolTip(Me.bRemoveEvent, "Remove the chosen event")
        Me.bRemoveEvent.UseVisualStyleBackColor = True
        '
        'bBrowse
        '
        Me.bBrowse.Image = Global.LANVIREX.My.Resources.Resources.sound
        Me.bBrowse.Location = New System.Drawing.Point(446, 364)
        Me.bBrowse.Name = "bBrowse"
        Me.bBrowse.Size = New System.Drawing.Size(24, 24)
        Me.bBrowse.TabIndex = 15
        Me.tt.SetToolTip(Me.bBrowse, "Choose a .wav file for the chosen event")
        Me.bBrowse.UseVisualStyleBackColor = True
        '
        'bClear
        '
        Me.bClear.Image = Global.LANVIREX.My.Resources.Resources.sound_mute
        Me.bClear.Location = New System.Drawing.Point(474, 364)
        Me.bClear.Name = "bClear"
        Me.bClear.Size = New System.Drawing.Size(24, 24)
        Me.bClear.TabIndex = 16
        Me.tt.SetToolTip(Me.bClear, "No sound for the chosen event")
        Me.bClear.UseVisualStyleBackColor = True
        '
        'bPlay
        '
        Me.bPlay.Image = Global.LANVIREX.My.Resources.Resources.resultset_next
        Me.bPlay.Location = New System.Drawing.Point(502, 364)
        Me.bPlay.Name = "bPlay"
        Me.bPlay.Size = New System.Drawing.Size(24, 24)
        Me.bPlay.TabIndex = 17
        Me.tt.SetToolTip(Me.bPlay, "Play the sound")
        Me.bPlay.UseVisualStyleBackColor = True
        '
        'ofdSound
        '
        Me.ofdSound.Filter = "Wave Sounds (*.wav)|*.wav|All Files (*.*)|*.*"
        '
        'sfdExport
        '
        Me.sfdExport.DefaultExt = "reg"
        Me.sfdExport.Filter = "Registration Files (*.reg)|*.reg"
        '
        'fSoundSchemes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 402)
        Me.Controls.Add(lScheme)
        Me.Controls.Add(Me.lActive)
        Me.Controls.Add(lCategories)
        Me.Controls.Add(lEvents)
        Me.Controls.Add(lSound)
        Me.Controls.Add(Me.tsMain)
        Me.Controls.Add(Me.cbSchemes)
        Me.Controls.Add(Me.lbCategories)
        Me.Controls.Add(Me.lbEvents)
        Me.Controls.Add(Me.tbSound)
        Me.Controls.Add(Me.bNewScheme)
        Me.Controls.Add(Me.bRenameScheme)
        Me.Controls.Add(Me.bRemoveScheme)
        Me.Controls.Add(Me.bActivate)
        Me.Controls.Add(Me.bAddCategory)
        Me.Controls.Add(Me.bEditCategory)
        Me.Controls.Add(Me.bRemoveCategory)
        Me.Controls.Add(Me.bAddEvent)
        Me.Controls.Add(Me.bEditEvent)
        Me.Controls.Add(Me.bRemoveEvent)
        Me.Controls.Add(Me.bBrowse)
        Me.Controls.Add(Me.bClear)
        Me.Controls.Add(Me.bPlay)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "fSoundSchemes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sound Schemes"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbReload As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsddExport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsmiExportAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiExportScheme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiExportWindows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiExportCategories As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lActive As System.Windows.Forms.Label
    Friend WithEvents cbSchemes As System.Windows.Forms.ComboBox
    Friend WithEvents lbCategories As System.Windows.Forms.ListBox
    Friend WithEvents lbEvents As System.Windows.Forms.ListBox
    Friend WithEvents tbSound As System.Windows.Forms.TextBox
    Friend WithEvents bNewScheme As System.Windows.Forms.Button
    Friend WithEvents bRenameScheme As System.Windows.Forms.Button
    Friend WithEvents bRemoveScheme As System.Windows.Forms.Button
    Friend WithEvents bActivate As System.Windows.Forms.Button
    Friend WithEvents bAddCategory As System.Windows.Forms.Button
    Friend WithEvents bEditCategory As System.Windows.Forms.Button
    Friend WithEvents bRemoveCategory As System.Windows.Forms.Button
    Friend WithEvents bAddEvent As System.Windows.Forms.Button
    Friend WithEvents bEditEvent As System.Windows.Forms.Button
    Friend WithEvents bRemoveEvent As System.Windows.Forms.Button
    Friend WithEvents bBrowse As System.Windows.Forms.Button
    Friend WithEvents bClear As System.Windows.Forms.Button
    Friend WithEvents bPlay As System.Windows.Forms.Button
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents ofdSound As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdExport As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ec As LANVIREX.EventControl
End Class

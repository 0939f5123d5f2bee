<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fEdit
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
        Dim lInternal As System.Windows.Forms.Label
        Dim lDisplay As System.Windows.Forms.Label
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fEdit))
        Me.tbInternal = New System.Windows.Forms.TextBox
        Me.tbDisplay = New System.Windows.Forms.TextBox
        Me.tbLocalized = New System.Windows.Forms.TextBox
        Me.lLocalized = New System.Windows.Forms.Label
        Me.hp = New System.Windows.Forms.HelpProvider
        Me.bOK = New System.Windows.Forms.Button
        Me.bCancel = New System.Windows.Forms.Button
        lInternal = New System.Windows.Forms.Label
        lDisplay = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lInternal
        '
        lInternal.AutoSize = True
        lInternal.Location = New System.Drawing.Point(12, 15)
        lInternal.Name = "lInternal"
        lInternal.Size = New System.Drawing.Size(76, 13)
        lInternal.TabIndex = 7
        lInternal.Text = "Internal Name:"
        '
        'lDisplay
        '
        lDisplay.AutoSize = True
        lDisplay.Location = New System.Drawing.Point(12, 41)
        lDisplay.Name = "lDisplay"
        lDisplay.Size = New System.Drawing.Size(75, 13)
        lDisplay.TabIndex = 1
        lDisplay.Text = "Display Name:"
        '
        'tbInternal
        '
        Me.tbInternal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hp.SetHelpString(Me.tbInternal, "The name used in the registry.  Only shown to the user if there is no Display Na" & _
                ("me or Localized Name."))
        Me.tbInternal.Location = New System.Drawing.Point(104, 12)
        Me.tbInternal.Name = "tbInternal"
        Me.hp.SetShowHelp(Me.tbInternal, True)
        Me.tbInternal.Size = New System.Drawing.Size(176, 20)
        Me.tbInternal.TabIndex = 0
        '
        'tbDisplay
        '
        Me.tbDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hp.SetHelpString(Me.tbDisplay, "The name shown to the user.  Can be overridden with a Localized Name.")
        Me.tbDisplay.Location = New System.Drawing.Point(104, 38)
        Me.tbDisplay.Name = "tbDisplay"
        Me.hp.SetShowHelp(Me.tbDisplay, True)
        Me.tbDisplay.Size = New System.Drawing.Size(176, 20)
        Me.tbDisplay.TabIndex = 2
        '
        'tbLocalized
        '
        Me.tbLocalized.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.hp.SetHelpString(Me.tbLocalized, "If this is set, the name will be shown localized from an executable file.  The fo" & _
                "rmat is: @<executable>,-<string resource id>")
        Me.tbLocalized.Location = New System.Drawing.Point(104, 64)
        Me.tbLocalized.Name = "tbLocalized"
        Me.hp.SetShowHelp(Me.tbLocalized, True)
        Me.tbLocalized.Size = New System.Drawing.Size(176, 20)
        Me.tbLocalized.TabIndex = 4
        '
        'lLocalized
        '
        Me.lLocalized.AutoSize = True
        Me.lLocalized.Location = New System.Drawing.Point(12, 67)
        Me.lLocalized.Name = "lLocalized"
        Me.lLocalized.Size = New System.Drawing.Size(86, 13)
        Me.lLocalized.TabIndex = 3
        Me.lLocalized.Text = "Localized Name:"
        '
        'bOK
        '
        Me.bOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bOK.Image = Global.LANVIREX.My.Resources.Resources.tick
        Me.bOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bOK.Location = New System.Drawing.Point(124, 90)
        Me.bOK.Name = "bOK"
        Me.bOK.Size = New System.Drawing.Size(75, 24)
        Me.bOK.TabIndex = 5
        Me.bOK.Text = "OK"
        Me.bOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bOK.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bOK.UseVisualStyleBackColor = True
        '
        'bCancel
        '
        Me.bCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bCancel.Image = Global.LANVIREX.My.Resources.Resources.cross
        Me.bCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bCancel.Location = New System.Drawing.Point(205, 90)
        Me.bCancel.Name = "bCancel"
        Me.bCancel.Size = New System.Drawing.Size(75, 24)
        Me.bCancel.TabIndex = 6
        Me.bCancel.Text = "Cancel"
        Me.bCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bCancel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.bCancel.UseVisualStyleBackColor = True
        '
        'fEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 126)
        Me.Controls.Add(Me.bOK)
        Me.Controls.Add(Me.bCancel)
        Me.Controls.Add(Me.lLocalized)
        Me.Controls.Add(lDisplay)
        Me.Controls.Add(lInternal)
        Me.Controls.Add(Me.tbLocalized)
        Me.Controls.Add(Me.tbDisplay)
        Me.Controls.Add(Me.tbInternal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fEdit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Change Names"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbInternal As System.Windows.Forms.TextBox
    Friend WithEvents tbDisplay As System.Windows.Forms.TextBox
    Friend WithEvents tbLocalized As System.Windows.Forms.TextBox
    Friend WithEvents lLocalized As System.Windows.Forms.Label
    Friend WithEvents hp As System.Windows.Forms.HelpProvider
    Friend WithEvents bCancel As System.Windows.Forms.Button
    Friend WithEvents bOK As System.Windows.Forms.Button
End Class

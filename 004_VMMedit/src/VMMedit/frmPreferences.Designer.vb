Namespace VMMedit
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkExitPrompt = New System.Windows.Forms.CheckBox()
        Me.chkMaxWindow = New System.Windows.Forms.CheckBox()
        Me.chkHighLight = New System.Windows.Forms.CheckBox()
        Me.chkRemovePrompt = New System.Windows.Forms.CheckBox()
        Me.chkDeletePrompt = New System.Windows.Forms.CheckBox()
        Me.lblScrollAlpha = New System.Windows.Forms.Label()
        Me.nudScrollAlpha = New System.Windows.Forms.NumericUpDown()
        Me.lblFont = New System.Windows.Forms.Label()
        Me.txtFont = New System.Windows.Forms.TextBox()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.chkSoundEditor = New System.Windows.Forms.CheckBox()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.txtTarget = New System.Windows.Forms.TextBox()
        Me.chkCustomRowColor = New System.Windows.Forms.CheckBox()
        Me.btnRowColor1 = New System.Windows.Forms.Button()
        Me.btnRowColor2 = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.nudScrollAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkExitPrompt
        '
        Me.chkExitPrompt.AutoSize = True
        Me.chkExitPrompt.Location = New System.Drawing.Point(12, 12)
        Me.chkExitPrompt.Name = "chkExitPrompt"
        Me.chkExitPrompt.Size = New System.Drawing.Size(300, 20)
        Me.chkExitPrompt.TabIndex = 0
        Me.chkExitPrompt.Text = "Ask before quitting"
        Me.chkExitPrompt.UseVisualStyleBackColor = True
        '
        'chkMaxWindow
        '
        Me.chkMaxWindow.AutoSize = True
        Me.chkMaxWindow.Location = New System.Drawing.Point(12, 36)
        Me.chkMaxWindow.Name = "chkMaxWindow"
        Me.chkMaxWindow.Size = New System.Drawing.Size(300, 20)
        Me.chkMaxWindow.TabIndex = 1
        Me.chkMaxWindow.Text = "Start with the window maximized"
        Me.chkMaxWindow.UseVisualStyleBackColor = True
        '
        'chkHighLight
        '
        Me.chkHighLight.AutoSize = True
        Me.chkHighLight.Location = New System.Drawing.Point(12, 60)
        Me.chkHighLight.Name = "chkHighLight"
        Me.chkHighLight.Size = New System.Drawing.Size(300, 20)
        Me.chkHighLight.TabIndex = 2
        Me.chkHighLight.Text = "Highlight rows with AMPS colours"
        Me.chkHighLight.UseVisualStyleBackColor = True
        '
        'chkRemovePrompt
        '
        Me.chkRemovePrompt.AutoSize = True
        Me.chkRemovePrompt.Location = New System.Drawing.Point(12, 84)
        Me.chkRemovePrompt.Name = "chkRemovePrompt"
        Me.chkRemovePrompt.Size = New System.Drawing.Size(300, 20)
        Me.chkRemovePrompt.TabIndex = 3
        Me.chkRemovePrompt.Text = "Confirm removing media files"
        Me.chkRemovePrompt.UseVisualStyleBackColor = True
        '
        'chkDeletePrompt
        '
        Me.chkDeletePrompt.AutoSize = True
        Me.chkDeletePrompt.Location = New System.Drawing.Point(12, 108)
        Me.chkDeletePrompt.Name = "chkDeletePrompt"
        Me.chkDeletePrompt.Size = New System.Drawing.Size(300, 20)
        Me.chkDeletePrompt.TabIndex = 4
        Me.chkDeletePrompt.Text = "Confirm deleting media files"
        Me.chkDeletePrompt.UseVisualStyleBackColor = True
        '
        'lblScrollAlpha
        '
        Me.lblScrollAlpha.AutoSize = True
        Me.lblScrollAlpha.Location = New System.Drawing.Point(12, 136)
        Me.lblScrollAlpha.Name = "lblScrollAlpha"
        Me.lblScrollAlpha.Size = New System.Drawing.Size(200, 20)
        Me.lblScrollAlpha.TabIndex = 5
        Me.lblScrollAlpha.Text = "Scroll bar transparency (0-100):"
        '
        'nudScrollAlpha
        '
        Me.nudScrollAlpha.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.nudScrollAlpha.Location = New System.Drawing.Point(220, 134)
        Me.nudScrollAlpha.Name = "nudScrollAlpha"
        Me.nudScrollAlpha.Size = New System.Drawing.Size(60, 21)
        Me.nudScrollAlpha.TabIndex = 6
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Location = New System.Drawing.Point(12, 166)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(80, 20)
        Me.lblFont.TabIndex = 7
        Me.lblFont.Text = "Grid font:"
        '
        'txtFont
        '
        Me.txtFont.ReadOnly = True
        Me.txtFont.Location = New System.Drawing.Point(96, 164)
        Me.txtFont.Name = "txtFont"
        Me.txtFont.Size = New System.Drawing.Size(220, 21)
        Me.txtFont.TabIndex = 8
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(322, 162)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(30, 25)
        Me.btnFont.TabIndex = 9
        Me.btnFont.Text = "..."
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'chkSoundEditor
        '
        Me.chkSoundEditor.AutoSize = True
        Me.chkSoundEditor.Location = New System.Drawing.Point(12, 196)
        Me.chkSoundEditor.Name = "chkSoundEditor"
        Me.chkSoundEditor.Size = New System.Drawing.Size(300, 20)
        Me.chkSoundEditor.TabIndex = 10
        Me.chkSoundEditor.Text = "Use a sound editor"
        Me.chkSoundEditor.UseVisualStyleBackColor = True
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.lblTarget.Location = New System.Drawing.Point(12, 220)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(300, 16)
        Me.lblTarget.TabIndex = 11
        Me.lblTarget.Text = "Editor command (%file% = media file):"
        '
        'txtTarget
        '
        Me.txtTarget.Location = New System.Drawing.Point(12, 238)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Size = New System.Drawing.Size(340, 21)
        Me.txtTarget.TabIndex = 12
        '
        'chkCustomRowColor
        '
        Me.chkCustomRowColor.AutoSize = True
        Me.chkCustomRowColor.Location = New System.Drawing.Point(12, 270)
        Me.chkCustomRowColor.Name = "chkCustomRowColor"
        Me.chkCustomRowColor.Size = New System.Drawing.Size(150, 20)
        Me.chkCustomRowColor.TabIndex = 13
        Me.chkCustomRowColor.Text = "Custom row colours"
        Me.chkCustomRowColor.UseVisualStyleBackColor = True
        '
        'btnRowColor1
        '
        Me.btnRowColor1.Location = New System.Drawing.Point(170, 266)
        Me.btnRowColor1.Name = "btnRowColor1"
        Me.btnRowColor1.Size = New System.Drawing.Size(60, 25)
        Me.btnRowColor1.TabIndex = 14
        Me.btnRowColor1.Text = "Odd"
        Me.btnRowColor1.UseVisualStyleBackColor = False
        '
        'btnRowColor2
        '
        Me.btnRowColor2.Location = New System.Drawing.Point(236, 266)
        Me.btnRowColor2.Name = "btnRowColor2"
        Me.btnRowColor2.Size = New System.Drawing.Size(60, 25)
        Me.btnRowColor2.TabIndex = 15
        Me.btnRowColor2.Text = "Even"
        Me.btnRowColor2.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(206, 306)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(70, 28)
        Me.cmdOK.TabIndex = 16
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(282, 306)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 28)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(366, 346)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.btnRowColor2)
        Me.Controls.Add(Me.btnRowColor1)
        Me.Controls.Add(Me.chkCustomRowColor)
        Me.Controls.Add(Me.txtTarget)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.chkSoundEditor)
        Me.Controls.Add(Me.btnFont)
        Me.Controls.Add(Me.txtFont)
        Me.Controls.Add(Me.lblFont)
        Me.Controls.Add(Me.nudScrollAlpha)
        Me.Controls.Add(Me.lblScrollAlpha)
        Me.Controls.Add(Me.chkDeletePrompt)
        Me.Controls.Add(Me.chkRemovePrompt)
        Me.Controls.Add(Me.chkHighLight)
        Me.Controls.Add(Me.chkMaxWindow)
        Me.Controls.Add(Me.chkExitPrompt)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        CType(Me.nudScrollAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkExitPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents chkMaxWindow As System.Windows.Forms.CheckBox
    Friend WithEvents chkHighLight As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemovePrompt As System.Windows.Forms.CheckBox
    Friend WithEvents chkDeletePrompt As System.Windows.Forms.CheckBox
    Friend WithEvents lblScrollAlpha As System.Windows.Forms.Label
    Friend WithEvents nudScrollAlpha As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents txtFont As System.Windows.Forms.TextBox
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents chkSoundEditor As System.Windows.Forms.CheckBox
    Friend WithEvents lblTarget As System.Windows.Forms.Label
    Friend WithEvents txtTarget As System.Windows.Forms.TextBox
    Friend WithEvents chkCustomRowColor As System.Windows.Forms.CheckBox
    Friend WithEvents btnRowColor1 As System.Windows.Forms.Button
    Friend WithEvents btnRowColor2 As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
End Namespace

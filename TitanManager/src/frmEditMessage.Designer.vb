<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditMessage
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditMessage))
        Me.tbxTimer = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tssBounds = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gbxDisplayFormat = New System.Windows.Forms.GroupBox()
        Me.btnFmt_8 = New System.Windows.Forms.Button()
        Me.btnFmt_1 = New System.Windows.Forms.Button()
        Me.btnFmt_7 = New System.Windows.Forms.Button()
        Me.btnFmt_2 = New System.Windows.Forms.Button()
        Me.btnFmt_6 = New System.Windows.Forms.Button()
        Me.btnFmt_Off = New System.Windows.Forms.Button()
        Me.btnFmt_5 = New System.Windows.Forms.Button()
        Me.btnFmt_3 = New System.Windows.Forms.Button()
        Me.btnFmt_4 = New System.Windows.Forms.Button()
        Me.gbxParams = New System.Windows.Forms.GroupBox()
        Me.cboNextMsg = New System.Windows.Forms.ComboBox()
        Me.gbxLine2 = New System.Windows.Forms.GroupBox()
        Me.gbxLine3 = New System.Windows.Forms.GroupBox()
        Me.gbxLine4 = New System.Windows.Forms.GroupBox()
        Me.gbxLine1 = New System.Windows.Forms.GroupBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TextGetter4 = New TitanManager.ctlTextGetter()
        Me.TextGetter3 = New TitanManager.ctlTextGetter()
        Me.TextGetter1 = New TitanManager.ctlTextGetter()
        Me.TextGetter2 = New TitanManager.ctlTextGetter()
        Me.gbxDisplayFormat.SuspendLayout
        Me.gbxParams.SuspendLayout
        Me.gbxLine2.SuspendLayout
        Me.gbxLine3.SuspendLayout
        Me.gbxLine4.SuspendLayout
        Me.gbxLine1.SuspendLayout
        Me.SuspendLayout
        '
        'tbxTimer
        '
        Me.tbxTimer.Location = New System.Drawing.Point(95, 13)
        Me.tbxTimer.Name = "tbxTimer"
        Me.tbxTimer.Size = New System.Drawing.Size(70, 20)
        Me.tbxTimer.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(7, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Message Timer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(171, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Next Message:"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(359, 432)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(71, 28)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = true
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(12, 432)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(71, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 486)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(440, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tssBounds
        '
        Me.tssBounds.Name = "tssBounds"
        Me.tssBounds.Size = New System.Drawing.Size(128, 17)
        Me.tssBounds.Text = "Display Bounds: XXXxYYY"
        '
        'gbxDisplayFormat
        '
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_8)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_1)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_7)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_2)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_6)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_Off)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_5)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_3)
        Me.gbxDisplayFormat.Controls.Add(Me.btnFmt_4)
        Me.gbxDisplayFormat.Location = New System.Drawing.Point(12, 12)
        Me.gbxDisplayFormat.Name = "gbxDisplayFormat"
        Me.gbxDisplayFormat.Size = New System.Drawing.Size(418, 70)
        Me.gbxDisplayFormat.TabIndex = 10
        Me.gbxDisplayFormat.TabStop = false
        Me.gbxDisplayFormat.Text = "Display Format"
        '
        'btnFmt_8
        '
        Me.btnFmt_8.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_8.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_8.FlatAppearance.BorderSize = 2
        Me.btnFmt_8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_8.Image = Global.TitanManager.My.Resources.Resources.Format_8_32x32
        Me.btnFmt_8.Location = New System.Drawing.Point(370, 19)
        Me.btnFmt_8.Name = "btnFmt_8"
        Me.btnFmt_8.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_8.TabIndex = 9
        Me.btnFmt_8.UseVisualStyleBackColor = false
        '
        'btnFmt_1
        '
        Me.btnFmt_1.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_1.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_1.FlatAppearance.BorderSize = 2
        Me.btnFmt_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_1.Image = Global.TitanManager.My.Resources.Resources.Format_1_32x32
        Me.btnFmt_1.Location = New System.Drawing.Point(55, 19)
        Me.btnFmt_1.Name = "btnFmt_1"
        Me.btnFmt_1.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_1.TabIndex = 6
        Me.btnFmt_1.UseVisualStyleBackColor = false
        '
        'btnFmt_7
        '
        Me.btnFmt_7.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_7.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_7.FlatAppearance.BorderSize = 2
        Me.btnFmt_7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_7.Image = Global.TitanManager.My.Resources.Resources.Format_7_32x32
        Me.btnFmt_7.Location = New System.Drawing.Point(325, 19)
        Me.btnFmt_7.Name = "btnFmt_7"
        Me.btnFmt_7.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_7.TabIndex = 9
        Me.btnFmt_7.UseVisualStyleBackColor = false
        '
        'btnFmt_2
        '
        Me.btnFmt_2.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_2.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_2.FlatAppearance.BorderSize = 2
        Me.btnFmt_2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_2.Image = Global.TitanManager.My.Resources.Resources.Format_2_32x32
        Me.btnFmt_2.Location = New System.Drawing.Point(100, 19)
        Me.btnFmt_2.Name = "btnFmt_2"
        Me.btnFmt_2.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_2.TabIndex = 6
        Me.btnFmt_2.UseVisualStyleBackColor = false
        '
        'btnFmt_6
        '
        Me.btnFmt_6.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_6.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_6.FlatAppearance.BorderSize = 2
        Me.btnFmt_6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_6.Image = Global.TitanManager.My.Resources.Resources.Format_6_32x32
        Me.btnFmt_6.Location = New System.Drawing.Point(280, 19)
        Me.btnFmt_6.Name = "btnFmt_6"
        Me.btnFmt_6.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_6.TabIndex = 9
        Me.btnFmt_6.UseVisualStyleBackColor = false
        '
        'btnFmt_Off
        '
        Me.btnFmt_Off.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_Off.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_Off.FlatAppearance.BorderSize = 2
        Me.btnFmt_Off.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_Off.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_Off.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_Off.Image = Global.TitanManager.My.Resources.Resources.Format_OFF_32x32
        Me.btnFmt_Off.Location = New System.Drawing.Point(10, 19)
        Me.btnFmt_Off.Name = "btnFmt_Off"
        Me.btnFmt_Off.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_Off.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnFmt_Off, "Message Disabled")
        Me.btnFmt_Off.UseVisualStyleBackColor = false
        '
        'btnFmt_5
        '
        Me.btnFmt_5.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_5.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_5.FlatAppearance.BorderSize = 2
        Me.btnFmt_5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_5.Image = Global.TitanManager.My.Resources.Resources.Format_5_32x32
        Me.btnFmt_5.Location = New System.Drawing.Point(235, 19)
        Me.btnFmt_5.Name = "btnFmt_5"
        Me.btnFmt_5.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_5.TabIndex = 9
        Me.btnFmt_5.UseVisualStyleBackColor = false
        '
        'btnFmt_3
        '
        Me.btnFmt_3.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_3.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_3.FlatAppearance.BorderSize = 2
        Me.btnFmt_3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_3.Image = Global.TitanManager.My.Resources.Resources.Format_3_32x32
        Me.btnFmt_3.Location = New System.Drawing.Point(145, 19)
        Me.btnFmt_3.Name = "btnFmt_3"
        Me.btnFmt_3.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_3.TabIndex = 9
        Me.btnFmt_3.UseVisualStyleBackColor = false
        '
        'btnFmt_4
        '
        Me.btnFmt_4.BackColor = System.Drawing.SystemColors.Control
        Me.btnFmt_4.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.btnFmt_4.FlatAppearance.BorderSize = 2
        Me.btnFmt_4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFmt_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFmt_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.btnFmt_4.Image = Global.TitanManager.My.Resources.Resources.Format_4_32x32
        Me.btnFmt_4.Location = New System.Drawing.Point(190, 19)
        Me.btnFmt_4.Name = "btnFmt_4"
        Me.btnFmt_4.Size = New System.Drawing.Size(39, 39)
        Me.btnFmt_4.TabIndex = 9
        Me.btnFmt_4.UseVisualStyleBackColor = false
        '
        'gbxParams
        '
        Me.gbxParams.Controls.Add(Me.cboNextMsg)
        Me.gbxParams.Controls.Add(Me.Label2)
        Me.gbxParams.Controls.Add(Me.tbxTimer)
        Me.gbxParams.Controls.Add(Me.Label3)
        Me.gbxParams.Location = New System.Drawing.Point(12, 88)
        Me.gbxParams.Name = "gbxParams"
        Me.gbxParams.Size = New System.Drawing.Size(418, 42)
        Me.gbxParams.TabIndex = 11
        Me.gbxParams.TabStop = false
        '
        'cboNextMsg
        '
        Me.cboNextMsg.FormattingEnabled = true
        Me.cboNextMsg.Location = New System.Drawing.Point(256, 12)
        Me.cboNextMsg.MaxDropDownItems = 20
        Me.cboNextMsg.Name = "cboNextMsg"
        Me.cboNextMsg.Size = New System.Drawing.Size(153, 21)
        Me.cboNextMsg.TabIndex = 3
        '
        'gbxLine2
        '
        Me.gbxLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxLine2.Controls.Add(Me.TextGetter2)
        Me.gbxLine2.Location = New System.Drawing.Point(12, 210)
        Me.gbxLine2.Name = "gbxLine2"
        Me.gbxLine2.Size = New System.Drawing.Size(418, 68)
        Me.gbxLine2.TabIndex = 14
        Me.gbxLine2.TabStop = false
        Me.gbxLine2.Text = "Line 2"
        '
        'gbxLine3
        '
        Me.gbxLine3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxLine3.Controls.Add(Me.TextGetter3)
        Me.gbxLine3.Location = New System.Drawing.Point(12, 284)
        Me.gbxLine3.Name = "gbxLine3"
        Me.gbxLine3.Size = New System.Drawing.Size(418, 68)
        Me.gbxLine3.TabIndex = 14
        Me.gbxLine3.TabStop = false
        Me.gbxLine3.Text = "Line 3"
        '
        'gbxLine4
        '
        Me.gbxLine4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxLine4.Controls.Add(Me.TextGetter4)
        Me.gbxLine4.Location = New System.Drawing.Point(12, 358)
        Me.gbxLine4.Name = "gbxLine4"
        Me.gbxLine4.Size = New System.Drawing.Size(418, 68)
        Me.gbxLine4.TabIndex = 14
        Me.gbxLine4.TabStop = false
        Me.gbxLine4.Text = "Line 4"
        '
        'gbxLine1
        '
        Me.gbxLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxLine1.Controls.Add(Me.TextGetter1)
        Me.gbxLine1.Location = New System.Drawing.Point(12, 136)
        Me.gbxLine1.Name = "gbxLine1"
        Me.gbxLine1.Size = New System.Drawing.Size(418, 68)
        Me.gbxLine1.TabIndex = 14
        Me.gbxLine1.TabStop = false
        Me.gbxLine1.Text = "Line 1"
        '
        'TextGetter4
        '
        Me.TextGetter4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextGetter4.Location = New System.Drawing.Point(10, 19)
        Me.TextGetter4.Name = "TextGetter4"
        Me.TextGetter4.Size = New System.Drawing.Size(399, 44)
        Me.TextGetter4.TabIndex = 13
        '
        'TextGetter3
        '
        Me.TextGetter3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextGetter3.Location = New System.Drawing.Point(10, 19)
        Me.TextGetter3.Name = "TextGetter3"
        Me.TextGetter3.Size = New System.Drawing.Size(399, 44)
        Me.TextGetter3.TabIndex = 13
        '
        'TextGetter1
        '
        Me.TextGetter1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextGetter1.Location = New System.Drawing.Point(10, 19)
        Me.TextGetter1.Name = "TextGetter1"
        Me.TextGetter1.Size = New System.Drawing.Size(399, 44)
        Me.TextGetter1.TabIndex = 13
        '
        'TextGetter2
        '
        Me.TextGetter2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextGetter2.Location = New System.Drawing.Point(10, 19)
        Me.TextGetter2.Name = "TextGetter2"
        Me.TextGetter2.Size = New System.Drawing.Size(399, 44)
        Me.TextGetter2.TabIndex = 13
        '
        'frmEditMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 508)
        Me.ControlBox = false
        Me.Controls.Add(Me.gbxLine4)
        Me.Controls.Add(Me.gbxLine3)
        Me.Controls.Add(Me.gbxLine1)
        Me.Controls.Add(Me.gbxLine2)
        Me.Controls.Add(Me.gbxParams)
        Me.Controls.Add(Me.gbxDisplayFormat)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(448, 516)
        Me.Name = "frmEditMessage"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Edit Message"
        Me.gbxDisplayFormat.ResumeLayout(false)
        Me.gbxParams.ResumeLayout(false)
        Me.gbxParams.PerformLayout
        Me.gbxLine2.ResumeLayout(false)
        Me.gbxLine3.ResumeLayout(false)
        Me.gbxLine4.ResumeLayout(false)
        Me.gbxLine1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents tbxTimer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tssBounds As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnFmt_1 As Button
    Friend WithEvents btnFmt_2 As Button
    Friend WithEvents btnFmt_Off As Button
    Friend WithEvents btnFmt_3 As Button
    Friend WithEvents btnFmt_4 As Button
    Friend WithEvents btnFmt_5 As Button
    Friend WithEvents btnFmt_6 As Button
    Friend WithEvents btnFmt_7 As Button
    Friend WithEvents btnFmt_8 As Button
    Friend WithEvents gbxDisplayFormat As GroupBox
    Friend WithEvents gbxParams As GroupBox
    Friend WithEvents TextGetter2 As ctlTextGetter
    Friend WithEvents gbxLine2 As GroupBox
    Friend WithEvents gbxLine3 As GroupBox
    Friend WithEvents TextGetter3 As ctlTextGetter
    Friend WithEvents gbxLine4 As GroupBox
    Friend WithEvents TextGetter4 As ctlTextGetter
    Friend WithEvents gbxLine1 As GroupBox
    Friend WithEvents TextGetter1 As ctlTextGetter
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents cboNextMsg As ComboBox
End Class

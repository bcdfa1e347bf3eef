<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlTextGetter
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlTextGetter))
        Me.btnTL_RotRight = New System.Windows.Forms.Button()
        Me.btnTL_RightJustify = New System.Windows.Forms.Button()
        Me.btnTL_Fixed = New System.Windows.Forms.Button()
        Me.btnTL_Centre = New System.Windows.Forms.Button()
        Me.btnTL_RotLeft = New System.Windows.Forms.Button()
        Me.btnTL_LeftJustify = New System.Windows.Forms.Button()
        Me.rtbInput = New System.Windows.Forms.RichTextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmuColor = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmuRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmuRedFlash = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuGreenFlash = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuYellowFlash = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlashTimer = New System.Windows.Forms.Timer(Me.components)
        Me.cmuColor.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTL_RotRight
        '
        Me.btnTL_RotRight.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTL_RotRight.Image = CType(resources.GetObject("btnTL_RotRight.Image"), System.Drawing.Image)
        Me.btnTL_RotRight.Location = New System.Drawing.Point(60, 22)
        Me.btnTL_RotRight.Name = "btnTL_RotRight"
        Me.btnTL_RotRight.Size = New System.Drawing.Size(24, 13)
        Me.btnTL_RotRight.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.btnTL_RotRight, "Rotate Right")
        Me.btnTL_RotRight.UseVisualStyleBackColor = True
        '
        'btnTL_RightJustify
        '
        Me.btnTL_RightJustify.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTL_RightJustify.Image = CType(resources.GetObject("btnTL_RightJustify.Image"), System.Drawing.Image)
        Me.btnTL_RightJustify.Location = New System.Drawing.Point(60, 3)
        Me.btnTL_RightJustify.Name = "btnTL_RightJustify"
        Me.btnTL_RightJustify.Size = New System.Drawing.Size(24, 13)
        Me.btnTL_RightJustify.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.btnTL_RightJustify, "Right Justify")
        Me.btnTL_RightJustify.UseVisualStyleBackColor = True
        '
        'btnTL_Fixed
        '
        Me.btnTL_Fixed.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTL_Fixed.Image = CType(resources.GetObject("btnTL_Fixed.Image"), System.Drawing.Image)
        Me.btnTL_Fixed.Location = New System.Drawing.Point(30, 22)
        Me.btnTL_Fixed.Name = "btnTL_Fixed"
        Me.btnTL_Fixed.Size = New System.Drawing.Size(24, 13)
        Me.btnTL_Fixed.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.btnTL_Fixed, "Fixed")
        Me.btnTL_Fixed.UseVisualStyleBackColor = True
        '
        'btnTL_Centre
        '
        Me.btnTL_Centre.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTL_Centre.Image = CType(resources.GetObject("btnTL_Centre.Image"), System.Drawing.Image)
        Me.btnTL_Centre.Location = New System.Drawing.Point(30, 3)
        Me.btnTL_Centre.Name = "btnTL_Centre"
        Me.btnTL_Centre.Size = New System.Drawing.Size(24, 13)
        Me.btnTL_Centre.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnTL_Centre, "Centered")
        Me.btnTL_Centre.UseVisualStyleBackColor = True
        '
        'btnTL_RotLeft
        '
        Me.btnTL_RotLeft.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTL_RotLeft.Image = CType(resources.GetObject("btnTL_RotLeft.Image"), System.Drawing.Image)
        Me.btnTL_RotLeft.Location = New System.Drawing.Point(0, 22)
        Me.btnTL_RotLeft.Name = "btnTL_RotLeft"
        Me.btnTL_RotLeft.Size = New System.Drawing.Size(24, 13)
        Me.btnTL_RotLeft.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnTL_RotLeft, "Rotate Left")
        Me.btnTL_RotLeft.UseVisualStyleBackColor = True
        '
        'btnTL_LeftJustify
        '
        Me.btnTL_LeftJustify.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTL_LeftJustify.Image = CType(resources.GetObject("btnTL_LeftJustify.Image"), System.Drawing.Image)
        Me.btnTL_LeftJustify.Location = New System.Drawing.Point(0, 3)
        Me.btnTL_LeftJustify.Name = "btnTL_LeftJustify"
        Me.btnTL_LeftJustify.Size = New System.Drawing.Size(24, 13)
        Me.btnTL_LeftJustify.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.btnTL_LeftJustify, "Left Justify")
        Me.btnTL_LeftJustify.UseVisualStyleBackColor = True
        '
        'rtbInput
        '
        Me.rtbInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbInput.DetectUrls = False
        Me.rtbInput.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbInput.ForeColor = System.Drawing.Color.Red
        Me.rtbInput.Location = New System.Drawing.Point(90, 0)
        Me.rtbInput.Multiline = False
        Me.rtbInput.Name = "rtbInput"
        Me.rtbInput.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.rtbInput.ShortcutsEnabled = False
        Me.rtbInput.ShowSelectionMargin = True
        Me.rtbInput.Size = New System.Drawing.Size(311, 38)
        Me.rtbInput.TabIndex = 12
        Me.rtbInput.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Me.rtbInput.WordWrap = False
        '
        'cmuColor
        '
        Me.cmuColor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmuRed, Me.cmuGreen, Me.cmuYellow, Me.ToolStripSeparator2, Me.cmuRedFlash, Me.cmuGreenFlash, Me.cmuYellowFlash, Me.ToolStripSeparator1, Me.cmuSelectAll, Me.cmuCut, Me.cmuCopy, Me.cmuPaste})
        Me.cmuColor.Name = "cmuColor"
        Me.cmuColor.Size = New System.Drawing.Size(158, 236)
        '
        'cmuRed
        '
        Me.cmuRed.Name = "cmuRed"
        Me.cmuRed.Size = New System.Drawing.Size(157, 22)
        Me.cmuRed.Text = "Red"
        '
        'cmuGreen
        '
        Me.cmuGreen.Name = "cmuGreen"
        Me.cmuGreen.Size = New System.Drawing.Size(157, 22)
        Me.cmuGreen.Text = "Green"
        '
        'cmuYellow
        '
        Me.cmuYellow.Name = "cmuYellow"
        Me.cmuYellow.Size = New System.Drawing.Size(157, 22)
        Me.cmuYellow.Text = "Yellow"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(154, 6)
        '
        'cmuRedFlash
        '
        Me.cmuRedFlash.Name = "cmuRedFlash"
        Me.cmuRedFlash.Size = New System.Drawing.Size(157, 22)
        Me.cmuRedFlash.Text = "Red Flashing"
        '
        'cmuGreenFlash
        '
        Me.cmuGreenFlash.Name = "cmuGreenFlash"
        Me.cmuGreenFlash.Size = New System.Drawing.Size(157, 22)
        Me.cmuGreenFlash.Text = "Green Flashing"
        '
        'cmuYellowFlash
        '
        Me.cmuYellowFlash.Name = "cmuYellowFlash"
        Me.cmuYellowFlash.Size = New System.Drawing.Size(157, 22)
        Me.cmuYellowFlash.Text = "Yellow Flashing"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(154, 6)
        '
        'cmuSelectAll
        '
        Me.cmuSelectAll.Name = "cmuSelectAll"
        Me.cmuSelectAll.Size = New System.Drawing.Size(157, 22)
        Me.cmuSelectAll.Text = "Select All"
        '
        'cmuCut
        '
        Me.cmuCut.Name = "cmuCut"
        Me.cmuCut.Size = New System.Drawing.Size(157, 22)
        Me.cmuCut.Text = "Cut"
        '
        'cmuCopy
        '
        Me.cmuCopy.Name = "cmuCopy"
        Me.cmuCopy.Size = New System.Drawing.Size(157, 22)
        Me.cmuCopy.Text = "Copy"
        '
        'cmuPaste
        '
        Me.cmuPaste.Name = "cmuPaste"
        Me.cmuPaste.Size = New System.Drawing.Size(157, 22)
        Me.cmuPaste.Text = "Paste"
        '
        'FlashTimer
        '
        Me.FlashTimer.Interval = 500
        '
        'ctlTextGetter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rtbInput)
        Me.Controls.Add(Me.btnTL_RotRight)
        Me.Controls.Add(Me.btnTL_RightJustify)
        Me.Controls.Add(Me.btnTL_Fixed)
        Me.Controls.Add(Me.btnTL_Centre)
        Me.Controls.Add(Me.btnTL_RotLeft)
        Me.Controls.Add(Me.btnTL_LeftJustify)
        Me.Name = "ctlTextGetter"
        Me.Size = New System.Drawing.Size(404, 40)
        Me.cmuColor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnTL_RotRight As System.Windows.Forms.Button
    Friend WithEvents btnTL_RightJustify As System.Windows.Forms.Button
    Friend WithEvents btnTL_Fixed As System.Windows.Forms.Button
    Friend WithEvents btnTL_Centre As System.Windows.Forms.Button
    Friend WithEvents btnTL_RotLeft As System.Windows.Forms.Button
    Friend WithEvents btnTL_LeftJustify As System.Windows.Forms.Button
    Friend WithEvents rtbInput As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmuColor As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmuRed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmuRedFlash As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuGreenFlash As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FlashTimer As System.Windows.Forms.Timer
    Friend WithEvents cmuYellowFlash As System.Windows.Forms.ToolStripMenuItem

End Class

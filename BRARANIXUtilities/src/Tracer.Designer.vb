<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tracer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Tracer))
        Me.gbxOptions = New System.Windows.Forms.GroupBox()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TraceOutput = New System.Windows.Forms.RichTextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ClearAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.FILEToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OPTIONSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CourierNewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SansToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_SelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_DeselectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_AlwaysOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaximiseHeightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.gbxOptions.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxOptions
        '
        Me.gbxOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.gbxOptions.Controls.Add(Me.pnlOptions)
        Me.gbxOptions.Location = New System.Drawing.Point(10, 12)
        Me.gbxOptions.Name = "gbxOptions"
        Me.gbxOptions.Size = New System.Drawing.Size(232, 231)
        Me.gbxOptions.TabIndex = 11
        Me.gbxOptions.TabStop = False
        Me.gbxOptions.Text = "Trace Options"
        '
        'pnlOptions
        '
        Me.pnlOptions.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlOptions.AutoScroll = True
        Me.pnlOptions.Controls.Add(Me.CheckBox1)
        Me.pnlOptions.Location = New System.Drawing.Point(8, 16)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(216, 207)
        Me.pnlOptions.TabIndex = 0
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(8, 8)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(168, 16)
        Me.CheckBox1.TabIndex = 2
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.Visible = False
        '
        'TraceOutput
        '
        Me.TraceOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TraceOutput.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TraceOutput.Location = New System.Drawing.Point(248, 28)
        Me.TraceOutput.Name = "TraceOutput"
        Me.TraceOutput.Size = New System.Drawing.Size(415, 215)
        Me.TraceOutput.TabIndex = 9
        Me.TraceOutput.Text = ""
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearAllToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(119, 26)
        '
        'ClearAllToolStripMenuItem
        '
        Me.ClearAllToolStripMenuItem.Name = "ClearAllToolStripMenuItem"
        Me.ClearAllToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.ClearAllToolStripMenuItem.Text = "Clear All"
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 249)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(762, 22)
        Me.StatusBar.TabIndex = 13
        Me.StatusBar.Text = "StatusStrip1"
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FILEToolStripMenuItem1, Me.OPTIONSToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(762, 24)
        Me.MainMenu.TabIndex = 14
        Me.MainMenu.Text = "MenuStrip1"
        '
        'FILEToolStripMenuItem1
        '
        Me.FILEToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FILEToolStripMenuItem1.Name = "FILEToolStripMenuItem1"
        Me.FILEToolStripMenuItem1.Size = New System.Drawing.Size(40, 20)
        Me.FILEToolStripMenuItem1.Text = "FILE"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Image = CType(resources.GetObject("SaveAsToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = CType(resources.GetObject("ExitToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.ExitToolStripMenuItem.Text = "Close"
        '
        'OPTIONSToolStripMenuItem
        '
        Me.OPTIONSToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.mnu_SelectAll, Me.mnu_DeselectAll, Me.mnu_AlwaysOnTop, Me.MaximiseHeightToolStripMenuItem})
        Me.OPTIONSToolStripMenuItem.Name = "OPTIONSToolStripMenuItem"
        Me.OPTIONSToolStripMenuItem.Size = New System.Drawing.Size(69, 20)
        Me.OPTIONSToolStripMenuItem.Text = "OPTIONS"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArialToolStripMenuItem, Me.CourierNewToolStripMenuItem, Me.SansToolStripMenuItem})
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(163, 22)
        Me.ToolStripMenuItem1.Text = "FONT"
        '
        'ArialToolStripMenuItem
        '
        Me.ArialToolStripMenuItem.Name = "ArialToolStripMenuItem"
        Me.ArialToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ArialToolStripMenuItem.Text = "Arial"
        '
        'CourierNewToolStripMenuItem
        '
        Me.CourierNewToolStripMenuItem.Name = "CourierNewToolStripMenuItem"
        Me.CourierNewToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.CourierNewToolStripMenuItem.Text = "Courier New"
        '
        'SansToolStripMenuItem
        '
        Me.SansToolStripMenuItem.Name = "SansToolStripMenuItem"
        Me.SansToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.SansToolStripMenuItem.Text = "Sans"
        '
        'mnu_SelectAll
        '
        Me.mnu_SelectAll.Image = CType(resources.GetObject("mnu_SelectAll.Image"), System.Drawing.Image)
        Me.mnu_SelectAll.Name = "mnu_SelectAll"
        Me.mnu_SelectAll.Size = New System.Drawing.Size(163, 22)
        Me.mnu_SelectAll.Text = "Select All"
        '
        'mnu_DeselectAll
        '
        Me.mnu_DeselectAll.Name = "mnu_DeselectAll"
        Me.mnu_DeselectAll.Size = New System.Drawing.Size(163, 22)
        Me.mnu_DeselectAll.Text = "Desellect All"
        '
        'mnu_AlwaysOnTop
        '
        Me.mnu_AlwaysOnTop.Name = "mnu_AlwaysOnTop"
        Me.mnu_AlwaysOnTop.Size = New System.Drawing.Size(163, 22)
        Me.mnu_AlwaysOnTop.Text = "Always On Top"
        '
        'MaximiseHeightToolStripMenuItem
        '
        Me.MaximiseHeightToolStripMenuItem.Image = CType(resources.GetObject("MaximiseHeightToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MaximiseHeightToolStripMenuItem.Name = "MaximiseHeightToolStripMenuItem"
        Me.MaximiseHeightToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.MaximiseHeightToolStripMenuItem.Text = "Maximise Height"
        '
        'Tracer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 271)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.gbxOptions)
        Me.Controls.Add(Me.TraceOutput)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "Tracer"
        Me.Text = "frmTracer"
        Me.gbxOptions.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TraceOutput As System.Windows.Forms.RichTextBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FILEToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OPTIONSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_DeselectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_AlwaysOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaximiseHeightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ClearAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CourierNewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SansToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlMode0
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tbxLine2 = New System.Windows.Forms.TextBox()
        Me.tbxLine1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbxLine3 = New System.Windows.Forms.TextBox()
        Me.tbxLine4 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'tbxLine2
        '
        Me.tbxLine2.Location = New System.Drawing.Point(72, 32)
        Me.tbxLine2.Name = "tbxLine2"
        Me.tbxLine2.Size = New System.Drawing.Size(232, 20)
        Me.tbxLine2.TabIndex = 5
        '
        'tbxLine1
        '
        Me.tbxLine1.Location = New System.Drawing.Point(72, 6)
        Me.tbxLine1.Name = "tbxLine1"
        Me.tbxLine1.Size = New System.Drawing.Size(232, 20)
        Me.tbxLine1.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 35)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Msg Text:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Msg Text:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Msg Text:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Msg Text:"
        '
        'tbxLine3
        '
        Me.tbxLine3.Location = New System.Drawing.Point(72, 58)
        Me.tbxLine3.Name = "tbxLine3"
        Me.tbxLine3.Size = New System.Drawing.Size(232, 20)
        Me.tbxLine3.TabIndex = 6
        '
        'tbxLine4
        '
        Me.tbxLine4.Location = New System.Drawing.Point(72, 84)
        Me.tbxLine4.Name = "tbxLine4"
        Me.tbxLine4.Size = New System.Drawing.Size(232, 20)
        Me.tbxLine4.TabIndex = 5
        '
        'ctlMode0
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbxLine4)
        Me.Controls.Add(Me.tbxLine3)
        Me.Controls.Add(Me.tbxLine2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbxLine1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Name = "ctlMode0"
        Me.Size = New System.Drawing.Size(322, 112)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbxLine2 As System.Windows.Forms.TextBox
    Friend WithEvents tbxLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbxLine3 As System.Windows.Forms.TextBox
    Friend WithEvents tbxLine4 As System.Windows.Forms.TextBox


End Class

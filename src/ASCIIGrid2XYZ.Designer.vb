<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ASCIIGrid2XYZ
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
        Me.Start_1 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Start_2 = New System.Windows.Forms.Button()
        Me.Start_3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Start_1
        '
        Me.Start_1.Location = New System.Drawing.Point(12, 20)
        Me.Start_1.Name = "Start_1"
        Me.Start_1.Size = New System.Drawing.Size(268, 28)
        Me.Start_1.TabIndex = 0
        Me.Start_1.Text = "Convert ASCII grid to XYZ"
        Me.Start_1.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 167)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(268, 23)
        Me.ProgressBar1.TabIndex = 1
        '
        'Start_2
        '
        Me.Start_2.Location = New System.Drawing.Point(12, 58)
        Me.Start_2.Name = "Start_2"
        Me.Start_2.Size = New System.Drawing.Size(268, 28)
        Me.Start_2.TabIndex = 2
        Me.Start_2.Text = "Convert ASCII grid to BIL"
        Me.Start_2.UseVisualStyleBackColor = True
        '
        'Start_3
        '
        Me.Start_3.Enabled = False
        Me.Start_3.Location = New System.Drawing.Point(12, 95)
        Me.Start_3.Name = "Start_3"
        Me.Start_3.Size = New System.Drawing.Size(268, 28)
        Me.Start_3.TabIndex = 3
        Me.Start_3.Text = "Convert BIL to ASCII grid"
        Me.Start_3.UseVisualStyleBackColor = True
        '
        'ASCIIGrid2XYZ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 203)
        Me.Controls.Add(Me.Start_3)
        Me.Controls.Add(Me.Start_2)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Start_1)
        Me.Name = "ASCIIGrid2XYZ"
        Me.Text = "ASCIIGrid2XYZ"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Start_1 As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Start_2 As System.Windows.Forms.Button
    Friend WithEvents Start_3 As System.Windows.Forms.Button
End Class

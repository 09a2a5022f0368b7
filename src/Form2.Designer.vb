<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Me.comma = New System.Windows.Forms.CheckBox()
        Me.semicolon = New System.Windows.Forms.CheckBox()
        Me.tab = New System.Windows.Forms.CheckBox()
        Me.space = New System.Windows.Forms.CheckBox()
        Me.OK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'comma
        '
        Me.comma.AutoSize = True
        Me.comma.Checked = True
        Me.comma.Location = New System.Drawing.Point(12, 12)
        Me.comma.Name = "comma"
        Me.comma.TabIndex = 0
        Me.comma.Text = "Comma (,)"
        Me.comma.UseVisualStyleBackColor = True
        '
        'semicolon
        '
        Me.semicolon.AutoSize = True
        Me.semicolon.Location = New System.Drawing.Point(12, 35)
        Me.semicolon.Name = "semicolon"
        Me.semicolon.TabIndex = 1
        Me.semicolon.Text = "Semicolon (;)"
        Me.semicolon.UseVisualStyleBackColor = True
        '
        'tab
        '
        Me.tab.AutoSize = True
        Me.tab.Location = New System.Drawing.Point(12, 58)
        Me.tab.Name = "tab"
        Me.tab.TabIndex = 2
        Me.tab.Text = "Tab"
        Me.tab.UseVisualStyleBackColor = True
        '
        'space
        '
        Me.space.AutoSize = True
        Me.space.Location = New System.Drawing.Point(12, 81)
        Me.space.Name = "space"
        Me.space.TabIndex = 3
        Me.space.Text = "Space"
        Me.space.UseVisualStyleBackColor = True
        '
        'OK
        '
        Me.OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK.Location = New System.Drawing.Point(12, 110)
        Me.OK.Name = "OK"
        Me.OK.Size = New System.Drawing.Size(160, 28)
        Me.OK.TabIndex = 4
        Me.OK.Text = "OK"
        Me.OK.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(184, 150)
        Me.Controls.Add(Me.OK)
        Me.Controls.Add(Me.space)
        Me.Controls.Add(Me.tab)
        Me.Controls.Add(Me.semicolon)
        Me.Controls.Add(Me.comma)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.Text = "Delimiter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents comma As System.Windows.Forms.CheckBox
    Friend WithEvents semicolon As System.Windows.Forms.CheckBox
    Friend WithEvents tab As System.Windows.Forms.CheckBox
    Friend WithEvents space As System.Windows.Forms.CheckBox
    Friend WithEvents OK As System.Windows.Forms.Button
End Class

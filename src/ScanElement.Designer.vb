<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScanElement
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.L_name = New System.Windows.Forms.Label
        Me.L_info = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'L_name
        '
        Me.L_name.Location = New System.Drawing.Point(3, 2)
        Me.L_name.Name = "L_name"
        Me.L_name.Size = New System.Drawing.Size(299, 15)
        Me.L_name.TabIndex = 0
        '
        'L_info
        '
        Me.L_info.Location = New System.Drawing.Point(3, 17)
        Me.L_info.Name = "L_info"
        Me.L_info.Size = New System.Drawing.Size(299, 15)
        Me.L_info.TabIndex = 1
        '
        'ScanElement
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.L_info)
        Me.Controls.Add(Me.L_name)
        Me.Name = "ScanElement"
        Me.Size = New System.Drawing.Size(305, 35)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_name As System.Windows.Forms.Label
    Friend WithEvents L_info As System.Windows.Forms.Label

End Class

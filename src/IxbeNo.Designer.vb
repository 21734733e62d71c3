<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IxbeNo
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
        Me.L_start = New System.Windows.Forms.Label
        Me.B_start = New System.Windows.Forms.Button
        Me.L_status = New System.Windows.Forms.Label
        Me.L_progress = New System.Windows.Forms.ProgressBar
        Me.L_active = New System.Windows.Forms.Label
        Me.P_pan = New System.Windows.Forms.Panel
        Me.B_send = New System.Windows.Forms.Button
        Me.B_view = New System.Windows.Forms.Button
        Me.L_result = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'L_start
        '
        Me.L_start.Location = New System.Drawing.Point(10, 190)
        Me.L_start.Name = "L_start"
        Me.L_start.Size = New System.Drawing.Size(322, 45)
        Me.L_start.TabIndex = 20
        Me.L_start.Text = "Click the button to start diagnostic of your software." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "When completed," & _
            " you can send diagnostic result to" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Contoso Software for analysis or/and support" & _
            "."
        Me.L_start.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'B_start
        '
        Me.B_start.Location = New System.Drawing.Point(104, 250)
        Me.B_start.Name = "B_start"
        Me.B_start.Size = New System.Drawing.Size(134, 24)
        Me.B_start.TabIndex = 19
        Me.B_start.Text = "Start diagnostic"
        Me.B_start.UseVisualStyleBackColor = True
        '
        'L_status
        '
        Me.L_status.Location = New System.Drawing.Point(8, 8)
        Me.L_status.Name = "L_status"
        Me.L_status.Size = New System.Drawing.Size(245, 20)
        Me.L_status.TabIndex = 21
        Me.L_status.Text = "Diagnostic progress for MiniLogger..."
        Me.L_status.Visible = False
        '
        'L_progress
        '
        Me.L_progress.BackColor = System.Drawing.Color.White
        Me.L_progress.Location = New System.Drawing.Point(10, 50)
        Me.L_progress.MarqueeAnimationSpeed = 50
        Me.L_progress.Name = "L_progress"
        Me.L_progress.Size = New System.Drawing.Size(240, 20)
        Me.L_progress.TabIndex = 22
        Me.L_progress.Visible = False
        '
        'L_active
        '
        Me.L_active.Location = New System.Drawing.Point(8, 28)
        Me.L_active.Name = "L_active"
        Me.L_active.Size = New System.Drawing.Size(245, 20)
        Me.L_active.TabIndex = 23
        Me.L_active.Visible = False
        '
        'P_pan
        '
        Me.P_pan.AutoScroll = True
        Me.P_pan.BackColor = System.Drawing.Color.Transparent
        Me.P_pan.Location = New System.Drawing.Point(8, 100)
        Me.P_pan.Name = "P_pan"
        Me.P_pan.Size = New System.Drawing.Size(326, 30)
        Me.P_pan.TabIndex = 24
        Me.P_pan.Visible = False
        '
        'B_send
        '
        Me.B_send.Location = New System.Drawing.Point(178, 479)
        Me.B_send.Name = "B_send"
        Me.B_send.Size = New System.Drawing.Size(134, 24)
        Me.B_send.TabIndex = 25
        Me.B_send.Text = "Open folder"
        Me.B_send.UseVisualStyleBackColor = True
        Me.B_send.Visible = False
        '
        'B_view
        '
        Me.B_view.Location = New System.Drawing.Point(33, 479)
        Me.B_view.Name = "B_view"
        Me.B_view.Size = New System.Drawing.Size(134, 24)
        Me.B_view.TabIndex = 26
        Me.B_view.Text = "View result"
        Me.B_view.UseVisualStyleBackColor = True
        Me.B_view.Visible = False
        '
        'L_result
        '
        Me.L_result.Location = New System.Drawing.Point(10, 431)
        Me.L_result.Name = "L_result"
        Me.L_result.Size = New System.Drawing.Size(322, 45)
        Me.L_result.TabIndex = 27
        Me.L_result.Text = "Diagnostic is complete. You can now send your diagnostic" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "result to Contoso Sof" & _
            "tware for analysis and support." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "You can check the information that is se" & _
            "nt by clicking 'View result'."
        Me.L_result.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.L_result.Visible = False
        '
        'IxbeNo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = My.Resources.Resources.ElreTia
        Me.Controls.Add(Me.L_result)
        Me.Controls.Add(Me.B_view)
        Me.Controls.Add(Me.B_send)
        Me.Controls.Add(Me.P_pan)
        Me.Controls.Add(Me.L_active)
        Me.Controls.Add(Me.L_progress)
        Me.Controls.Add(Me.L_status)
        Me.Controls.Add(Me.B_start)
        Me.Controls.Add(Me.L_start)
        Me.Name = "IxbeNo"
        Me.Size = New System.Drawing.Size(342, 518)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_start As System.Windows.Forms.Label
    Friend WithEvents B_start As System.Windows.Forms.Button
    Friend WithEvents L_status As System.Windows.Forms.Label
    Friend WithEvents L_progress As System.Windows.Forms.ProgressBar
    Friend WithEvents L_active As System.Windows.Forms.Label
    Friend WithEvents P_pan As System.Windows.Forms.Panel
    Friend WithEvents B_send As System.Windows.Forms.Button
    Friend WithEvents B_view As System.Windows.Forms.Button
    Friend WithEvents L_result As System.Windows.Forms.Label

End Class

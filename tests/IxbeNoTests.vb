''' <summary>
''' Runs IxbeNo as a caller does: created with a key and a program name, shown in a Form.
''' </summary>
Public Class IxbeNoTests

    ' Shows the control in a Form, which raises its Load event
    Private Shared Function showControl(ByVal key As String, ByVal programName As String) As Form
        Dim host As New Form
        host.ClientSize = New Size(342, 518)
        host.Controls.Add(New IxbeNo(key, programName))
        host.Show()
        Application.DoEvents()
        Return host
    End Function

    <Fact>
    Public Sub WrongKeyLocksTheControl()
        Using host As Form = showControl("wrong key", "LockTest")
            Dim ctl As Control = host.Controls(0)
            Assert.Equal(1, ctl.Controls.Count)
            Dim lockLabel As Label = Assert.IsType(Of Label)(ctl.Controls(0))
            Assert.Equal("Component locked!", lockLabel.Text)
            Assert.Equal(New Size(100, 20), lockLabel.Size)
            ' Centred to the pixel: the control's size may be odd once scaled to the font
            Assert.InRange(2 * lockLabel.Left + 100 - ctl.Width, -1, 1)
            Assert.InRange(2 * lockLabel.Top + 20 - ctl.Height, -1, 1)
        End Using
    End Sub

End Class

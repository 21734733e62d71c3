''' <summary>
''' Hosts the diagnostic control for MiniLogger. The component password is the command line.
''' </summary>
Module Program

    Sub Main()
        Dim host As New Form
        ' The form fits the control, whatever size the control takes for the system's font
        host.AutoSize = True
        host.AutoSizeMode = AutoSizeMode.GrowAndShrink
        host.Controls.Add(New IxbeNo(Command(), "MiniLogger"))
        Application.Run(host)
    End Sub

End Module

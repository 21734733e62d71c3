Option Explicit On
Option Strict On

''' <summary>
''' One row of the diagnostic panel: the name of a check and, under it, the information that the
''' check found, coloured by its status.
''' </summary>
Public Class ScanElement

    ' Status of a check, shown by the colour of the information text
    Public Enum scanStatus
        Info
        CheckOk
        CheckError
    End Enum

    '  Object creation
    Public Sub New(ByVal checkName As String, ByVal info As String, ByVal dy As Integer)

        ' Initialize component
        Call InitializeComponent()

        ' Show the check and place the row in the panel
        Me.L_name.Text = checkName
        Me.L_info.Text = info
        Me.Location = New Point(0, dy)
    End Sub

    ' Show the result of the check
    Public Sub setInfo(ByVal status As scanStatus, ByVal text As String)
        Me.L_info.Text = text
        Select Case status
            Case scanStatus.CheckOk
                Me.L_info.ForeColor = Color.Green
            Case scanStatus.CheckError
                Me.L_info.ForeColor = Color.Red
            Case Else
                Me.L_info.ForeColor = SystemColors.ControlText
        End Select
    End Sub

End Class

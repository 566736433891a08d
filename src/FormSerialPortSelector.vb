Imports System.IO.Ports

''' <summary>
''' Lists the serial ports of this machine. OK with a port chosen gives a SerialPort for it, not
''' opened: the caller opens it and reports a failure.
''' </summary>
Public Class FormSerialPortSelector

    Public ReadOnly Property SerialPort As SerialPort = Nothing

    Public Sub New(title As String)
        InitializeComponent()
        Me.Text = title
        Me.ListBoxPorts.Items.AddRange(IO.Ports.SerialPort.GetPortNames())
        If Me.ListBoxPorts.Items.Count > 0 Then
            Me.ListBoxPorts.SelectedIndex = 0
        End If
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If Me.ListBoxPorts.SelectedItem IsNot Nothing Then
            Me._SerialPort = New SerialPort(Me.ListBoxPorts.SelectedItem.ToString)
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class

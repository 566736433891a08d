' Enables visual styles, runs the main form as a modal dialog, and shows any exception that
' escapes it in a warning message box.
Option Strict On
Option Explicit On
Option Infer Off

Module ModuleMain
    ' [エントリーポイント]
    <STAThread>
    Public Sub Main()
        Call Application.EnableVisualStyles()
        Try
            Dim obj_fm_main As FormMain
            obj_fm_main = New FormMain
            Call obj_fm_main.ShowDialog()
        Catch ex As Exception
            Call MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Module

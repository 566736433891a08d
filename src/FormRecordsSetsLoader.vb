Imports System.ComponentModel
Imports System.IO
Imports System.Text

''' <summary>
''' Reads every records set file (*.csv) under a folder and its sub-folders in the background and
''' enters each into the viewer. Files that don't parse are skipped. The dialog returns OK when
''' done, Cancel when cancelled, and Abort when the folder can't be read.
''' </summary>
Public Class FormRecordsSetsLoader

    Private ReadOnly _FolderName As String
    Private ReadOnly _Viewer As FormRecordsSetsViewer2
    Private WithEvents _BackgroundWorker1 As New BackgroundWorker With {
        .WorkerReportsProgress = True,
        .WorkerSupportsCancellation = True
    }

    Public Sub New(title As String, folder_name As String, viewer As FormRecordsSetsViewer2)
        InitializeComponent()
        Me.Text = title
        Me.LabelFolder.Text = folder_name
        Me._FolderName = folder_name
        Me._Viewer = viewer
    End Sub

    Private Sub FormRecordsSetsLoader_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me._BackgroundWorker1.RunWorkerAsync()
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me._BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub FormRecordsSetsLoader_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The dialog stays until the worker has ended, so no set is entered after it returns.
        If Me._BackgroundWorker1.IsBusy Then
            Me._BackgroundWorker1.CancelAsync()
            e.Cancel = True
        End If
    End Sub

    Private Sub _BackgroundWorker1_DoWork(sender As Object, e As DoWorkEventArgs) Handles _BackgroundWorker1.DoWork
        Dim files() As String = Directory.GetFiles(Me._FolderName, "*.csv", SearchOption.AllDirectories)
        For i As Integer = 0 To files.Length - 1
            If Me._BackgroundWorker1.CancellationPending Then
                e.Cancel = True
                Exit Sub
            End If
            Dim records_set As ClassRecordsSet = Nothing
            Try
                Using sr As New StreamReader(files(i), Encoding.UTF8)
                    records_set = New ClassRecordsSet(sr.ReadToEnd) With {.FileName = files(i)}
                End Using
            Catch ex As Exception
            End Try
            Me._BackgroundWorker1.ReportProgress((i + 1) * 100 \ files.Length, records_set)
        Next
    End Sub

    Private Sub _BackgroundWorker1_ProgressChanged(sender As Object, e As ProgressChangedEventArgs) Handles _BackgroundWorker1.ProgressChanged
        Me.ProgressBar1.Value = e.ProgressPercentage
        If e.UserState IsNot Nothing Then
            Me._Viewer.Entry(CType(e.UserState, ClassRecordsSet), False)
        End If
    End Sub

    Private Sub _BackgroundWorker1_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles _BackgroundWorker1.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            Me.DialogResult = DialogResult.Abort
        ElseIf e.Cancelled Then
            Me.DialogResult = DialogResult.Cancel
        Else
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
End Class

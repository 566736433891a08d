' Queues write jobs from callers and runs them one after another on a BackgroundWorker thread.
' Results come back through callbacks raised from the worker's progress events. Start launches the
' loop and Write adds jobs. Stop closes the queue, so the loop ends after draining what is left,
' and then the completion callback runs. The started callback and each job's callback are raised
' through ProgressChanged, so they run on the context that called Start when it has one.
Imports System.ComponentModel

Public Class ClassFileWriter
    Private ReadOnly _BackgroundWorker1 As BackgroundWorker
    ''' <summary>
    ''' Caller threads add requests to this queue and the worker loop takes them out; calling
    ''' CompleteAdding on it is what ends the loop.
    ''' </summary>
    Private ReadOnly _BlockingCollection As New System.Collections.Concurrent.BlockingCollection(Of C_REQUEST)
    Private _StartedCallback As Action
    Private _CompletedCallback As Action

    Private Class C_REQUEST
        Public Data As List(Of I_WRITE_DATA)
        Public Callback As Action(Of Exception)
    End Class

    Private Class C_PROGRESS
        Public Ex As Exception
        Public Callback As Action(Of Exception)
    End Class

    Public Interface I_WRITE_DATA
        Sub Write()
    End Interface

    Public Sub New()
        _BackgroundWorker1 = New BackgroundWorker With {
            .WorkerSupportsCancellation = False,
            .WorkerReportsProgress = True
        }

        AddHandler _BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
        AddHandler _BackgroundWorker1.ProgressChanged, AddressOf BackgroundWorker1_ProgressChanged
        AddHandler _BackgroundWorker1.RunWorkerCompleted, AddressOf BackgroundWorker1_RunWorkerCompleted
    End Sub

    Public Sub Start(started_callback As Action)
        ' A second Start while the worker runs is ignored, and its callback is not stored.
        If _BackgroundWorker1.IsBusy = False Then
            _StartedCallback = started_callback
            _BackgroundWorker1.RunWorkerAsync()
        End If
    End Sub

    Public Sub Write(write_data As I_WRITE_DATA, callback As Action(Of Exception))
        ' After Stop, new requests are dropped without calling their callback.
        If _BlockingCollection.IsAddingCompleted = False Then
            _BlockingCollection.Add(New C_REQUEST With {
                .Data = New List(Of I_WRITE_DATA) From {write_data},
                .Callback = callback
            })
        End If
    End Sub

    Public Sub Write(write_data As List(Of I_WRITE_DATA), callback As Action(Of Exception))
        If _BlockingCollection.IsAddingCompleted = False Then
            _BlockingCollection.Add(New C_REQUEST With {
                .Data = write_data,
                .Callback = callback
            })
        End If
    End Sub

    Public Sub [Stop](callback As Action)
        ' This is stored before the queue is closed so the completion handler, which runs after
        ' the loop drains, can find it.
        _CompletedCallback = callback
        If _BlockingCollection.IsAddingCompleted = False Then
            _BlockingCollection.CompleteAdding()
        End If
    End Sub

    Public ReadOnly Property IsBusy As Boolean
        Get
            Return _BackgroundWorker1.IsBusy
        End Get
    End Property

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        ' A report without state marks the start; ProgressChanged tells it apart from job results
        ' by its null UserState.
        _BackgroundWorker1.ReportProgress(0)
        Dim request As C_REQUEST
        Dim ex0 As Exception
        ' Take blocks while the queue is empty; after CompleteAdding it throws once the queue is
        ' drained, and the Catch then leaves the loop.
        Do Until _BlockingCollection.IsCompleted = True
            Try
                request = _BlockingCollection.Take
            Catch ex As Exception
                Exit Do
            End Try

            ex0 = Nothing
            ' If one item throws, the remaining items of that request are skipped, and the
            ' exception goes to the request's callback instead of ending the loop.
            Try
                For Each data In request.Data
                    data.Write()
                Next
            Catch ex As Exception
                ex0 = ex
            End Try

            _BackgroundWorker1.ReportProgress(0, New C_PROGRESS With {
                .Callback = request.Callback,
                .Ex = ex0
            })
        Loop
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        If e.UserState Is Nothing Then
            If _StartedCallback IsNot Nothing Then
                _StartedCallback.Invoke()
            End If
        Else
            Dim progress As C_PROGRESS = e.UserState
            If progress.Callback IsNot Nothing Then
                progress.Callback.Invoke(progress.Ex)
            End If
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If _CompletedCallback IsNot Nothing Then
            _CompletedCallback.Invoke()
        End If
    End Sub

End Class

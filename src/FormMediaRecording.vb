Imports System.IO
Imports Windows.Foundation
Imports Windows.Media.Capture
Imports Windows.Media.MediaProperties
Imports Windows.Storage

''' <summary>
''' Records video from a camera in its chosen format into a temporary file while it is open.
''' StopRecording saves the video under a name and closes the form; closing it any other way stops
''' and discards the recording.
''' </summary>
Public Class FormMediaRecording

    Public Enum RecordingStatus
        FaildToStart
        FailedToStop
        Completed
        Cancelled
    End Enum

    Public ReadOnly Property Status As RecordingStatus = RecordingStatus.Cancelled

    Private ReadOnly _MediaCapture As New MediaCapture()
    Private _TemporaryFile As StorageFile
    ''' <summary>
    ''' Runs on the thread pool, so StopRecording can wait for it on the UI thread.
    ''' </summary>
    Private ReadOnly _Starting As Task
    Private _Stopped As Boolean = False

    Public Sub New(title As String, camera As CameraDeviceInfo)
        Me.InitializeComponent()
        Me.Text = title
        Dim prop As VideoEncodingProperties = camera.EncodingPropertiesList(camera.EncodingPropertiesIndex)
        Me.LabelCamera.Text = $"{camera.Name}{vbCrLf}[{prop.Subtype}] {prop.Width}x{prop.Height}"
        Me._Starting = Task.Run(
            Sub()
                WaitFor(Me._MediaCapture.InitializeAsync(New MediaCaptureInitializationSettings With {.VideoDeviceId = camera.ID}))
                WaitFor(Me._MediaCapture.VideoDeviceController.SetMediaStreamPropertiesAsync(MediaStreamType.VideoRecord, prop))
                Dim library = WaitFor(StorageLibrary.GetLibraryAsync(KnownLibraryId.Pictures))
                Me._TemporaryFile = WaitFor(library.SaveFolder.CreateFileAsync("rbjm_temp.mp4", CreationCollisionOption.ReplaceExisting))
                WaitFor(Me._MediaCapture.StartRecordToStorageFileAsync(MediaEncodingProfile.CreateMp4(VideoEncodingQuality.Auto), Me._TemporaryFile))
            End Sub)
    End Sub

    ''' <summary>
    ''' Polls a Windows Runtime call until it ends; Error or Canceled throws.
    ''' </summary>
    Private Shared Sub WaitFor(operation As IAsyncInfo)
        While operation.Status = AsyncStatus.Started
            Threading.Thread.Sleep(10)
        End While
        If operation.Status <> AsyncStatus.Completed Then
            Throw New Exception
        End If
    End Sub

    Private Shared Function WaitFor(Of T)(operation As IAsyncOperation(Of T)) As T
        WaitFor(CType(operation, IAsyncInfo))
        Return operation.GetResults
    End Function

    Private Async Sub FormMediaRecording_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Await Me._Starting
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Stops the recording and keeps it as media_file_name, or deletes it when media_file_name is
    ''' Nothing. Sets Status for FormMain to read once the form has closed.
    ''' </summary>
    Private Sub Finish(media_file_name As String)
        If Me._Stopped Then Return
        Me._Stopped = True
        Try
            Me._Starting.Wait()
        Catch ex As Exception
            Me._Status = RecordingStatus.FaildToStart
            Return
        End Try
        Try
            WaitFor(Me._MediaCapture.StopRecordAsync())
            If media_file_name Is Nothing Then
                File.Delete(Me._TemporaryFile.Path)
                Me._Status = RecordingStatus.Cancelled
            Else
                Directory.CreateDirectory(Path.GetDirectoryName(media_file_name))
                File.Delete(media_file_name)
                File.Move(Me._TemporaryFile.Path, media_file_name)
                Me._Status = RecordingStatus.Completed
            End If
        Catch ex As Exception
            Me._Status = RecordingStatus.FailedToStop
        End Try
    End Sub

    Public Sub StopRecording(media_file_name As String)
        Me.Finish(media_file_name)
        Me.Close()
    End Sub

    Private Sub FormMediaRecording_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.Finish(Nothing)
        Me._MediaCapture.Dispose()
    End Sub
End Class

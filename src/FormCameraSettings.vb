' Runs a camera-selection dialog that lists the video capture devices and their formats, and shows
' a live preview of the selected one. A timer polls the device list and captures a preview photo,
' and button clicks change the selection. All paths share one selected-device object, whose
' EncodingPropertiesIndex records the chosen format. Each asynchronous Windows call is started
' through Task.Run and then polled every 10 ms until it completes, and an Error or Canceled status
' is turned into an exception. Closing the form sets a flag that stops the timer from restarting.
Imports System.IO
Imports Windows.Devices.Enumeration
Imports Windows.Foundation
Imports Windows.Graphics.Imaging
Imports Windows.Media.Capture
Imports Windows.Media.MediaProperties
Imports Windows.Storage
Imports Windows.Storage.Streams

Public Class FormCameraSettings

    ''' <summary>
    ''' Holds the device and format chosen in the dialog, which the caller reads after it closes.
    ''' The device passed to the constructor is not changed, because its format index is copied onto
    ''' a fresh object taken from the matching button's Tag.
    ''' </summary>
    Public ReadOnly Property CameraSelected As CameraDeviceInfo = Nothing

    ''' <summary>
    ''' Set once the form starts closing, so that the next timer tick returns without restarting the
    ''' timer and the polling ends.
    ''' </summary>
    Private _ClosePending As Boolean = False
    ''' <summary>
    ''' ShowCameraDevices is started without being awaited, so the constructor returns once that
    ''' method reaches its first await. The first tick, 10 ms later, starts the refresh and capture
    ''' cycle.
    ''' </summary>
    Public Sub New(title As String, camera_selected As CameraDeviceInfo)
        Me.InitializeComponent()
        Me.Text = title
        Me.ShowCameraDevices(camera_selected)

        Me.Timer1.Interval = 10
        Me.Timer1.Start()
    End Sub

    ''' <summary>
    ''' Rebuilds the format buttons from the selected device's list. The button order matches the
    ''' list order, which EncodingPropertiesButton_Click relies on to turn a button position back
    ''' into a list index.
    ''' </summary>
    Private Sub ShowEncodingProperties()
        ' Hidden while its buttons are replaced, then shown again, so that the panel does not lay
        ' out after every Add.
        Me.FlowLayoutPanel2.Visible = False
        Me.FlowLayoutPanel2.Controls.Clear()
        For Each prop As VideoEncodingProperties In Me._CameraSelected.EncodingPropertiesList
            ' The "/" operator divides in Double and Convert.ToInt32 rounds the result. For
            ' example, a frame rate of 30000/1001 is 29.97, which shows as 30fps.
            Dim btn As Button = New Button With {
                .AutoSize = True,
                .Text = $"[{prop.Subtype}] {prop.Width}x{prop.Height} {Convert.ToInt32(prop.FrameRate.Numerator / prop.FrameRate.Denominator)}fps{vbCrLf}"
            }
            ' Highlights the entry whose position equals the device's stored index, so the current
            ' format is lit when the panel is redrawn.
            If Me._CameraSelected.EncodingPropertiesList.IndexOf(prop) = Me._CameraSelected.EncodingPropertiesIndex Then
                btn.BackColor = Color.Lime
            Else
                btn.BackColor = Me.BackColor
            End If
            AddHandler btn.Click, AddressOf Me.EncodingPropertiesButton_Click
            Me.FlowLayoutPanel2.Controls.Add(btn)
        Next
        Me.FlowLayoutPanel2.Visible = True
    End Sub

    Private Sub CameraDeviceButton_Click(sender As Object, e As EventArgs)
        For Each btn As Button In Me.FlowLayoutPanel1.Controls
            btn.BackColor = Me.BackColor
        Next
        Dim clicked_btn = DirectCast(sender, Button)
        clicked_btn.BackColor = Color.Lime
        ' The Tag object lives as long as its button, and refreshes never replace existing
        ' buttons, so a camera chosen again keeps the format index last set on it.
        Me._CameraSelected = DirectCast(clicked_btn.Tag, CameraDeviceInfo)
        Me.ShowEncodingProperties()
    End Sub

    Private Sub EncodingPropertiesButton_Click(sender As Object, e As EventArgs)
        For Each btn As Button In Me.FlowLayoutPanel2.Controls
            btn.BackColor = Me.BackColor
        Next
        Dim clicked_btn = DirectCast(sender, Button)
        clicked_btn.BackColor = Color.Lime
        ' Works because ShowEncodingProperties adds one button per list entry in order. Position 2
        ' in the panel is entry 2 in EncodingPropertiesList.
        Me._CameraSelected.EncodingPropertiesIndex = Me.FlowLayoutPanel2.Controls.IndexOf(clicked_btn)
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it, which raises FormClosing and sets
    ''' _ClosePending.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub FormCameraSettings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me._ClosePending = True
    End Sub

    Public Shared Function CreateImage(filename As String) As Image
        ' The file is read into memory rather than using Image.FromFile, so that no file lock is
        ' held, and the image keeps its memory stream open for as long as it lives.
        Return Image.FromStream(New MemoryStream(File.ReadAllBytes(filename)))
    End Function

    ''' <summary>
    ''' The timer is stopped for the whole tick, so a slow capture cannot overlap the next tick. It
    ''' restarts at 200 ms, and on the first tick the interval changes from the constructor's 10 ms.
    ''' </summary>
    Private Async Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Me.Timer1.Stop()
        If Me._ClosePending Then
            Return
        End If
        ' This call is not awaited, so the photo below uses whatever device is selected at this
        ' moment, even if the refresh changes it later.
        Me.ShowCameraDevices(Nothing)
        If Not Me._CameraSelected Is Nothing Then
            Try
                Dim camfile = Await Me.TakeAPicture(Me._CameraSelected)
                Me.Label1.Text = ""
                ' The previous preview image is disposed before it is replaced, which frees the
                ' memory stream that CreateImage leaves open for each image.
                Me.PictureBox1.Image?.Dispose()
                Me.PictureBox1.Image = FormCameraSettings.CreateImage(camfile)
            Catch ex As Exception
                Me.Label1.Text = "カメラの起動に失敗しました"
                Me.PictureBox1.Image = Nothing
            End Try
        End If
        Me.Timer1.Interval = 200
        Me.Timer1.Start()
    End Sub

    ''' <summary>
    ''' Merges the current device list into the buttons in FlowLayoutPanel1 by device ID, so
    ''' existing buttons and their Tag objects survive each refresh. It then makes sure exactly one
    ''' button is highlighted and that _CameraSelected matches it.
    ''' </summary>
    Private Async Sub ShowCameraDevices(camera_pre_selected As CameraDeviceInfo)
        Try
            Dim current_devices = Await Me.GetVideoProfileSupportedDevicesAsync()
            ' An empty list and a failed enumeration take the two branches below. Both clear the
            ' buttons, the preview and the selection, and show different messages in Label1.
            If current_devices.Count > 0 Then
                '追加
                For Each current_device As CameraDeviceInfo In current_devices
                    ' A device is added only when no button already carries its ID, so repeated
                    ' ticks do not create duplicates.
                    Dim found = False
                    For Each _btn As Button In Me.FlowLayoutPanel1.Controls
                        If DirectCast(_btn.Tag, CameraDeviceInfo).ID = current_device.ID Then
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        Dim btn = New Button
                        btn.AutoSize = True
                        btn.Text = current_device.Name
                        btn.Tag = current_device
                        AddHandler btn.Click, AddressOf CameraDeviceButton_Click
                        Me.FlowLayoutPanel1.Controls.Add(btn)
                    End If
                Next
                '削除
                For Each _btn As Button In Me.FlowLayoutPanel1.Controls.Cast(Of Button).ToArray
                    ' The enclosing loop runs over an array copy of the buttons, because removing
                    ' controls while looping over Controls itself would disturb that loop.
                    Dim found = False
                    Dim _id = DirectCast(_btn.Tag, CameraDeviceInfo).ID
                    For Each current_device As CameraDeviceInfo In current_devices
                        If _id = current_device.ID Then
                            found = True
                            Exit For
                        End If
                    Next
                    If Not found Then
                        Me.FlowLayoutPanel1.Controls.Remove(_btn)
                    End If
                Next

                ' Pre-selection only applies while nothing is selected yet. If the requested ID is
                ' not present, the first button is chosen. Item(0) exists here because the device
                ' list is non-empty and every device has a button.
                If Me._CameraSelected Is Nothing Then
                    Dim selected = False
                    If Not camera_pre_selected Is Nothing Then
                        For Each btn As Button In Me.FlowLayoutPanel1.Controls
                            Dim info = DirectCast(btn.Tag, CameraDeviceInfo)
                            If info.ID = camera_pre_selected.ID Then
                                ' Carries the caller's format choice onto the freshly enumerated
                                ' object, so reopening the dialog restores the earlier format.
                                info.EncodingPropertiesIndex = camera_pre_selected.EncodingPropertiesIndex
                                Me._CameraSelected = info
                                Me.ShowEncodingProperties()
                                btn.BackColor = Color.Lime
                                selected = True
                            Else
                                btn.BackColor = Me.BackColor
                            End If
                        Next
                    End If
                    If Not selected Then
                        Dim btn = DirectCast(Me.FlowLayoutPanel1.Controls.Item(0), Button)
                        btn.BackColor = Color.Lime
                        Me._CameraSelected = DirectCast(btn.Tag, CameraDeviceInfo)
                        Me.ShowEncodingProperties()
                    End If
                Else
                    Dim selected = False
                    For Each btn As Button In Me.FlowLayoutPanel1.Controls
                        If DirectCast(btn.Tag, CameraDeviceInfo).ID = Me._CameraSelected.ID Then
                            btn.BackColor = Color.Lime
                            selected = True
                        Else
                            btn.BackColor = Me.BackColor
                        End If
                    Next
                    ' The selected camera was unplugged, so its button was removed above and the
                    ' first remaining camera takes its place.
                    If Not selected Then
                        Dim btn = DirectCast(Me.FlowLayoutPanel1.Controls.Item(0), Button)
                        btn.BackColor = Color.Lime
                        Me._CameraSelected = DirectCast(btn.Tag, CameraDeviceInfo)
                        Me.ShowEncodingProperties()
                    End If
                End If
            Else
                Me.Label1.Text = "有効なカメラがありません"
                Me.FlowLayoutPanel1.Controls.Clear()
                Me.PictureBox1.Image = Nothing
                Me._CameraSelected = Nothing
            End If
        Catch ex As Exception
            Me.Label1.Text = "カメラへのアクセスに失敗しました"
            Me.FlowLayoutPanel1.Controls.Clear()
            Me.PictureBox1.Image = Nothing
            Me._CameraSelected = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens each video capture device with a temporary MediaCapture to read its VideoRecord stream
    ''' formats. Devices that report no formats are left out, and the others start with format index
    ''' 0. If any one device fails to initialize, the exception leaves the whole method, and the
    ''' caller then clears the whole list.
    ''' </summary>
    Private Async Function GetVideoProfileSupportedDevicesAsync() As Task(Of List(Of CameraDeviceInfo))
        Dim result As New List(Of CameraDeviceInfo)
        ' Task.Run returns the Windows async operation itself, not its result, so the loop below
        ' polls its Status until it finishes.
        Dim asyncOperation = Await Task.Run(Function() DeviceInformation.FindAllAsync(DeviceClass.VideoCapture))
        While asyncOperation.Status <> AsyncStatus.Completed
            Await Task.Delay(10)
            If asyncOperation.Status = AsyncStatus.Error Or asyncOperation.Status = AsyncStatus.Canceled Then
                Throw New Exception
            End If
        End While
        Dim deviceInfoCollection = asyncOperation.GetResults
        For Each devInfo In deviceInfoCollection
            ' Disposed after its formats are read, so the device is free again for the next
            ' capture.
            Using innerMediaCapture As New MediaCapture()
                Dim settings As New MediaCaptureInitializationSettings With {
                    .VideoDeviceId = devInfo.Id
                    }
                Dim initOperation = Await Task.Run(Function() innerMediaCapture.InitializeAsync(settings))
                While initOperation.Status <> AsyncStatus.Completed
                    Await Task.Delay(10)
                    If initOperation.Status = AsyncStatus.Error Or initOperation.Status = AsyncStatus.Canceled Then
                        Throw New Exception
                    End If
                End While

                Dim props = innerMediaCapture.VideoDeviceController.GetAvailableMediaStreamProperties(MediaStreamType.VideoRecord)
                '設定可能なイメージフォーマットのリストを作成する
                If props.Count > 0 Then
                    Dim ps As New List(Of VideoEncodingProperties)
                    For Each prop As VideoEncodingProperties In props
                        ps.Add(prop)
                    Next
                    Dim cdi As New CameraDeviceInfo(devInfo.Id, devInfo.Name, ps, 0)
                    result.Add(cdi)
                End If
            End Using
        Next

        Return result
    End Function

    ''' <summary>
    ''' Opens the camera with the stored format and takes one JPEG into memory. It then transcodes
    ''' the JPEG into a fixed file in the Pictures library's save folder and returns that file's
    ''' path. A new MediaCapture is opened and disposed on every call, so the device is held only
    ''' during the capture.
    ''' </summary>
    Private Async Function TakeAPicture(camera As CameraDeviceInfo) As Task(Of String)
        Using capture As New MediaCapture()
            Dim settings As New MediaCaptureInitializationSettings With {
                .VideoDeviceId = camera.ID
                }
            Dim initOperation = Await Task.Run(Function() capture.InitializeAsync(settings))
            While initOperation.Status <> AsyncStatus.Completed
                Await Task.Delay(10)
                If initOperation.Status = AsyncStatus.Error Or initOperation.Status = AsyncStatus.Canceled Then
                    Throw New Exception
                End If
            End While
            ' The format is read from the camera argument. It is a VideoRecord entry, applied here to
            ' the Photo stream.
            Dim formatOperation = Await Task.Run(Function() capture.VideoDeviceController.SetMediaStreamPropertiesAsync(MediaStreamType.Photo, camera.EncodingPropertiesList.Item(camera.EncodingPropertiesIndex)))
            While formatOperation.Status <> AsyncStatus.Completed
                Await Task.Delay(10)
                If formatOperation.Status = AsyncStatus.Error Or formatOperation.Status = AsyncStatus.Canceled Then
                    Throw New Exception
                End If
            End While
            ' Every capture writes to the same file name with ReplaceExisting, so each preview
            ' overwrites the one before it.
            Dim libraryOperation = Await Task.Run(Function() StorageLibrary.GetLibraryAsync(KnownLibraryId.Pictures))
            While libraryOperation.Status <> AsyncStatus.Completed
                Await Task.Delay(10)
                If libraryOperation.Status = AsyncStatus.Error Or libraryOperation.Status = AsyncStatus.Canceled Then
                    Throw New Exception
                End If
            End While
            Dim picturesLibrary = libraryOperation.GetResults
            Dim createFileOperation = Await Task.Run(Function() picturesLibrary.SaveFolder.CreateFileAsync("rbjm_temp.jpg", CreationCollisionOption.ReplaceExisting))
            While createFileOperation.Status <> AsyncStatus.Completed
                Await Task.Delay(10)
                If createFileOperation.Status = AsyncStatus.Error Or createFileOperation.Status = AsyncStatus.Canceled Then
                    Throw New Exception
                End If
            End While
            Dim pictureFile = createFileOperation.GetResults

            Using photoStream As New InMemoryRandomAccessStream
                ' The photo is encoded as JPEG into an in-memory stream first. The decoder and
                ' transcoding encoder below then copy it into the file.
                Dim captureOperation = Await Task.Run(Function() capture.CapturePhotoToStreamAsync(ImageEncodingProperties.CreateJpeg(), photoStream))
                While captureOperation.Status <> AsyncStatus.Completed
                    Await Task.Delay(10)
                    If captureOperation.Status = AsyncStatus.Error Or captureOperation.Status = AsyncStatus.Canceled Then
                        Throw New Exception
                    End If
                End While
                Dim openOperation = Await Task.Run(Function() pictureFile.OpenAsync(FileAccessMode.ReadWrite))
                While openOperation.Status <> AsyncStatus.Completed
                    Await Task.Delay(10)
                    If openOperation.Status = AsyncStatus.Error Or openOperation.Status = AsyncStatus.Canceled Then
                        Throw New Exception
                    End If
                End While
                Dim outputStream = openOperation.GetResults
                Using outputStream
                    Dim decoderOperation = Await Task.Run(Function() BitmapDecoder.CreateAsync(photoStream))
                    While decoderOperation.Status <> AsyncStatus.Completed
                        Await Task.Delay(10)
                        If decoderOperation.Status = AsyncStatus.Error Or decoderOperation.Status = AsyncStatus.Canceled Then
                            Throw New Exception
                        End If
                    End While
                    Dim decoder = decoderOperation.GetResults
                    ' CreateForTranscodingAsync writes to outputStream, and nothing reaches the
                    ' file until FlushAsync completes below.
                    Dim encoderOperation = Await Task.Run(Function() BitmapEncoder.CreateForTranscodingAsync(outputStream, decoder))
                    While encoderOperation.Status <> AsyncStatus.Completed
                        Await Task.Delay(10)
                        If encoderOperation.Status = AsyncStatus.Error Or encoderOperation.Status = AsyncStatus.Canceled Then
                            Throw New Exception
                        End If
                    End While
                    Dim encoder = encoderOperation.GetResults
                    Dim flushOperation = Await Task.Run(Function() encoder.FlushAsync())
                    While flushOperation.Status <> AsyncStatus.Completed
                        Await Task.Delay(10)
                        If flushOperation.Status = AsyncStatus.Error Or flushOperation.Status = AsyncStatus.Canceled Then
                            Throw New Exception
                        End If
                    End While
                End Using
            End Using
            ' The file and output stream are closed by the time the path is returned, so the
            ' caller can read the file at once.
            Return pictureFile.Path
        End Using
    End Function
End Class

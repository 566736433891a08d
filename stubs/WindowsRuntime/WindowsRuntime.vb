' STAND-IN for the Windows Runtime camera API that FormCameraSettings, CameraDeviceInfo and
' FormMediaRecording call (Mono has none, and no camera is attached here). It plays one camera whose
' frames are generated pictures (its name, the format and the time) encoded as JPEG in the chosen
' size; a recording writes those frames one after another (Motion JPEG) into the file it is given
' until it is stopped. The Pictures library is the folder Pictures under the user's home folder.
' Only the members the project calls are here.
Imports System.Drawing.Imaging
Imports System.IO

Namespace Windows.Foundation
    Public Enum AsyncStatus
        Started
        Completed
        Canceled
        [Error]
    End Enum

    Public Interface IAsyncInfo
        ReadOnly Property Status As AsyncStatus
    End Interface

    Public Interface IAsyncAction
        Inherits IAsyncInfo
    End Interface

    Public Interface IAsyncOperation(Of TResult)
        Inherits IAsyncInfo
        Function GetResults() As TResult
    End Interface

    ''' <summary>Work run on the thread pool; its Status turns Completed, or Error when it throws.</summary>
    Friend Class AsyncWork(Of TResult)
        Implements IAsyncOperation(Of TResult), IAsyncAction
        Private ReadOnly _Task As Task(Of TResult)

        Public Sub New(work As Func(Of TResult))
            _Task = Task.Run(work)
        End Sub

        Public ReadOnly Property Status As AsyncStatus Implements IAsyncInfo.Status
            Get
                If Not _Task.IsCompleted Then Return AsyncStatus.Started
                If _Task.IsFaulted Then Return AsyncStatus.Error
                If _Task.IsCanceled Then Return AsyncStatus.Canceled
                Return AsyncStatus.Completed
            End Get
        End Property

        Public Function GetResults() As TResult Implements IAsyncOperation(Of TResult).GetResults
            Return _Task.Result
        End Function
    End Class

    Friend Module AsyncWork
        Public Function Run(work As Action) As IAsyncAction
            Return New AsyncWork(Of Boolean)(Function()
                                                 work()
                                                 Return True
                                             End Function)
        End Function
    End Module
End Namespace

Namespace Windows.Devices.Enumeration
    Public Enum DeviceClass
        VideoCapture
    End Enum

    Public Class DeviceInformation
        Public ReadOnly Property Id As String
        Public ReadOnly Property Name As String

        Friend Sub New(id As String, name As String)
            Me.Id = id
            Me.Name = name
        End Sub

        Public Shared Function FindAllAsync(device_class As DeviceClass) As Windows.Foundation.IAsyncOperation(Of IReadOnlyList(Of DeviceInformation))
            Return New Windows.Foundation.AsyncWork(Of IReadOnlyList(Of DeviceInformation))(
                Function() Windows.Media.Capture.MediaCapture.Cameras.Select(Function(c) New DeviceInformation(c.Key, c.Value)).ToList)
        End Function
    End Class
End Namespace

Namespace Windows.Media.MediaProperties
    Public Class MediaRatio
        Public Property Numerator As UInteger
        Public Property Denominator As UInteger
    End Class

    Public Class VideoEncodingProperties
        Public Property Subtype As String
        Public Property Width As UInteger
        Public Property Height As UInteger
        Public Property FrameRate As New MediaRatio
    End Class

    Public Class ImageEncodingProperties
        Public Property Subtype As String

        Public Shared Function CreateJpeg() As ImageEncodingProperties
            Return New ImageEncodingProperties With {.Subtype = "JPEG"}
        End Function
    End Class

    Public Enum VideoEncodingQuality
        Auto
    End Enum

    Public Class MediaEncodingProfile
        Public Property Quality As VideoEncodingQuality

        Public Shared Function CreateMp4(quality As VideoEncodingQuality) As MediaEncodingProfile
            Return New MediaEncodingProfile With {.Quality = quality}
        End Function
    End Class
End Namespace

Namespace Windows.Media.Devices
    Public Class VideoDeviceController
        Friend ReadOnly Formats As New List(Of Windows.Media.MediaProperties.VideoEncodingProperties)
        Friend ReadOnly Chosen As New Dictionary(Of Windows.Media.Capture.MediaStreamType, Windows.Media.MediaProperties.VideoEncodingProperties)

        ''' <summary>
        ''' stream_type is ignored in this stub, so photo and video record get the same format list,
        ''' unlike WinRT, which reports the formats of each stream separately.
        ''' </summary>
        Public Function GetAvailableMediaStreamProperties(stream_type As Windows.Media.Capture.MediaStreamType) As IReadOnlyList(Of Windows.Media.MediaProperties.VideoEncodingProperties)
            Return Formats
        End Function

        Public Function SetMediaStreamPropertiesAsync(stream_type As Windows.Media.Capture.MediaStreamType, properties As Windows.Media.MediaProperties.VideoEncodingProperties) As Windows.Foundation.IAsyncAction
            Return Windows.Foundation.AsyncWork.Run(Sub()
                                                        If Not Formats.Any(Function(f) f.Width = properties.Width AndAlso f.Height = properties.Height) Then
                                                            Throw New ArgumentException("format not offered by this camera")
                                                        End If
                                                        Chosen(stream_type) = properties
                                                    End Sub)
        End Function
    End Class
End Namespace

Namespace Windows.Media.Capture
    Public Enum MediaStreamType
        VideoRecord
        Photo
    End Enum

    Public Class MediaCaptureInitializationSettings
        Public Property VideoDeviceId As String
    End Class

    Public Class MediaCapture
        Implements IDisposable
        ''' <summary>The stand-in cameras by ID.</summary>
        Friend Shared ReadOnly Cameras As New Dictionary(Of String, String) From {{"standin-camera-0", "Stand-in Camera"}}
        Private _Name As String
        Private _Recording As Task
        Private _StopRequested As Boolean
        Public ReadOnly Property VideoDeviceController As New Windows.Media.Devices.VideoDeviceController

        Public Function InitializeAsync(settings As MediaCaptureInitializationSettings) As Windows.Foundation.IAsyncAction
            Return Windows.Foundation.AsyncWork.Run(
                Sub()
                    If Not Cameras.TryGetValue(settings.VideoDeviceId, _Name) Then Throw New ArgumentException("no such camera")
                    For Each size In {(640UI, 480UI, 30UI), (1280UI, 720UI, 30UI), (320UI, 240UI, 15UI)}
                        VideoDeviceController.Formats.Add(New Windows.Media.MediaProperties.VideoEncodingProperties With {
                            .Subtype = "MJPG", .Width = size.Item1, .Height = size.Item2,
                            .FrameRate = New Windows.Media.MediaProperties.MediaRatio With {.Numerator = size.Item3, .Denominator = 1}})
                    Next
                End Sub)
        End Function

        Private Function FormatOf(stream_type As MediaStreamType) As Windows.Media.MediaProperties.VideoEncodingProperties
            If _Name Is Nothing Then Throw New InvalidOperationException("not initialized")
            Dim chosen As Windows.Media.MediaProperties.VideoEncodingProperties = Nothing
            If VideoDeviceController.Chosen.TryGetValue(stream_type, chosen) Then Return chosen
            Return VideoDeviceController.Formats(0)
        End Function

        ''' <summary>Draws the frame the camera sees now and returns it as JPEG bytes.</summary>
        Private Function Frame(format As Windows.Media.MediaProperties.VideoEncodingProperties) As Byte()
            Using bmp As New Bitmap(CInt(format.Width), CInt(format.Height)), g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp), ms As New MemoryStream
                Dim now As DateTime = DateTime.Now
                g.Clear(Color.FromArgb(30, 40, 60))
                Dim x As Single = CSng((now.TimeOfDay.TotalSeconds Mod 4) / 4 * bmp.Width)
                g.FillEllipse(Brushes.Orange, x - 20, bmp.Height / 2.0F - 20, 40, 40)
                Using font As New Font(FontFamily.GenericSansSerif, Math.Max(8, bmp.Height \ 24))
                    g.DrawString($"{_Name}{Environment.NewLine}{format.Subtype} {format.Width}x{format.Height}{Environment.NewLine}{now:yyyy/MM/dd HH:mm:ss.fff}", font, Brushes.White, 8, 8)
                End Using
                bmp.Save(ms, ImageFormat.Jpeg)
                Return ms.ToArray
            End Using
        End Function

        ''' <summary>
        ''' image_type is ignored in this stub; the frame is always JPEG, whatever encoding
        ''' properties are passed.
        ''' </summary>
        Public Function CapturePhotoToStreamAsync(image_type As Windows.Media.MediaProperties.ImageEncodingProperties, stream As Windows.Storage.Streams.IRandomAccessStream) As Windows.Foundation.IAsyncAction
            Return Windows.Foundation.AsyncWork.Run(Sub()
                                                        Dim jpeg As Byte() = Frame(FormatOf(MediaStreamType.Photo))
                                                        stream.Stream.Write(jpeg, 0, jpeg.Length)
                                                        stream.Stream.Position = 0
                                                    End Sub)
        End Function

        ''' <summary>
        ''' The profile is ignored in this stub: the file gets JPEG frames written back to back
        ''' rather than the MP4 that WinRT writes for a CreateMp4 profile.
        ''' </summary>
        Public Function StartRecordToStorageFileAsync(profile As Windows.Media.MediaProperties.MediaEncodingProfile, file As Windows.Storage.StorageFile) As Windows.Foundation.IAsyncAction
            Return Windows.Foundation.AsyncWork.Run(
                Sub()
                    Dim format = FormatOf(MediaStreamType.VideoRecord)
                    Dim output As New FileStream(file.Path, FileMode.Create, FileAccess.Write)
                    _StopRequested = False
                    _Recording = Task.Run(Sub()
                                              Using output
                                                  Dim interval As Integer = CInt(1000 * format.FrameRate.Denominator / Math.Max(1UI, format.FrameRate.Numerator))
                                                  Do Until _StopRequested
                                                      Dim jpeg As Byte() = Frame(format)
                                                      output.Write(jpeg, 0, jpeg.Length)
                                                      Threading.Thread.Sleep(interval)
                                                  Loop
                                              End Using
                                          End Sub)
                End Sub)
        End Function

        Public Function StopRecordAsync() As Windows.Foundation.IAsyncAction
            Return Windows.Foundation.AsyncWork.Run(Sub()
                                                        If _Recording Is Nothing Then Throw New InvalidOperationException("not recording")
                                                        _StopRequested = True
                                                        _Recording.Wait()
                                                    End Sub)
        End Function

        ''' <summary>Lets the camera go: a recording still running ends, and the capture can't be used again.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            _StopRequested = True
            _Name = Nothing
        End Sub
    End Class
End Namespace

Namespace Windows.Storage.Streams
    Public Interface IRandomAccessStream
        Inherits IDisposable
        ReadOnly Property Stream As Stream
    End Interface

    Public Class FileRandomAccessStream
        Implements IRandomAccessStream
        ''' <summary>
        ''' The WinRT IRandomAccessStream has no Stream property; in this stub it exposes the
        ''' underlying .NET stream directly.
        ''' </summary>
        Public ReadOnly Property Stream As Stream Implements IRandomAccessStream.Stream

        Friend Sub New(stream As Stream)
            Me.Stream = stream
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Stream.Dispose()
        End Sub
    End Class

    Public Class InMemoryRandomAccessStream
        Inherits FileRandomAccessStream

        Public Sub New()
            MyBase.New(New MemoryStream)
        End Sub
    End Class
End Namespace

Namespace Windows.Storage
    Public Enum KnownLibraryId
        Pictures
    End Enum

    Public Enum CreationCollisionOption
        ReplaceExisting
    End Enum

    Public Enum FileAccessMode
        ReadWrite
    End Enum

    Public Class StorageFile
        Public ReadOnly Property Path As String

        Friend Sub New(path As String)
            Me.Path = path
        End Sub

        ''' <summary>
        ''' mode is ignored in this stub; the file is always opened for reading and writing.
        ''' </summary>
        Public Function OpenAsync(mode As FileAccessMode) As Windows.Foundation.IAsyncOperation(Of Windows.Storage.Streams.IRandomAccessStream)
            Return New Windows.Foundation.AsyncWork(Of Windows.Storage.Streams.IRandomAccessStream)(
                Function() New Windows.Storage.Streams.FileRandomAccessStream(New FileStream(Path, FileMode.OpenOrCreate, FileAccess.ReadWrite)))
        End Function
    End Class

    Public Class StorageFolder
        Public ReadOnly Property Path As String

        Friend Sub New(path As String)
            Me.Path = path
        End Sub

        Public Function CreateFileAsync(name As String, options As CreationCollisionOption) As Windows.Foundation.IAsyncOperation(Of StorageFile)
            Return New Windows.Foundation.AsyncWork(Of StorageFile)(
                Function()
                    Directory.CreateDirectory(Path)
                    Dim file_path As String = IO.Path.Combine(Path, name)
                    File.WriteAllBytes(file_path, New Byte() {})
                    Return New StorageFile(file_path)
                End Function)
        End Function
    End Class

    Public Class StorageLibrary
        Public ReadOnly Property SaveFolder As StorageFolder

        Public Shared Function GetLibraryAsync(library As KnownLibraryId) As Windows.Foundation.IAsyncOperation(Of StorageLibrary)
            Return New Windows.Foundation.AsyncWork(Of StorageLibrary)(
                Function() New StorageLibrary With {._SaveFolder = New StorageFolder(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Pictures"))})
        End Function
    End Class
End Namespace

Namespace Windows.Graphics.Imaging
    Public Class BitmapDecoder
        Friend Image As Image

        Public Shared Function CreateAsync(stream As Windows.Storage.Streams.IRandomAccessStream) As Windows.Foundation.IAsyncOperation(Of BitmapDecoder)
            Return New Windows.Foundation.AsyncWork(Of BitmapDecoder)(Function() New BitmapDecoder With {.Image = Image.FromStream(stream.Stream)})
        End Function
    End Class

    Public Class BitmapEncoder
        Private _Target As Windows.Storage.Streams.IRandomAccessStream
        Private _Source As BitmapDecoder

        Public Shared Function CreateForTranscodingAsync(stream As Windows.Storage.Streams.IRandomAccessStream, decoder As BitmapDecoder) As Windows.Foundation.IAsyncOperation(Of BitmapEncoder)
            Return New Windows.Foundation.AsyncWork(Of BitmapEncoder)(Function() New BitmapEncoder With {._Target = stream, ._Source = decoder})
        End Function

        ''' <summary>
        ''' Unlike a WinRT transcoding encoder, which keeps the decoder's format, this stub always
        ''' writes JPEG and first truncates the whole target stream.
        ''' </summary>
        Public Function FlushAsync() As Windows.Foundation.IAsyncAction
            Return Windows.Foundation.AsyncWork.Run(Sub()
                                                        _Target.Stream.SetLength(0)
                                                        _Source.Image.Save(_Target.Stream, ImageFormat.Jpeg)
                                                        _Target.Stream.Flush()
                                                    End Sub)
        End Function
    End Class
End Namespace

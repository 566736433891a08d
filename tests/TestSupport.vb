Imports System.Diagnostics
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each UI test starts with an empty data folder and a Windows Forms context, so the program's
''' BackgroundWorker callbacks run when Pump lets the message loop go.
''' </summary>
Public MustInherit Class UiTest
    Implements IDisposable

    Public Shared ReadOnly DataFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "リバウンドジャンプ測定器")
    Protected ReadOnly Answers As New DialogAnswerer

    Protected Sub New()
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext)
        If Directory.Exists(DataFolder) Then Directory.Delete(DataFolder, True)
    End Sub

    Public Shared Function Pump(condition As Func(Of Boolean), Optional timeout_msec As Integer = 15000) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew
        Do Until condition()
            If watch.ElapsedMilliseconds > timeout_msec Then Return False
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
        Return True
    End Function

    Public Shared Function Field(target As Object, name As String) As Object
        Dim type As Type = target.GetType
        Do While type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            type = type.BaseType
        Loop
        Return type.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    Public Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Dim method As MethodInfo = target.GetType.GetMethods(BindingFlags.NonPublic Or BindingFlags.Instance).
            First(Function(m) m.Name = name AndAlso m.GetParameters.Length = args.Length)
        Return method.Invoke(target, args)
    End Function

    ''' <summary>
    ''' Starts FormMain as ModuleMain does (shown), answering the port selector with port_name, or
    ''' Cancel when it is Nothing, and waits until the selector has been answered.
    ''' </summary>
    Protected Function StartMain(Optional port_name As String = Nothing) As FormMain
        Dim selector_answered As Boolean = False
        Answers.Answer(Of FormSerialPortSelector)(
            Sub(f)
                If port_name Is Nothing Then
                    f.ButtonCancel.PerformClick()
                Else
                    f.ListBoxPorts.SelectedItem = port_name
                    f.ButtonOK.PerformClick()
                End If
                selector_answered = True
            End Sub)
        Dim main As New FormMain
        main.Show()
        Assert.True(Pump(Function() selector_answered))
        Return main
    End Function

    Protected Shared Sub CloseMain(main As FormMain)
        main.Close()
        Assert.True(Pump(Function() main.IsDisposed))
    End Sub

    Public Shared Function FilesUnder(folder As String, pattern As String) As String()
        Dim full As String = Path.Combine(DataFolder, folder)
        Return If(Directory.Exists(full), Directory.GetFiles(full, pattern, SearchOption.AllDirectories), New String() {})
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Answers.Dispose()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            f.Dispose()
        Next
    End Sub
End Class

''' <summary>
''' Answers the modal windows the program opens: message boxes get MessageAnswer and their text is
''' kept in Messages; a form of a type given to Answer gets its action once, after the tick.
''' </summary>
Public Class DialogAnswerer
    Implements IDisposable

    Private WithEvents _Timer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly _Actions As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly _Answered As New HashSet(Of Form)
    Public ReadOnly Messages As New List(Of String)
    Public MessageAnswer As DialogResult = DialogResult.Yes

    Public Sub New()
        _Timer.Start()
    End Sub

    Public Sub Answer(Of T As Form)(action As Action(Of T))
        Answer(GetType(T).Name, Sub(f) action(CType(f, T)))
    End Sub

    ''' <summary>Answers a form by its type name, for the framework's own dialogs.</summary>
    Public Sub Answer(type_name As String, action As Action(Of Form))
        _Actions(type_name) = action
    End Sub

    Private Sub _Timer_Tick(sender As Object, e As EventArgs) Handles _Timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Visible OrElse _Answered.Contains(f) Then Continue For
            If f.GetType.Name = "MessageBoxForm" Then
                _Answered.Add(f)
                Messages.Add(CStr(UiTest.Field(f, "msgbox_text")))
                f.DialogResult = MessageAnswer
            ElseIf _Actions.ContainsKey(f.GetType.Name) Then
                _Answered.Add(f)
                ' Run after this tick, so a dialog the action opens gets its own answer.
                f.BeginInvoke(_Actions(f.GetType.Name), f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _Timer.Stop()
        _Timer.Dispose()
    End Sub
End Class

''' <summary>
''' A socat pseudo-terminal pair standing in for the device: the program opens PortName (listed by
''' SerialPort.GetPortNames), and the test reads and writes the other end through Device.
''' </summary>
Public Class PtyDevice
    Implements IDisposable

    Public ReadOnly PortName As String = "/dev/ttyACM9"
    Private ReadOnly _Side As String = Path.Combine(Path.GetTempPath, "loggingtool-test-device")
    Private ReadOnly _Socat As Process
    Public ReadOnly Device As SerialPort

    Public Sub New()
        RemoveLinks()
        _Socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={_Side} pty,raw,echo=0,link={PortName},wait-slave") With {.UseShellExecute = False})
        Assert.True(UiTest.Pump(Function() File.Exists(_Side) AndAlso File.Exists(PortName), 5000))
        Device = New SerialPort(_Side)
        Device.Open()
    End Sub

    ''' <summary>Sends one device line, ended by CR LF.</summary>
    Public Sub Send(line As String)
        Device.Write(line & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Device.Close()
        Catch ex As Exception
        End Try
        If Not _Socat.HasExited Then _Socat.Kill()
        _Socat.WaitForExit()
        RemoveLinks()
    End Sub

    ''' <summary>A killed socat leaves its links behind.</summary>
    Private Sub RemoveLinks()
        File.Delete(_Side)
        File.Delete(PortName)
    End Sub
End Class

' Runs the MDI main window of a jump-measurement tool. At startup it loads the measurement and
' user lists from CSV settings under the user's documents folder, then starts three background
' file writers in a chain that ends by asking for a serial port to the device. Each line received
' from the device is parsed into tab-separated fields and logged as CSV. The line's comment field
' (Ready, Result, Finished) opens, fills and closes FormMeasure child windows. When a measurement
' window closes with records, its set is saved to a per-day Records folder, shown in the
' recent-records viewer, and any running video recording is stopped. Closing the main window is
' deferred until the serial thread and each busy writer have been stopped one at a time through
' their completion callbacks.
Imports System.IO.Ports
Imports System.Text

Public Class FormMain

    ''' <summary>
    ''' Parser states for one received line, in the order the fields arrive; each Tab moves to the
    ''' next state, and GroundingTime, FlightTime and Height also name the columns a Result line
    ''' must carry.
    ''' </summary>
    Public Enum LoggingStatus
        SamplingTime
        ADCValue
        Comment
        GroundingTime
        FlightTime
        Height
    End Enum

    ''' <summary>
    ''' Member order matters: Manual is 0 and Auto is 1, and these values are used directly as
    ''' indexes into ComboMediaCaptureMode, whose items come from Enum.GetNames in the same order.
    ''' </summary>
    Private Enum MediaCaptureMode
        Manual
        Auto
    End Enum

    ''' <summary>
    ''' Measurement windows currently open, in creation order; every device action (Ready, Result,
    ''' Finished) works on the last one, and _FormMeasure_FormClosed removes each window when it
    ''' closes.
    ''' </summary>
    Private WithEvents _FormMeasures As New List(Of FormMeasure)
    ''' <summary>
    ''' Single recent-records viewer, created on the first successful connection or the first saved
    ''' set, and cleared again in its Closed handler.
    ''' </summary>
    Private WithEvents _FormRecordsSetsViewer As FormRecordsSetsViewer
    ''' <summary>
    ''' Non-Nothing only while a recording window is open; it is checked before starting another
    ''' recording and cleared in _FormMediaRecording_Closed.
    ''' </summary>
    Private WithEvents _FormMediaRecording As FormMediaRecording
    Private WithEvents _FormCameraDeviceSelector As FormCameraSettings
    Private _MediaCaptureModeSelected As MediaCaptureMode
    ''' <summary>
    ''' Camera confirmed in a FormCameraSettings dialog; while it stays Nothing, Auto capture mode
    ''' cannot be kept and no recording window is opened.
    ''' </summary>
    Private _CameraDevice As CameraDeviceInfo = Nothing
    Private WithEvents _FormMeasurementSelector As FormListItemSelector
    ''' <summary>
    ''' Active measurement list, filled once in the constructor and replaced in place by the list
    ''' editor, after which the selected index is reset to 0.
    ''' </summary>
    Private _MeasurementsList As New List(Of ClassMeasurement)
    ''' <summary>
    ''' Fallback measurements used when the settings file is missing or fails to load; when the file
    ''' is missing they are also written out as the new settings file.
    ''' </summary>
    Private _DefaultMeasurements As New List(Of ClassMeasurement) From {
                    New ClassMeasurement With {.MeasurementName = "リバウンドジャンプ"},
                    New ClassMeasurement With {.MeasurementName = "カウンタームーブメントジャンプ"},
                    New ClassMeasurement With {.MeasurementName = "デプスジャンプ"},
                    New ClassMeasurement With {.MeasurementName = "バーティカルジャンプ"},
                    New ClassMeasurement With {.MeasurementName = "スクワットジャンプ"},
                    New ClassMeasurement With {.MeasurementName = "助走からの踏切"}
    }
    ''' <summary>
    ''' Backing field for MeasurementIndexSelected; it indexes _MeasurementsList whenever a
    ''' FormMeasure is created.
    ''' </summary>
    Private _MeasurementIndexSelected As Integer
    Private WithEvents _FormUserSelector As FormListItemSelector
    Private _UsersList As New List(Of ClassUser)
    ''' <summary>
    ''' Fallback users, used and saved under the same rules as the default measurements.
    ''' </summary>
    Private _DefaultUsers As New List(Of ClassUser) From {
                    New ClassUser With {.UserID = "ID01", .UserName = "UserName01"},
                    New ClassUser With {.UserID = "ID02", .UserName = "UserName02"}
    }
    Private _UserIndexSelected As Integer
    ''' <summary>
    ''' Created per connection in StartCommunication and set back to Nothing in
    ''' SerialCommunication_Aborted, so Nothing or IsBusy False both mean there is no live link.
    ''' </summary>
    Private _SerialCommunicationThread As SerialCommunicationThread
    Private _SerialPort As SerialPort
    ''' <summary>
    ''' Record files, communication logs and error logs each get their own writer, so their writes
    ''' queue independently; the three are started in a chain from the constructor and stopped one
    ''' by one when the window closes.
    ''' </summary>
    Private _RecordFileWriter As ClassFileWriter
    Private _CommunicationLogWriter As ClassFileWriter
    Private _ErrorLogWriter As ClassFileWriter
    ''' <summary>
    ''' Set once when closing begins; afterwards received lines are dropped, abort messages are
    ''' suppressed, and the abort callback re-invokes Close.
    ''' </summary>
    Private _ClosePending As Boolean = False
    ''' <summary>
    ''' Root for the Settings, Records and Log subfolders, built from the Personal special folder
    ''' (the user's documents folder).
    ''' </summary>
    Private _ApplicationDataFolderPath As String

    ''' <summary>
    ''' Builds the window state in a fixed order: the settings lists and their combos first, then
    ''' capture mode and the folder dialog, and last the writer chain, which ends in the serial port
    ''' prompt.
    ''' </summary>
    Public Sub New()


        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = $"{My.Application.Info.Title} Ver.{My.Application.Info.Version}"
        '---------------------------------------------------------------------------------
        '   開発中は非表示にする
        '---------------------------------------------------------------------------------
        ToolStripSeparator5.Visible = False
        ' The debug menu drives the simulated Ready/Result/Finished sequence in the debug region;
        ' hiding it keeps that path out of normal use.
        DebugToolStripMenuItem.Visible = False

        '---------------------------------------------------------------------------------
        '   アプリケーションのデータ保存先パスを決定
        '---------------------------------------------------------------------------------
        _ApplicationDataFolderPath = $"{Environment.GetFolderPath(Environment.SpecialFolder.Personal)}\リバウンドジャンプ測定器"

        '---------------------------------------------------------------------------------
        '   測定種目定義ファイルを読み込み
        '---------------------------------------------------------------------------------
        Dim measurements_list_file As New ClassMeasurementsListFile
        ' Catch order matters: FileNotFoundException derives from IOException and
        ' ArgumentOutOfRangeException from ArgumentException, so the specific handlers must come
        ' first to be reached. AddRange runs only if Load returns, so on any failure the list
        ' holds the defaults alone and never part of a file.
        Try
            Me._MeasurementsList.AddRange(
                measurements_list_file.Load(
                    $"{_ApplicationDataFolderPath}\Settings\measurements.csv"
                )
            )
        Catch ex_FileNotFound As IO.FileNotFoundException
            '---------------------------------------------------------------------------------
            '   測定種目定義ファイルが存在しない場合はデフォルト値をセット
            '---------------------------------------------------------------------------------
            Me._MeasurementsList.AddRange(Me._DefaultMeasurements)
            '---------------------------------------------------------------------------------
            '   デフォルトの測定種目定義をファイルに保存
            '---------------------------------------------------------------------------------
            Try
                ' Saving the defaults is best effort; any exception is ignored, and the defaults
                ' then exist in memory for this run only.
                measurements_list_file.SaveAs(
                    $"{_ApplicationDataFolderPath}\Settings\measurements.csv",
                    Me._DefaultMeasurements
                )
            Catch ex As Exception
            End Try
        Catch ex_IOException As IO.IOException
            ' A file locked by another program lands here; the user is told to close it and
            ' restart, and the defaults are used meanwhile.
            MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定種目定義ファイルを読み込めません。", "他のアプリケーションで開いている場合は閉じてから", "本アプリケーションを起動しなおしてください。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._MeasurementsList.AddRange(Me._DefaultMeasurements)
        Catch ex_ArgumentOutOfRange As ArgumentOutOfRangeException
            ' The message tells the user that measurement names must fit within
            ' ClassMeasurement.MaximumStringLength characters, quoting that limit.
            MessageBox.Show(String.Format("{1}{0}{2}{3}{4}", vbCrLf, "測定種目定義ファイルが不正です。", "測定種目名は", ClassMeasurement.MaximumStringLength.ToString, "文字以内で指定してください。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._MeasurementsList.AddRange(Me._DefaultMeasurements)
        Catch ex_ArgumentException As ArgumentException
            ' Any other ArgumentException is reported as a name containing one of the characters
            ' in ClassMeasurement.InvalidChars_String.
            MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定種目定義ファイルが不正です。", "測定種目名に以下の文字は使用できません。", ClassMeasurement.InvalidChars_String), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._MeasurementsList.AddRange(Me._DefaultMeasurements)
        Catch ex_IndexOutOfRange As IndexOutOfRangeException
            ' IndexOutOfRangeException is reported as more entries than
            ' ClassMeasurementsListFile.MaximumMeasurementsCount.
            MessageBox.Show(String.Format("{1}{0}{2}{3}", vbCrLf, "測定種目定義ファイルが不正です。", ClassMeasurementsListFile.MaximumMeasurementsCount.ToString, "種目を越える登録はできません。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._MeasurementsList.AddRange(Me._DefaultMeasurements)
        Catch ex As Exception
            ' Every remaining exception shows its own message and falls back to the defaults, so
            ' startup continues whatever the file holds.
            MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定種目定義ファイルを読み込めません。", "【未定義のエラー】", ex.Message), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._MeasurementsList.AddRange(Me._DefaultMeasurements)
        End Try
        ' Combo items are the ToString texts, so combo index i must stay aligned with
        ' _MeasurementsList(i); both are rebuilt together whenever the list changes.
        For Each measurement As ClassMeasurement In Me._MeasurementsList
            ComboMeasurements.Items.Add(measurement.ToString)
        Next
        ' Requires at least one measurement, because setting SelectedIndex to 0 on an empty combo
        ' throws ArgumentOutOfRangeException.
        Me.MeasurementIndexSelected = 0

        '---------------------------------------------------------------------------------
        '   測定者定義ファイルを読み込み
        '---------------------------------------------------------------------------------
        Dim users_list_file As New ClassUsersListFile
        ' Same load-or-default scheme as the measurements above, with the ClassUser and
        ' ClassUsersListFile limits in the messages.
        Try
            Me._UsersList.AddRange(
                users_list_file.Load(
                    $"{_ApplicationDataFolderPath}\Settings\users.csv"
                )
            )
        Catch ex_FileNotFound As IO.FileNotFoundException
            '---------------------------------------------------------------------------------
            '   測定者定義ファイルが存在しない場合はデフォルト値をセット
            '---------------------------------------------------------------------------------
            Me._UsersList.AddRange(Me._DefaultUsers)
            '---------------------------------------------------------------------------------
            '   デフォルトの測定者定義をファイルに保存
            '---------------------------------------------------------------------------------
            Try
                ' Best-effort save of the default users; a failure is ignored.
                users_list_file.SaveAs(
                    $"{_ApplicationDataFolderPath}\Settings\users.csv",
                    Me._DefaultUsers
                )
            Catch ex As Exception
            End Try
        Catch ex_IOException As IO.IOException
            MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定者定義ファイルを読み込めません。", "他のアプリケーションで開いている場合は閉じてから", "本アプリケーションを起動しなおしてください。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._UsersList.AddRange(Me._DefaultUsers)
        Catch ex_ArgumentOutOfRange As ArgumentOutOfRangeException
            ' Here the length limit ClassUser.MaximumStringLength applies to the ID and the name
            ' together, as the message states.
            MessageBox.Show(String.Format("{1}{0}{2}{3}{4}", vbCrLf, "測定者定義ファイルが不正です。", "測定者IDと測定者名は合計", ClassUser.MaximumStringLength.ToString, "文字以内で指定してください。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._UsersList.AddRange(Me._DefaultUsers)
        Catch ex_ArgumentException As ArgumentException
            MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定者定義ファイルが不正です。", "測定者IDと測定者名に以下の文字は使用できません。", ClassUser.InvalidChars_String), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._UsersList.AddRange(Me._DefaultUsers)
        Catch ex_IndexOutOfRange As IndexOutOfRangeException
            MessageBox.Show(String.Format("{1}{0}{2}{3}", vbCrLf, "測定者定義ファイルが不正です。", ClassUsersListFile.MaximumUsersCount.ToString, "名を越える登録はできません。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._UsersList.AddRange(Me._DefaultUsers)
        Catch ex As Exception
            MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定者定義ファイルを読み込めません。", "【未定義のエラー】", ex.Message), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Me._UsersList.AddRange(Me._DefaultUsers)
        End Try
        ' Keeps ComboUsers index-aligned with _UsersList, which the Ready and Result handlers
        ' index with UserIndexSelected.
        For Each user As ClassUser In Me._UsersList
            ComboUsers.Items.Add(user.ToString)
        Next
        ' As with measurements, at least one user must be present for index 0 to be valid.
        Me.UserIndexSelected = 0

        '---------------------------------------------------------------------------------
        '   録画モード選択
        '---------------------------------------------------------------------------------
        ComboMediaCaptureMode.Items.AddRange([Enum].GetNames(GetType(MediaCaptureMode)))
        ' Goes through the property, so both the field and the combo are set; the combo moving
        ' from -1 to 0 re-enters ComboMediaCaptureMode_SelectedIndexChanged with Manual, which
        ' enables the manual capture button.
        Me.MediaCaptureModeSelected = MediaCaptureMode.Manual

        '---------------------------------------------------------------------------------
        '   [ファイルを開く]の選択ダイアログ設定
        '---------------------------------------------------------------------------------
        Me.FolderBrowserDialog1.SelectedPath = $"{Me._ApplicationDataFolderPath}\Records"
        ' The Open dialog starts in the Records folder where saved sets are written, and it cannot
        ' create new folders.
        Me.FolderBrowserDialog1.ShowNewFolderButton = False

        '---------------------------------------------------------------------------------
        '   ログ書き込みスレッドを生成
        '---------------------------------------------------------------------------------
        Me._ErrorLogWriter = New ClassFileWriter
        ' First link of the writer chain: each writer's Started callback creates and starts the
        ' next one (error log, then communication log, then record file), and the last callback
        ' opens the device connection, so all three writers exist before any serial data is
        ' logged.
        Me._ErrorLogWriter.Start(AddressOf Me._ErrorLogWriter_Started)

    End Sub






#Region "ログ書き込みスレッドを初期化"

    Private Sub _ErrorLogWriter_Started()

        Me._CommunicationLogWriter = New ClassFileWriter
        Me._CommunicationLogWriter.Start(AddressOf _CommunicationLogWriter_Started)

    End Sub


    Private Sub _CommunicationLogWriter_Started()

        Me._RecordFileWriter = New ClassFileWriter
        Me._RecordFileWriter.Start(AddressOf _RecordFileWriter_Started)

    End Sub


    ''' <summary>
    ''' End of the chain; from here OutputCommunicationLog, OutputErrorLog and
    ''' _FormMeasure_FormClosed can use all three writers.
    ''' </summary>
    Private Sub _RecordFileWriter_Started()

        Me.StartCommunication()

    End Sub

#End Region

#Region "デバイス通信の開始"

    ''' <summary>
    ''' Asks for a port, opens it and starts the reader thread. Any failure resets the labels to the
    ''' disconnected look and shows the error, and cancelling the selector leaves _SerialPort
    ''' Nothing with nothing else done.
    ''' </summary>
    Private Sub StartCommunication()

        Dim selector As New FormSerialPortSelector("デバイスに接続")
        If selector.ShowDialog = DialogResult.OK Then
            Me._SerialPort = selector.SerialPort
        Else
            Me._SerialPort = Nothing
        End If
        selector.Dispose() : selector = Nothing

        If Me._SerialPort IsNot Nothing Then
            Try
                ' Open must succeed before the thread is built; if it throws, no thread is created
                ' and _SerialCommunicationThread keeps its previous value.
                Me._SerialPort.Open()
                Me._SerialCommunicationThread = New SerialCommunicationThread(Me._SerialPort)
                ' Registers the per-line receive callback and the abort callback; the abort
                ' callback clears the thread, closes the port and resets the labels.
                Me._SerialCommunicationThread.Start(AddressOf SerialCommunication_ReceiveCallback, AddressOf SerialCommunication_Aborted)
                LabelPortName.Text = Me._SerialPort.PortName
                ' Lime marks a live link; after this the receive callback alternates the colour on
                ' every line.
                LabelCommunicationStatus.BackColor = Color.Lime
                ' Opens the recent-records viewer on the first successful connection, or brings
                ' the existing one forward on a reconnection.
                If Me._FormRecordsSetsViewer Is Nothing Then
                    Me._FormRecordsSetsViewer = New FormRecordsSetsViewer("最近のレコード", Me._MeasurementsList, Me._UsersList)
                    Me._FormRecordsSetsViewer.MdiParent = Me
                    Me._FormRecordsSetsViewer.Show()
                Else
                    Me._FormRecordsSetsViewer.Activate()
                End If
            Catch ex As Exception
                Me.LabelPortName.Text = "未接続"
                Me.LabelCommunicationStatus.BackColor = Color.LightGray
                MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If

    End Sub

#End Region

#Region "デバイス通信の受信コールバック"

    ''' <summary>
    '''   デバイスから受信する。
    ''' </summary>
    ''' <param name="command"></param>
    Private Sub SerialCommunication_ReceiveCallback(command As Byte())

        ' Once closing has begun, incoming lines are neither parsed nor logged, so nothing new is
        ' queued to writers that are being stopped.
        If Me._ClosePending = True Then
            Exit Sub
        End If

        ' The indicator changes on every line, so a flicker shows data arriving: valid lines swap
        ' Lime and Green, rejected lines swap Red and DarkRed. A valid line after a bad one goes
        ' straight to Lime, because any colour other than Lime becomes Lime.
        If Me.OutputCommunicationLog("RECV", command) Then
            If Me.LabelCommunicationStatus.BackColor = Color.Lime Then
                Me.LabelCommunicationStatus.BackColor = Color.Green
            Else
                Me.LabelCommunicationStatus.BackColor = Color.Lime
            End If
        Else
            ' Rejected lines go to the error log with the raw bytes rendered as printable text
            ' plus bracketed hex.
            Me.OutputErrorLog("不正なコマンドを受信しました", command)
            If Me.LabelCommunicationStatus.BackColor = Color.Red Then
                Me.LabelCommunicationStatus.BackColor = Color.DarkRed
            Else
                Me.LabelCommunicationStatus.BackColor = Color.Red
            End If
        End If

    End Sub

    ''' <summary>
    ''' Parses one device line of the form time TAB adc TAB comment TAB grounding TAB flight TAB
    ''' height, ended by CR, LF or the end of the bytes, and returns False for a malformed line. For
    ''' a valid line it also acts on the comment and queues a CSV log row. Example: 1234 TAB 3ff TAB
    ''' Result TAB 210 TAB 450 TAB 35 CR LF gives time 1234, adc 0x3ff, comment Result, grounding
    ''' 210, flight 450 and height 35.
    ''' </summary>
    Private Function OutputCommunicationLog(type As String, command As Byte()) As Boolean

        Dim time_now As Date = Now
        Dim line As New StringBuilder
        Dim str_time As String = ""
        Dim str_adc As String = ""
        Dim str_comment As String = ""
        Dim str_ground As String = ""
        Dim str_flight As String = ""
        Dim str_height As String = ""
        ' Parsing starts in SamplingTime, so the line must begin with digits or a Tab; any other
        ' first byte rejects it.
        Dim status_now As LoggingStatus = LoggingStatus.SamplingTime
        Dim is_good_record As Boolean = True
        For Each B As Byte In command
            ' Convert.ToChar turns each byte into the character with the same code (0 to 255); no
            ' text decoding is applied.
            Dim C As Char = Convert.ToChar(B)
            Select Case status_now
                Case LoggingStatus.SamplingTime
                    ' Sampling time accepts decimal digits only; a CR or LF before the first Tab
                    ' rejects the line, while a line that is just digits with no terminator is
                    ' accepted.
                    If ("0"c <= C And C <= "9"c) Then
                        str_time &= C
                    ElseIf (C = ControlChars.Tab) Then
                        status_now = LoggingStatus.ADCValue
                    Else
                        is_good_record = False : Exit For
                    End If
                Case LoggingStatus.ADCValue
                    ' Only lowercase hex digits are accepted, so an uppercase A to F rejects the
                    ' line; CR or LF here ends a valid short line with no comment.
                    If ("0"c <= C And C <= "9"c) Or ("a"c <= C And C <= "f"c) Then
                        str_adc &= C
                    ElseIf (C = ControlChars.Tab) Then
                        status_now = LoggingStatus.Comment
                    ElseIf (C = ControlChars.Cr Or C = ControlChars.Lf) Then
                        Exit For
                    Else
                        is_good_record = False : Exit For
                    End If
                ' Unlike the other fields, the comment never rejects the line. Printable ASCII
                ' other than comma is kept, Tab moves on, and CR or LF ends the line. Every other
                ' byte is stored as two-digit lowercase hex in brackets: a comma becomes [2c] and
                ' byte 5 becomes [05].
                Case LoggingStatus.Comment
                    '---------------------------------------------------------------------------------
                    '   カンマは幅カンマ（0x2c,）を使用
                    '   prettyAllLogs.awkにて全角に置き換えられるが、CSVパース時点では未置き換えのため
                    '---------------------------------------------------------------------------------
                    If (32 <= B And B <= 126) And C <> ","c Then
                        str_comment &= C
                    ElseIf (C = ControlChars.Tab) Then
                        status_now = LoggingStatus.GroundingTime
                    ElseIf (C = ControlChars.Cr Or C = ControlChars.Lf) Then
                        Exit For
                    Else
                        str_comment &= $"[{Convert.ToString(B, 16).PadLeft(2, "0"c)}]"
                    End If
                ' Grounding and flight times accept digits only and must each be followed by a
                ' Tab, so CR or LF in either rejects the line; a line that reaches these fields
                ' must go on to the height field.
                Case LoggingStatus.GroundingTime
                    If ("0"c <= C And C <= "9"c) Then
                        str_ground &= C
                    ElseIf (C = ControlChars.Tab) Then
                        status_now = LoggingStatus.FlightTime
                    Else
                        is_good_record = False : Exit For
                    End If
                Case LoggingStatus.FlightTime
                    If ("0"c <= C And C <= "9"c) Then
                        str_flight &= C
                    ElseIf (C = ControlChars.Tab) Then
                        status_now = LoggingStatus.Height
                    Else
                        is_good_record = False : Exit For
                    End If
                ' Height is the last field: digits, then CR or LF or the end of the bytes. A
                ' further Tab rejects the line, and any bytes after the first CR or LF are
                ' ignored.
                Case LoggingStatus.Height
                    If ("0"c <= C And C <= "9"c) Then
                        str_height &= C
                    ElseIf (C = ControlChars.Cr Or C = ControlChars.Lf) Then
                        Exit For
                    Else
                        is_good_record = False : Exit For
                    End If
            End Select
        Next
        ' A "Result" line must carry the grounding and flight times, else it is rejected.
        If str_comment = "Result" And (str_ground = "" Or str_flight = "") Then is_good_record = False
        ' An empty byte array passes as a valid line with every field empty; it is logged and
        ' counted as valid but matches no comment action.
        If is_good_record Then

            Dim records As New List(Of String)
            records.Add(time_now.ToString("yyyy/MM/dd"))
            records.Add(time_now.ToString("HH:mm:ss"))
            records.Add(time_now.ToString("fff"))
            records.Add(str_time)
            ' The 0x prefix is added only when ADC digits exist, so an empty ADC column stays
            ' empty rather than reading 0x.
            records.Add(If(str_adc = "", str_adc, "0x" & str_adc))
            records.Add(str_comment)
            records.Add(str_ground)
            records.Add(str_flight)
            records.Add(str_height)

            ' Only the exact, case-sensitive comments Ready, Result and Finished trigger actions;
            ' any other comment is only logged.
            Select Case str_comment
                Case "Ready"
                    '---------------------------------------------------------------------------------
                    '   既にエントリーされている場合は測定をリセットする
                    '---------------------------------------------------------------------------------
                    If Me._FormMeasures.Count > 0 Then
                        ' Closing raises FormClosed, whose handler saves any records and removes
                        ' the window from _FormMeasures, so a repeated Ready starts a fresh set
                        ' instead of adding to the old one.
                        Me._FormMeasures.Last.Close()
                    End If

                    '---------------------------------------------------------------------------------
                    '   測定開始タイミングで録画を開始する
                    '---------------------------------------------------------------------------------
                    If Me.MediaCaptureModeSelected = MediaCaptureMode.Auto _
                        And Me._FormMediaRecording Is Nothing And Me._CameraDevice IsNot Nothing Then
                        ' Auto mode starts recording only if none is running and a camera has been
                        ' chosen; otherwise the measurement goes ahead without video.
                        Me._FormMediaRecording = New FormMediaRecording("録画中", Me._CameraDevice)
                        Me._FormMediaRecording.MdiParent = Me
                        Me._FormMediaRecording.Show()
                    End If
                    ' The user and measurement come from the current selections; both indexes must
                    ' be valid for their lists, or the indexer throws ArgumentOutOfRangeException.
                    Dim form_measure As New FormMeasure("測定中", Now, Me._UsersList(Me.UserIndexSelected), Me._MeasurementsList(Me.MeasurementIndexSelected))
                    ' The close handler is attached with AddHandler rather than WithEvents,
                    ' because each measurement window is a separate instance held in the list.
                    AddHandler form_measure.FormClosed, AddressOf _FormMeasure_FormClosed
                    form_measure.MdiParent = Me
                    Me._FormMeasures.Add(form_measure)
                    form_measure.Show()

                ' A Result with no open window starts one first, so results still get recorded
                ' when the Ready line was missed.
                Case "Result"
                    If Me._FormMeasures.Count = 0 Then
                        '---------------------------------------------------------------------------------
                        '   測定開始タイミングで録画を開始する
                        '   ※readyを検知出来ない場合に備えてここでも録画開始
                        '---------------------------------------------------------------------------------
                        If Me.MediaCaptureModeSelected = MediaCaptureMode.Auto _
                            And Me._FormMediaRecording Is Nothing And Me._CameraDevice IsNot Nothing Then
                            Me._FormMediaRecording = New FormMediaRecording("録画中", Me._CameraDevice)
                            Me._FormMediaRecording.MdiParent = Me
                            Me._FormMediaRecording.Show()
                        End If
                        Dim form_measure As New FormMeasure("測定中", Now, Me._UsersList(Me.UserIndexSelected), Me._MeasurementsList(Me.MeasurementIndexSelected))
                        AddHandler form_measure.FormClosed, AddressOf _FormMeasure_FormClosed
                        form_measure.MdiParent = Me
                        Me._FormMeasures.Add(form_measure)
                        form_measure.Show()
                    End If
                    ' The grounding and flight digits are read as decimal integers.
                    Dim record As New ClassRecord(time_now, Convert.ToInt32(str_ground), Convert.ToInt32(str_flight))
                    Me._FormMeasures.Last.Activate()
                    Me._FormMeasures.Last.Entry(record)

                ' Finished closes the current window, which saves its set through
                ' _FormMeasure_FormClosed; with no window open it does nothing.
                Case "Finished"
                    If Me._FormMeasures.Count > 0 Then
                        Me._FormMeasures.Last.Close()
                    End If
            End Select

            ' Every field, the last one included, is followed by a comma, so a row ends like
            ' ...,210,450,35, then CRLF, with an empty trailing column.
            For Each buffer As String In records
                line.Append(buffer)
                line.Append(",")
            Next
            line.Append(vbCrLf)
            ' RecordTime is the same instant used for the row's date, time and millisecond
            ' columns, so the row and the record it travels in agree.
            Dim log_record As New ClassLogFileRecord With {
                                            .FileNamePrefix = "ReboundJump",
                                            .DirectoryName = Me._ApplicationDataFolderPath & "\Log",
                                            .RecordTime = time_now,
                                            .FileNameFormat = "yyyyMMdd_HH",
                                            .FileExt = ".csv",
                                            .FileCountMax = 1440,
                                            .RecordTitle = "",
                                            .RecordString = line.ToString
            }
            ' The row is handed to the communication log writer together with a completion
            ' callback that receives any exception from the write.
            Me._CommunicationLogWriter.Write(log_record, AddressOf Me._CommunicationLogWriter_Written)
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub _CommunicationLogWriter_Written(ex As Exception)

        If Me._ClosePending = True Then
        End If

    End Sub

    ''' <summary>
    ''' Error row: date, time, milliseconds and message, each followed by a comma, sent to the
    ''' separate error log writer under its own file prefix.
    ''' </summary>
    Private Sub OutputErrorLog(message As String)

        Dim time_now As Date = Now
        Dim line As New StringBuilder

        Dim records As New List(Of String)
        records.Add(time_now.ToString("yyyy/MM/dd"))
        records.Add(time_now.ToString("HH:mm:ss"))
        records.Add(time_now.ToString("fff"))
        records.Add(message)

        For Each buffer As String In records
            line.Append(buffer)
            line.Append(",")
        Next
        line.Append(vbCrLf)
        Dim log_record As New ClassLogFileRecord With {
                                            .FileNamePrefix = "ReboundJump_Error",
                                            .DirectoryName = Me._ApplicationDataFolderPath & "\Log",
                                            .RecordTime = time_now,
                                            .FileNameFormat = "yyyyMMdd_HH",
                                            .FileExt = ".csv",
                                            .FileCountMax = 1440,
                                            .RecordTitle = "",
                                            .RecordString = line.ToString
        }
        Me._ErrorLogWriter.Write(log_record, AddressOf Me._ErrorLogWriter_Written)

    End Sub

    ''' <summary>
    ''' Overload that adds the offending bytes as a fifth column, rendered like the comment field:
    ''' printable ASCII except comma is kept as is, and everything else becomes bracketed two-digit
    ''' hex. Example: 12 TAB X CR becomes 12[09]X[0d].
    ''' </summary>
    Private Sub OutputErrorLog(message As String, command As Byte())

        Dim time_now As Date = Now
        Dim line As New StringBuilder
        Dim hex_string As String = ""
        For Each B As Byte In command
            Dim C As Char = Convert.ToChar(B)
            '---------------------------------------------------------------------------------
            '   カンマは幅カンマ（0x2c,）を使用
            '   prettyAllLogs.awkにて全角に置き換えられるが、CSVパース時点では未置き換えのため
            '---------------------------------------------------------------------------------
            If (32 <= B And B <= 126) And C <> ","c Then
                hex_string &= C
            Else
                hex_string &= $"[{Convert.ToString(B, 16).PadLeft(2, "0"c)}]"
            End If
        Next

        Dim records As New List(Of String)
        records.Add(time_now.ToString("yyyy/MM/dd"))
        records.Add(time_now.ToString("HH:mm:ss"))
        records.Add(time_now.ToString("fff"))
        records.Add(message)
        records.Add(hex_string)

        For Each buffer As String In records
            line.Append(buffer)
            line.Append(",")
        Next
        line.Append(vbCrLf)
        Dim log_record As New ClassLogFileRecord With {
                                        .FileNamePrefix = "ReboundJump_Error",
                                        .DirectoryName = Me._ApplicationDataFolderPath & "\Log",
                                        .RecordTime = time_now,
                                        .FileNameFormat = "yyyyMMdd_HH",
                                        .FileExt = ".csv",
                                        .FileCountMax = 1440,
                                        .RecordTitle = "",
                                        .RecordString = line.ToString
    }
        Me._ErrorLogWriter.Write(log_record, AddressOf Me._ErrorLogWriter_Written)

    End Sub


    Private Sub _ErrorLogWriter_Written(ex As Exception)

        If Me._ClosePending = True Then
        End If

    End Sub

#End Region

#Region "メニュー"

#Region "ファイル"


    ''' <summary>
    ''' Opens a chosen records folder in a new FormRecordsSetsViewer2 and loads it through a modal
    ''' loader; the viewer is closed again unless the loader returns OK. Double-clicks in that
    ''' viewer open single sets through the same handler the recent-records viewer uses.
    ''' </summary>
    Private Sub MenuFileOpen_Click(sender As Object, e As EventArgs) Handles MenuFileOpen.Click

        If Me.FolderBrowserDialog1.ShowDialog = DialogResult.OK Then

            Dim dir_info As New IO.DirectoryInfo(Me.FolderBrowserDialog1.SelectedPath)

            Dim form_viewer As New FormRecordsSetsViewer2(dir_info.FullName)
            AddHandler form_viewer.RecordsSet_DoubleClicked, AddressOf _FormRecordsSetsViewer_RecordsSet_DoubleClicked
            form_viewer.MdiParent = Me
            form_viewer.Show()

            Dim form_loader As New FormRecordsSetsLoader("レコードを読み込んでいます", dir_info.FullName, form_viewer)
            If form_loader.ShowDialog <> DialogResult.OK Then
                form_viewer.Close()
            End If
            form_loader.Dispose()
        End If

    End Sub


    ''' <summary>
    ''' Only file drops are accepted; any other data keeps the default no-drop effect.
    ''' </summary>
    Private Sub FormMain_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If

    End Sub

    ''' <summary>
    ''' Each dropped path is handled on its own. A folder opens a viewer and loader as in
    ''' MenuFileOpen_Click, and a file is read as UTF-8 and parsed into one records set. Paths that
    ''' are neither are skipped, and a file that cannot be read or parsed opens nothing.
    ''' </summary>
    Private Sub FormMain_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop

        Dim names() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        For Each FileName As String In names

            Dim dir As New IO.DirectoryInfo(FileName)
            If dir.Exists Then

                Dim form_viewer As New FormRecordsSetsViewer2(dir.FullName)
                AddHandler form_viewer.RecordsSet_DoubleClicked, AddressOf _FormRecordsSetsViewer_RecordsSet_DoubleClicked
                form_viewer.MdiParent = Me
                form_viewer.Show()

                Dim form_loader As New FormRecordsSetsLoader("レコードを読み込んでいます", dir.FullName, form_viewer)
                If form_loader.ShowDialog <> DialogResult.OK Then
                    form_viewer.Close()
                End If
                form_loader.Dispose()
            Else
                Dim file As New IO.FileInfo(FileName)
                If file.Exists Then
                    Try
                        Using sr As New IO.StreamReader(file.FullName, Encoding.UTF8)
                            Dim contents As String = sr.ReadToEnd
                            Dim record_set As New ClassRecordsSet(contents) With {
                                .FileName = file.FullName
                            }
                            Dim form_viewer As New FormRecordsSetViewer(record_set)
                            form_viewer.MdiParent = Me
                            form_viewer.Show()
                        End Using
                    Catch ex As Exception
                    End Try
                End If
            End If

        Next

    End Sub

#End Region

#Region "ツール/デバイスに接続"

    ''' <summary>
    ''' Connects only when there is no reader thread or it has stopped, so a click while a link is
    ''' busy is ignored.
    ''' </summary>
    Private Sub MenuConnect_Click(sender As Object, e As EventArgs) Handles MenuConnect.Click

        If Me._SerialCommunicationThread Is Nothing OrElse
            Me._SerialCommunicationThread.IsBusy = False Then
            Me.StartCommunication()
        End If

    End Sub


    ''' <summary>
    ''' Clicking the status label stops a busy link or, when there is none, starts a new connection.
    ''' </summary>
    Private Sub LabelCommunicationStatus_Click(sender As Object, e As EventArgs) Handles LabelCommunicationStatus.Click
        If Me._SerialCommunicationThread IsNot Nothing AndAlso Me._SerialCommunicationThread.IsBusy = True Then
            Me._SerialCommunicationThread.Stop()
        Else
            Me.StartCommunication()
        End If
    End Sub


    ''' <summary>
    ''' Same toggle as the status label, triggered from the port name label.
    ''' </summary>
    Private Sub LabelPortName_Click(sender As Object, e As EventArgs) Handles LabelPortName.Click
        If Me._SerialCommunicationThread IsNot Nothing AndAlso Me._SerialCommunicationThread.IsBusy = True Then
            Me._SerialCommunicationThread.Stop()
        Else
            Me.StartCommunication()
        End If
    End Sub

#End Region

#Region "ツール/測定種目リストの選択"
    ''' <summary>
    ''' At most one measurement selector exists at a time: a repeated click brings the open one
    ''' forward, and its Closed handler clears the field so the next click creates a new one.
    ''' </summary>
    Private Sub MenuMeasurements_Click(sender As Object, e As EventArgs) Handles ButtonMeasurements.Click, MenuMeasurements.Click

        If Me._FormMeasurementSelector IsNot Nothing Then
            Me._FormMeasurementSelector.Activate()
            Exit Sub
        End If

        Me._FormMeasurementSelector = New FormListItemSelector("測定種目の選択", Me._MeasurementsList, Me.MeasurementIndexSelected, False)
        Me._FormMeasurementSelector.MdiParent = Me
        Me._FormMeasurementSelector.Show()

    End Sub


    ''' <summary>
    ''' The setter also sets the combo's SelectedIndex. The combo's change event calls this setter
    ''' again with the same value, and because an unchanged SelectedIndex raises no event, the cycle
    ''' stops after one round.
    ''' </summary>
    Private Property MeasurementIndexSelected As Integer
        Set(value As Integer)
            Me._MeasurementIndexSelected = value
            Me.ComboMeasurements.SelectedIndex = value
        End Set
        Get
            Return Me._MeasurementIndexSelected
        End Get
    End Property

    ''' <summary>
    ''' Combo changes are pushed to an open selector, and selector changes arrive through
    ''' _FormMeasurementSelector_SelectedIndexChanged, so both views stay on the same index.
    ''' </summary>
    Private Sub ComboMeasurements_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboMeasurements.SelectedIndexChanged

        Me.MeasurementIndexSelected = ComboMeasurements.SelectedIndex
        If Me._FormMeasurementSelector IsNot Nothing Then
            Me._FormMeasurementSelector.IndexSelected = Me.MeasurementIndexSelected
        End If

    End Sub


    Private Sub _FormMeasurementSelector_SelectedIndexChanged(index_selected As Integer) Handles _FormMeasurementSelector.SelectedIndexChanged

        Me.MeasurementIndexSelected = index_selected

    End Sub

    ''' <summary>
    ''' Dispose and clearing the field run on each close, so the single-instance check in
    ''' MenuMeasurements_Click opens a fresh selector next time.
    ''' </summary>
    Private Sub _FormMeasurementSelector_Closed(sender As Object, e As EventArgs) Handles _FormMeasurementSelector.Closed

        Try
            Me._FormMeasurementSelector.Dispose()
            Me._FormMeasurementSelector = Nothing
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Only when the modal editor returns OK are the in-memory list replaced, the combo rebuilt, an
    ''' open selector refreshed and the settings file rewritten. If the save fails, the new list
    ''' stays in memory for this run.
    ''' </summary>
    Private Sub MenuMeasurementsListEditor_Click(sender As Object, e As EventArgs) Handles MenuMeasurementsListEditor.Click

        Dim editor As New FormMeasurementsListEditor("測定種目の登録", Me._MeasurementsList)
        If editor.ShowDialog = DialogResult.OK Then

            Me._MeasurementsList.Clear()
            Me._MeasurementsList.AddRange(editor.MeasurementsListConfirmed)

            ' The index is reset to 0 afterwards because the old position may not exist in the
            ' edited list.
            ComboMeasurements.Items.Clear()
            For Each measurement As ClassMeasurement In Me._MeasurementsList
                ComboMeasurements.Items.Add(measurement.ToString)
            Next
            Me.MeasurementIndexSelected = 0

            If Me._FormMeasurementSelector IsNot Nothing Then
                ' An open selector gets the new list and index, so it no longer points into the
                ' old entries.
                Me._FormMeasurementSelector.ChangeList(Me._MeasurementsList, Me.MeasurementIndexSelected)
            End If

            Try
                Dim measurements_list_file As New ClassMeasurementsListFile()
                measurements_list_file.SaveAs($"{_ApplicationDataFolderPath}\Settings\measurements.csv", Me._MeasurementsList)
            Catch ex As Exception
                MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定種目定義ファイルの保存に失敗しました。", "他のアプリケーションで開いている場合は閉じてから", "やり直してください。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If
        editor.Dispose() : editor = Nothing

    End Sub
#End Region

#Region "ツール/測定者の選択"

    ''' <summary>
    ''' Single-instance user selector, handled the same way as the measurement selector.
    ''' </summary>
    Private Sub MenuUsers_Click(sender As Object, e As EventArgs) Handles ButtonUsers.Click, MenuUsers.Click

        If Me._FormUserSelector IsNot Nothing Then
            Me._FormUserSelector.Activate()
            Exit Sub
        End If

        Me._FormUserSelector = New FormListItemSelector("測定者の選択", Me._UsersList, Me.UserIndexSelected, False)
        Me._FormUserSelector.MdiParent = Me
        Me._FormUserSelector.Show()

    End Sub


    ''' <summary>
    ''' Same setter-and-combo round trip as MeasurementIndexSelected; the cycle ends because an
    ''' unchanged SelectedIndex raises no event.
    ''' </summary>
    Private Property UserIndexSelected As Integer
        Set(value As Integer)
            Me._UserIndexSelected = value
            Me.ComboUsers.SelectedIndex = value
        End Set
        Get
            Return Me._UserIndexSelected
        End Get
    End Property

    ''' <summary>
    ''' Keeps an open user selector on the same index as the combo.
    ''' </summary>
    Private Sub ComboUser_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboUsers.SelectedIndexChanged

        Me.UserIndexSelected = ComboUsers.SelectedIndex
        If Me._FormUserSelector IsNot Nothing Then
            Me._FormUserSelector.IndexSelected = Me.UserIndexSelected
        End If

    End Sub

    Private Sub _FormUserSelector_SelectedIndexChanged(index_selected As Integer) Handles _FormUserSelector.SelectedIndexChanged

        Me.UserIndexSelected = index_selected

    End Sub

    Private Sub _FormUserSelector_Closed(sender As Object, e As EventArgs) Handles _FormUserSelector.Closed

        Try
            Me._FormUserSelector.Dispose()
            Me._FormUserSelector = Nothing
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same replace, rebuild, refresh and save sequence as the measurement editor, applied to
    ''' _UsersList and users.csv.
    ''' </summary>
    Private Sub MenuUsersListEditor_Click(sender As Object, e As EventArgs) Handles MenuUsersListEditor.Click

        Dim editor As New FormUsersListEditor("測定者の登録", Me._UsersList)
        If editor.ShowDialog = DialogResult.OK Then
            Me._UsersList.Clear()
            Me._UsersList.AddRange(editor.UsersListConfirmed)
            Me.ComboUsers.Items.Clear()
            For Each user As ClassUser In Me._UsersList
                ComboUsers.Items.Add(user.ToString)
            Next
            Me.UserIndexSelected = 0

            If Me._FormUserSelector IsNot Nothing Then
                Me._FormUserSelector.ChangeList(Me._UsersList, Me.UserIndexSelected)
            End If

            Try
                Dim users_list_file As New ClassUsersListFile()
                users_list_file.SaveAs($"{_ApplicationDataFolderPath}\Settings\users.csv", Me._UsersList)
            Catch ex As Exception
                MessageBox.Show(String.Format("{1}{0}{2}{0}{3}", vbCrLf, "測定者定義ファイルの保存に失敗しました。", "他のアプリケーションで開いている場合は閉じてから", "やり直してください。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        End If
        editor.Dispose() : editor = Nothing

    End Sub
#End Region

#Region "ツール/ビデオモード"
    ''' <summary>
    ''' The enum value is used directly as the combo index (Manual 0, Auto 1), so the property and
    ''' the combo stay in step.
    ''' </summary>
    Private Property MediaCaptureModeSelected As MediaCaptureMode
        Set(value As MediaCaptureMode)
            Me._MediaCaptureModeSelected = value
            Me.ComboMediaCaptureMode.SelectedIndex = value
        End Set
        Get
            Return Me._MediaCaptureModeSelected
        End Get
    End Property

    ''' <summary>
    ''' Switching to Auto needs a camera. If none is set, the camera dialog is shown, and if the
    ''' user still picks none the combo is put back to Manual, which re-enters this handler and
    ''' re-enables the manual button. In Auto with a camera the manual button is disabled, since
    ''' recording then starts from device Ready or Result lines.
    ''' </summary>
    Private Sub ComboMediaCaptureMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboMediaCaptureMode.SelectedIndexChanged

        Me.MediaCaptureModeSelected = CType(ComboMediaCaptureMode.SelectedIndex, MediaCaptureMode)
        Select Case Me.MediaCaptureModeSelected
            Case MediaCaptureMode.Manual
                '---------------------------------------------------------------------------------
                '   マニュアルのボタンを押せるようにする
                '---------------------------------------------------------------------------------
                Me.ButtonStartCaptureMovie.Enabled = True
            Case Else
                If Me._CameraDevice Is Nothing Then
                    '---------------------------------------------------------------------------------
                    '   録画オートモードにしたときカメラが未設定であればカメラの設定を表示する
                    '---------------------------------------------------------------------------------
                    Me._FormCameraDeviceSelector = New FormCameraSettings("カメラの調整", Me._CameraDevice)
                    ' The dialog is modal and disposed right after, so _FormCameraDeviceSelector
                    ' is non-Nothing only while it is open.
                    If Me._FormCameraDeviceSelector.ShowDialog = DialogResult.OK Then
                        Me._CameraDevice = Me._FormCameraDeviceSelector.CameraSelected
                    End If
                    Me._FormCameraDeviceSelector.Dispose()
                    Me._FormCameraDeviceSelector = Nothing

                    If Me._CameraDevice Is Nothing Then
                        '---------------------------------------------------------------------------------
                        '   カメラが未設定のまま
                        '---------------------------------------------------------------------------------
                        '   元に戻す
                        '---------------------------------------------------------------------------------
                        ComboMediaCaptureMode.SelectedIndex = MediaCaptureMode.Manual
                        '---------------------------------------------------------------------------------
                        '   マニュアルのボタンを押せれば、カメラ調整が出来る
                        '---------------------------------------------------------------------------------
                        Me.ButtonStartCaptureMovie.Enabled = True
                    Else
                        '---------------------------------------------------------------------------------
                        '   カメラが設定されればマニュアルのボタンは押せなくなる
                        '---------------------------------------------------------------------------------
                        Me.ButtonStartCaptureMovie.Enabled = False
                    End If

                Else
                    '---------------------------------------------------------------------------------
                    '   録画オートモードにしたときカメラが設定済みであればカメラの設定は表示しない
                    '---------------------------------------------------------------------------------
                    '   マニュアルのボタンを押せなくする
                    '---------------------------------------------------------------------------------
                    Me.ButtonStartCaptureMovie.Enabled = False
                End If
        End Select
    End Sub
#End Region

#Region "ツール/録画開始"
    ''' <summary>
    ''' Manual recording: prompts for a camera when none is set, and opens the recording window only
    ''' if a camera is then available. The button stays disabled until the recording window closes.
    ''' </summary>
    Private Sub ButtonStartCaptureMovie_Click(sender As Object, e As EventArgs) Handles ButtonStartCaptureMovie.Click

        If Me._FormMediaRecording Is Nothing Then
            If Me._CameraDevice Is Nothing Then
                '---------------------------------------------------------------------------------
                '   カメラが未設定
                '---------------------------------------------------------------------------------
                Me._FormCameraDeviceSelector = New FormCameraSettings("カメラの調整", Me._CameraDevice)
                If Me._FormCameraDeviceSelector.ShowDialog = DialogResult.OK Then
                    Me._CameraDevice = Me._FormCameraDeviceSelector.CameraSelected
                End If
                Me._FormCameraDeviceSelector.Dispose()
                Me._FormCameraDeviceSelector = Nothing
            End If
            If Me._CameraDevice IsNot Nothing Then
                '---------------------------------------------------------------------------------
                '   カメラが設定された
                '---------------------------------------------------------------------------------
                Me._FormMediaRecording = New FormMediaRecording("録画中", Me._CameraDevice)
                Me._FormMediaRecording.MdiParent = Me
                Me._FormMediaRecording.Show()
                '---------------------------------------------------------------------------------
                '   録画中に何度も押せないようにする
                '---------------------------------------------------------------------------------
                Me.ButtonStartCaptureMovie.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Status is read before Dispose. The field is cleared and the button state restored before any
    ''' warning is shown, so the state is settled by the time the modal message appears.
    ''' </summary>
    Private Sub _FormMediaRecording_Closed(sender As Object, e As EventArgs) Handles _FormMediaRecording.Closed
        Dim message As String = ""
        Select Case Me._FormMediaRecording.Status
            Case FormMediaRecording.RecordingStatus.FaildToStart
                message = "録画を開始できませんでした"
            Case FormMediaRecording.RecordingStatus.FailedToStop
                message = "動画の保存に失敗しました"
            Case FormMediaRecording.RecordingStatus.Completed
            Case FormMediaRecording.RecordingStatus.Cancelled
        End Select

        Me._FormMediaRecording.Dispose()
        Me._FormMediaRecording = Nothing

        ' In Auto mode the button stays disabled, since recordings there are started by device
        ' lines.
        If Me.MediaCaptureModeSelected = MediaCaptureMode.Manual Then
            '---------------------------------------------------------------------------------
            '   ユーザーによる録画を行っていた場合、録画が終了したらボタンを押せるようにする
            '---------------------------------------------------------------------------------
            Me.ButtonStartCaptureMovie.Enabled = True
        End If

        If Not String.IsNullOrEmpty(message) Then
            MessageBox.Show(message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

#End Region

#Region "ツール/カメラの設定"
    ''' <summary>
    ''' The camera can be changed only while nothing is recording; a cancelled dialog keeps the
    ''' previous camera.
    ''' </summary>
    Private Sub ButtonCameraApplication_Click(sender As Object, e As EventArgs) Handles ButtonCameraApplication.Click
        '---------------------------------------------------------------------------------
        '   カメラの調整
        '---------------------------------------------------------------------------------
        If Me._FormMediaRecording Is Nothing Then
            Dim form As New FormCameraSettings("カメラの調整", Me._CameraDevice)
            If form.ShowDialog = DialogResult.OK Then
                Me._CameraDevice = form.CameraSelected
            End If
            form.Dispose()
            form = Nothing
        End If
    End Sub

#End Region

#Region "ウィンドウ/整列"
    Private Sub MenuWindowAlign_Click(sender As Object, e As EventArgs) Handles MenuWindowAlign.Click

        Me.LayoutMdi(MdiLayout.Cascade)

    End Sub

#End Region

#Region "バージョン情報"

    Private Sub MenuVersion_Click(sender As Object, e As EventArgs) Handles MenuVersion.Click

        Dim form_about As New FormAbout()
        form_about.ShowDialog()
        form_about.Dispose()

    End Sub

#End Region

    Private Sub MenuExit_Click(sender As Object, e As EventArgs) Handles MenuExit.Click

        Me.Close()

    End Sub

#End Region

#Region "測定イベントフォーム"

    ''' <summary>
    ''' Saves a finished measurement. A window with at least one record gets a path built from the
    ''' set's own time, measurement and user, is shown in the recent-records viewer, and is written
    ''' through the record file writer; any running recording is stopped with the set's media name.
    ''' A window with no records saves nothing, and any recording window is just closed.
    ''' </summary>
    Private Sub _FormMeasure_FormClosed(sender As Object, e As FormClosedEventArgs)

        Dim form_measure As FormMeasure = CType(sender, FormMeasure)
        If form_measure.RecordsSet.Records.Count > 0 Then
            Dim records_set As ClassRecordsSet = form_measure.RecordsSet
            ' Path pattern: Records, then a yyyyMMdd folder, then yyyyMMdd_HHmmss, the
            ' measurement's ToString text, UserID and UserName joined by underscores, plus .csv.
            ' The edit handlers below rebuild the same pattern, so the two must stay identical for
            ' renames to work.
            Dim file_name As String = $"{_ApplicationDataFolderPath}\Records\{records_set.Time.ToString("yyyyMMdd")}\{records_set.Time.ToString("yyyyMMdd_HHmmss")}_{records_set.Measurement}_{records_set.User.UserID}_{records_set.User.UserName}.csv"
            records_set.FileName = file_name
            If Me._FormMediaRecording IsNot Nothing Then
                Me._FormMediaRecording.StopRecording(records_set.MediaFileName)
            End If
            If Me._FormRecordsSetsViewer Is Nothing Then
                Me._FormRecordsSetsViewer = New FormRecordsSetsViewer("最近のレコード", Me._MeasurementsList, Me._UsersList)
                Me._FormRecordsSetsViewer.MdiParent = Me
                Me._FormRecordsSetsViewer.Show()
            Else
                Me._FormRecordsSetsViewer.Activate()
            End If
            Me._FormRecordsSetsViewer.Entry(records_set, True)
            Dim text_file As New ClassTextFile With {
                    .FileName = file_name,
                    .Contents = form_measure.RecordsSet.ToString
            }
            ' The save is queued to the record file writer; _RecordFileWriter_Written reports any
            ' failure in a message box.
            Me._RecordFileWriter.Write(
                                    New List(Of ClassFileWriter.I_WRITE_DATA) From {text_file},
                                    AddressOf _RecordFileWriter_Written
            )
        Else
            If Me._FormMediaRecording IsNot Nothing Then
                Me._FormMediaRecording.Close()
            End If
        End If

        ' Removal and disposal happen for each closed window, with or without records, so
        ' _FormMeasures.Last refers to a window that is still open.
        Try
            Me._FormMeasures.Remove(form_measure)
            form_measure.Dispose()
        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "レコードビュワーイベントハンドラ"
    ''' <summary>
    ''' Deletes the data file and the media file of each selected set. Each deletion is attempted
    ''' separately, so a failure on one file does not stop the other file or the remaining sets.
    ''' </summary>
    Private Sub _FormRecordsSetsViewer_ButtonDeleteRecordsClicked(records_sets As List(Of ClassRecordsSet)) Handles _FormRecordsSetsViewer.ButtonDeleteRecordsClicked

        For Each record_set In records_sets
            Dim data_file_name As String = record_set.FileName
            Dim media_file_name As String = record_set.MediaFileName
            '---------------------------------------------------------------------------------
            '   データファイル
            '---------------------------------------------------------------------------------
            Try
                Dim file As New IO.FileInfo(data_file_name)
                If file.Exists Then
                    file.Delete()
                End If
            Catch ex As Exception
            End Try

            '---------------------------------------------------------------------------------
            '   メディアファイル
            '---------------------------------------------------------------------------------
            Try
                Dim media_file As New IO.FileInfo(media_file_name)
                If media_file.Exists Then
                    media_file.Delete()
                End If
            Catch ex As Exception
            End Try
        Next

    End Sub


    ''' <summary>
    ''' Changes the measurement of each selected set. The set is updated in memory at once, and if
    ''' the rebuilt file name differs, the contents are written under the new name first. Only after
    ''' that write succeeds are FileName switched, the old data file deleted, and the media file
    ''' copied to the set's MediaFileName and removed. If the write fails, the set keeps its old
    ''' FileName but already carries the new measurement.
    ''' </summary>
    Private Sub _FormRecordsSetsViewer_ButtonEditRecordsMeasurementClicked(records_sets As List(Of ClassRecordsSet), new_measurement As ClassMeasurement) Handles _FormRecordsSetsViewer.ButtonEditRecordsMeasurementClicked

        For Each record_set In records_sets
            Dim data_file_name As String = record_set.FileName
            Dim media_file_name As String = record_set.MediaFileName

            record_set.Measurement = new_measurement
            Dim file_name As String = $"{_ApplicationDataFolderPath}\Records\{record_set.Time.ToString("yyyyMMdd")}\{record_set.Time.ToString("yyyyMMdd_HHmmss")}_{record_set.Measurement}_{record_set.User.UserID}_{record_set.User.UserName}.csv"
            '---------------------------------------------------------------------------------
            '   新しいファイル名がこれまでのファイル名と異なっているならリネームする
            '---------------------------------------------------------------------------------
            If file_name <> data_file_name Then
                Dim text_file As New ClassTextFile With {
                        .FileName = file_name,
                        .Contents = record_set.ToString
                }
                Me._RecordFileWriter.Write(
                                        New List(Of ClassFileWriter.I_WRITE_DATA) From {text_file},
                                        Sub(ex As Exception)
                                            ' data_file_name and media_file_name were captured
                                            ' before the change, so they still name the old files
                                            ' when this callback runs; each loop pass declares its
                                            ' own copies, so callbacks for different sets do not
                                            ' share them.
                                            If ex Is Nothing Then
                                                '---------------------------------------------------------------------------------
                                                '   測定種目が更新されたファイル名を保存する
                                                '---------------------------------------------------------------------------------
                                                record_set.FileName = file_name
                                                '---------------------------------------------------------------------------------
                                                '   古いファイルを削除する
                                                '---------------------------------------------------------------------------------
                                                Try
                                                    Dim file As New IO.FileInfo(data_file_name)
                                                    file.Delete()
                                                Catch ex1 As Exception
                                                End Try
                                                '---------------------------------------------------------------------------------
                                                '   移動
                                                '---------------------------------------------------------------------------------
                                                Try
                                                    ' Copy then delete acts as a move. CopyTo without
                                                    ' overwrite throws if the target already exists; the
                                                    ' delete is then skipped and the original stays
                                                    ' where it was.
                                                    Dim media_file As New IO.FileInfo(media_file_name)
                                                    If media_file.Exists Then
                                                        media_file.CopyTo(record_set.MediaFileName)
                                                        media_file.Delete()
                                                    End If
                                                Catch ex3 As Exception
                                                End Try
                                            Else
                                                MessageBox.Show("ファイルの保存に失敗しました", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            End If
                                        End Sub
                )
            End If
        Next

    End Sub


    ''' <summary>
    ''' Same flow as the measurement edit, driven by the user; the file name changes whenever the
    ''' UserID or UserName differs.
    ''' </summary>
    Private Sub _FormRecordsSetsViewer_ButtonEditRecordsUserClicked(records_sets As List(Of ClassRecordsSet), new_user As ClassUser) Handles _FormRecordsSetsViewer.ButtonEditRecordsUserClicked

        For Each record_set In records_sets
            Dim data_file_name As String = record_set.FileName
            Dim media_file_name As String = record_set.MediaFileName

            record_set.User = new_user
            Dim file_name As String = $"{_ApplicationDataFolderPath}\Records\{record_set.Time.ToString("yyyyMMdd")}\{record_set.Time.ToString("yyyyMMdd_HHmmss")}_{record_set.Measurement}_{record_set.User.UserID}_{record_set.User.UserName}.csv"
            '---------------------------------------------------------------------------------
            '   新しいファイル名がこれまでのファイル名と異なっているならリネームする
            '---------------------------------------------------------------------------------
            If file_name <> data_file_name Then
                Dim text_file As New ClassTextFile With {
                        .FileName = file_name,
                        .Contents = record_set.ToString
                }
                Me._RecordFileWriter.Write(
                                        New List(Of ClassFileWriter.I_WRITE_DATA) From {text_file},
                                        Sub(ex As Exception)
                                            If ex Is Nothing Then
                                                '---------------------------------------------------------------------------------
                                                '   測定者が更新されたファイル名を保存する
                                                '---------------------------------------------------------------------------------
                                                record_set.FileName = file_name
                                                '---------------------------------------------------------------------------------
                                                '   古いファイルを削除する
                                                '---------------------------------------------------------------------------------
                                                Try
                                                    Dim file As New IO.FileInfo(data_file_name)
                                                    file.Delete()
                                                Catch ex1 As Exception
                                                End Try
                                                '---------------------------------------------------------------------------------
                                                '   移動
                                                '---------------------------------------------------------------------------------
                                                Try
                                                    Dim media_file As New IO.FileInfo(media_file_name)
                                                    If media_file.Exists Then
                                                        media_file.CopyTo(record_set.MediaFileName)
                                                        media_file.Delete()
                                                    End If
                                                Catch ex3 As Exception
                                                End Try
                                            Else
                                                MessageBox.Show("ファイルの保存に失敗しました", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                            End If
                                        End Sub
                )

            End If
        Next

    End Sub


    ''' <summary>
    ''' Opens one set in its own viewer window; also used for double-clicks in viewers opened from
    ''' folders.
    ''' </summary>
    Private Sub _FormRecordsSetsViewer_RecordsSet_DoubleClicked(records_set As ClassRecordsSet) Handles _FormRecordsSetsViewer.RecordsSet_DoubleClicked

        Dim form_viewer As New FormRecordsSetViewer(records_set)
        form_viewer.MdiParent = Me
        form_viewer.Show()

    End Sub


    ''' <summary>
    ''' Clearing the field lets the next connection or saved set create a new recent-records viewer.
    ''' </summary>
    Private Sub _FormRecordsSetsViewer_Closed(sender As Object, e As EventArgs) Handles _FormRecordsSetsViewer.Closed
        Try
            If Me._FormUserSelector IsNot Nothing Then
                Me._FormUserSelector.Close()
            End If
            Me._FormRecordsSetsViewer.Dispose()
            Me._FormRecordsSetsViewer = Nothing
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared completion callback for new record files; only failures are shown.
    ''' </summary>
    Private Sub _RecordFileWriter_Written(ex As Exception)

        If ex IsNot Nothing Then
            MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub
#End Region

#Region "フォームを閉じる"
    ''' <summary>
    ''' Closing is cancelled and retried step by step: the serial thread is stopped first, then each
    ''' busy writer in turn (communication log, error log, record file). The abort callback and each
    ''' writer's stop callback call Close again, which comes back here to check the next worker, and
    ''' the window closes only once none is busy.
    ''' </summary>
    Private Sub FormMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Set before anything else, so data arriving during shutdown is ignored and the abort
        ' callback knows to resume closing.
        Me._ClosePending = True

        If Me._FormUserSelector IsNot Nothing Then
            Me._FormUserSelector.Close()
        End If
        If Me._SerialCommunicationThread IsNot Nothing AndAlso
            Me._SerialCommunicationThread.IsBusy = True Then
            Me._SerialCommunicationThread.Stop()
            e.Cancel = True
        ElseIf Me._CommunicationLogWriter.IsBusy = True Then
            Me._CommunicationLogWriter.Stop(AddressOf Me._CommunicationLogWriter_Completed)
            e.Cancel = True
        ElseIf Me._ErrorLogWriter.IsBusy = True Then
            Me._ErrorLogWriter.Stop(AddressOf Me._ErrorLogWriter_Completed)
            e.Cancel = True
        ElseIf Me._RecordFileWriter.IsBusy = True Then
            Me._RecordFileWriter.Stop(AddressOf _RecordFileWriter_Completed)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Runs when the reader thread reports that it has ended. Outside shutdown it shows any error;
    ''' in every case it releases the port and resets the labels, and during shutdown it continues
    ''' the close sequence.
    ''' </summary>
    Private Sub SerialCommunication_Aborted(ex As Exception)
        If Me._ClosePending = False Then
            If ex IsNot Nothing Then
                MessageBox.Show(ex.Message, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        ' Clearing the thread lets MenuConnect_Click and the label clicks start a new connection,
        ' and lets FormClosing move on to the writers.
        Me._SerialCommunicationThread = Nothing
        Try
            ' Close failures are ignored, so the labels below are still reset.
            Me._SerialPort.Close()
        Catch ex1 As Exception
        End Try

        Me.LabelPortName.Text = "未接続"
        Me.LabelCommunicationStatus.BackColor = Color.LightGray

        If Me._ClosePending Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each writer's stop completion re-enters FormClosing, which then checks the next busy worker.
    ''' </summary>
    Private Sub _CommunicationLogWriter_Completed()
        Me.Close()
    End Sub

    Private Sub _ErrorLogWriter_Completed()
        Me.Close()
    End Sub

    Private Sub _RecordFileWriter_Completed()
        Me.Close()
    End Sub

#End Region

#Region "デバッグ用"

    ''' <summary>
    ''' Debug-only simulation of device traffic, reachable only through the debug menu that the
    ''' constructor hides.
    ''' </summary>
    Private WithEvents _Timer1 As New Timer
    Private _Rand1 As New Random

    ''' <summary>
    ''' Mirrors the Ready branch of OutputCommunicationLog, adding a one-second pause after starting
    ''' a recording.
    ''' </summary>
    Private Sub DebugReady()
        If Me._FormMeasures.Count > 0 Then
            Me._FormMeasures.Last.Close()
        End If
        '---------------------------------------------------------------------------------
        '   測定開始タイミングで録画を開始する
        '---------------------------------------------------------------------------------
        If Me.MediaCaptureModeSelected = MediaCaptureMode.Auto _
            And Me._FormMediaRecording Is Nothing And Me._CameraDevice IsNot Nothing Then
            Me._FormMediaRecording = New FormMediaRecording("録画中", Me._CameraDevice)
            Me._FormMediaRecording.MdiParent = Me
            Me._FormMediaRecording.Show()
            System.Threading.Thread.Sleep(1000)
        End If
        Dim form_measure As New FormMeasure("測定中", Now, Me._UsersList(Me.UserIndexSelected), Me._MeasurementsList(Me._MeasurementIndexSelected))
        AddHandler form_measure.FormClosed, AddressOf _FormMeasure_FormClosed
        form_measure.MdiParent = Me
        Me._FormMeasures.Add(form_measure)
        form_measure.Show()
    End Sub

    ''' <summary>
    ''' Mirrors the Result branch, taking the times directly instead of parsing them from a line.
    ''' </summary>
    Private Sub DebugEntry(record_time As Date, grounding_time As Integer, flight_time As Integer)
        If Me._FormMeasures.Count = 0 Then
            '---------------------------------------------------------------------------------
            '   測定開始タイミングで録画を開始する
            '   ※readyを検知出来ない場合に備えてここでも録画開始
            '---------------------------------------------------------------------------------
            If Me.MediaCaptureModeSelected = MediaCaptureMode.Auto _
                And Me._FormMediaRecording Is Nothing And Me._CameraDevice IsNot Nothing Then
                Me._FormMediaRecording = New FormMediaRecording("録画中", Me._CameraDevice)
                Me._FormMediaRecording.MdiParent = Me
                Me._FormMediaRecording.Show()
                System.Threading.Thread.Sleep(1000)
            End If
            Dim form_measure As New FormMeasure("測定中", Now, Me._UsersList(Me.UserIndexSelected), Me._MeasurementsList(Me._MeasurementIndexSelected))
            AddHandler form_measure.FormClosed, AddressOf _FormMeasure_FormClosed
            form_measure.MdiParent = Me
            Me._FormMeasures.Add(form_measure)
            form_measure.Show()
        End If
        Dim record As New ClassRecord(record_time, grounding_time, flight_time)
        Me._FormMeasures.Last.Activate()
        Me._FormMeasures.Last.Entry(record)
    End Sub

    Private Sub DebugFinished()
        If Me._FormMeasures.Count > 0 Then
            Me._FormMeasures.Last.Close()
        End If
    End Sub

    Private Sub ReadyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadyToolStripMenuItem.Click
        DebugReady()
    End Sub


    Private Sub EntryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EntryToolStripMenuItem.Click

        ' Random test values: grounding 190 to 289 and flight 300 to 499, since Random.Next
        ' excludes its upper bound.
        Dim gt As Integer = 190 + Me._Rand1.Next(0, 100)
        Dim ft As Integer = 300 + Me._Rand1.Next(0, 200)
        Dim d As Date = Now
        DebugEntry(d, gt, ft)
    End Sub


    Private Sub FinishedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FinishedToolStripMenuItem.Click
        DebugFinished()
    End Sub

    ''' <summary>
    ''' Starts the simulation only when the box is checked and the timer is idle; the first run
    ''' comes after 1000 to 2999 ms.
    ''' </summary>
    Private Sub AutoToolStripMenuItem_CheckedChanged(sender As Object, e As EventArgs) Handles AutoToolStripMenuItem.CheckedChanged
        If Me.AutoToolStripMenuItem.Checked AndAlso Me._Timer1.Enabled = False Then
            Me._Timer1.Interval = Me._Rand1.Next(1000, 3000)
            Me._Timer1.Start()
        End If
    End Sub


    ''' <summary>
    ''' The timer is stopped for the whole run, so a long simulated set cannot overlap the next
    ''' tick. Each run makes 1 to 11 entries, each awaited for grounding plus flight milliseconds
    ''' (for example 200 + 400 = 600 ms). It then finishes the set after a one-second pause and,
    ''' while the box stays checked, schedules the next run 6000 to 6999 ms later.
    ''' </summary>
    Private Async Sub _Timer1_Tick(sender As Object, e As EventArgs) Handles _Timer1.Tick
        Me._Timer1.Stop()
        If Me.AutoToolStripMenuItem.Checked Then
            Me.DebugReady()
            Dim entry_count As Integer = Me._Rand1.Next(1, 12)
            For idx As Integer = 0 To entry_count - 1
                Dim gt As Integer = Me._Rand1.Next(180, 280)
                Dim ft As Integer = Me._Rand1.Next(300, 600)
                ' The delay runs off the UI thread, and the await resumes on the UI thread, so
                ' DebugEntry can work with the forms.
                Dim d As Date = Await Task.Run(Async Function() As Task(Of Date)
                                                   Await Task.Delay(gt + ft)
                                                   Return Now
                                               End Function)
                Me.DebugEntry(d, gt, ft)
            Next
            Threading.Thread.Sleep(1000)
            Me.DebugFinished()
        End If

        If Me.AutoToolStripMenuItem.Checked Then
            Me._Timer1.Interval = Me._Rand1.Next(6000, 7000)
            Me._Timer1.Start()
        End If
    End Sub

#End Region

End Class

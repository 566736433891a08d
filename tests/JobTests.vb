Imports System.Text

''' <summary>
''' One test for each job of the program, run through FormMain and the forms it opens.
''' </summary>
Public Class JobTests
    Inherits UiTest

    ''' <summary>
    ''' Builds a set of the given number of jumps at a fixed start time for user ID01, with record i
    ''' one second after the start and carrying 180+i and 400+i, so each jump can be told apart by
    ''' its numbers.
    ''' </summary>
    Private Shared Function SampleSet(jumps As Integer, Optional file_name As String = Nothing) As ClassRecordsSet
        Dim records_set As New ClassRecordsSet(New DateTime(2026, 1, 2, 3, 4, 5), New ClassUser("ID01", "UserName01"), New ClassMeasurement("リバウンドジャンプ")) With {.FileName = file_name}
        For i As Integer = 1 To jumps
            records_set.Records.Add(New ClassRecord(New DateTime(2026, 1, 2, 3, 4, 5).AddSeconds(i), 180 + i, 400 + i))
        Next
        Return records_set
    End Function

    ''' <summary>
    ''' On the first start the default lists are written out: six measurements and two users, each
    ''' user stored as "ID,Name," with a trailing comma and CRLF and shown in the combo as "ID
    ''' Name".
    ''' </summary>
    <Fact>
    Public Sub StartWritesTheDefaultListsAndReadsThemBack()
        Dim main As FormMain = StartMain()
        Assert.Equal(6, main.ComboMeasurements.Items.Count)
        Assert.Equal("ID01 UserName01", main.ComboUsers.Text)
        CloseMain(main)
        Assert.Equal("ID01,UserName01," & vbCrLf & "ID02,UserName02," & vbCrLf, File.ReadAllText(Path.Combine(DataFolder, "Settings", "users.csv")))

        ' Overwriting users.csv with a single user proves the list is read back from the file on
        ' the next start rather than rebuilt from the defaults.
        File.WriteAllText(Path.Combine(DataFolder, "Settings", "users.csv"), "A,Alice," & vbCrLf)
        main = StartMain()
        Assert.Equal(New String() {"A Alice"}, main.ComboUsers.Items.Cast(Of String).ToArray)
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' A live link shows the port name and a lime status, and opens the sessions viewer once; a
    ''' click on the port label ends the link and the label returns to "未接続".
    ''' </summary>
    <Fact>
    Public Sub ConnectsToThePortChosenAndAClickStopsTheLink()
        Using device As New PtyDevice
            Dim main As FormMain = StartMain(device.PortName)
            Assert.True(Pump(Function() main.LabelPortName.Text = device.PortName))
            Assert.Equal(Color.Lime, main.LabelCommunicationStatus.BackColor)
            Assert.Single(Application.OpenForms.OfType(Of FormRecordsSetsViewer))

            main.LabelPortName.PerformClick()
            Assert.True(Pump(Function() main.LabelPortName.Text = "未接続"))
            CloseMain(main)
        End Using
    End Sub

    <Fact>
    Public Sub LogsGoodLinesAndMalformedLinesApart()
        Using device As New PtyDevice
            Dim main As FormMain = StartMain(device.PortName)
            Assert.True(Pump(Function() main.LabelPortName.Text = device.PortName))
            ' Six tab-separated fields, the last three empty; the log line expected below writes
            ' the second field with a 0x prefix and keeps the empty fields as empty columns.
            device.Send("123" & vbTab & "ab" & vbTab & "Hello" & vbTab & vbTab & vbTab)
            ' The 2 right after the underscore matches the year in the normal log name, so the
            ' ReboundJump_Error_ file is never counted here.
            Assert.True(Pump(Function() FilesUnder("Log", "ReboundJump_2*.csv").Length = 1))
            ' "12x" does not have the field layout of a command, so it goes to the separate error
            ' log and the status turns red.
            device.Send("12x")
            Assert.True(Pump(Function() FilesUnder("Log", "ReboundJump_Error_*.csv").Length = 1))
            Assert.Equal(Color.Red, main.LabelCommunicationStatus.BackColor)
            CloseMain(main)

            Dim log As String = File.ReadAllText(FilesUnder("Log", "ReboundJump_2*.csv")(0))
            Assert.Matches("^\uFEFF?\d{4}/\d\d/\d\d,\d\d:\d\d:\d\d,\d{3},123,0xab,Hello,,,,\r\n$", log)
            ' The expected text shows the rejected line with its ending CR LF written as [0d][0a].
            Assert.Contains(",不正なコマンドを受信しました,12x[0d][0a],", File.ReadAllText(FilesUnder("Log", "ReboundJump_Error_*.csv")(0)))
        End Using
    End Sub

    <Fact>
    Public Sub ReadyResultsFinishedMakeASavedSession()
        Using device As New PtyDevice
            Dim main As FormMain = StartMain(device.PortName)
            Assert.True(Pump(Function() main.LabelPortName.Text = device.PortName))
            ' Ready opens a FormMeasure; each following Result adds one record to its set, and
            ' Finished saves the set and adds it to the sessions viewer.
            device.Send("1" & vbTab & "a" & vbTab & "Ready" & vbTab & "0" & vbTab & "0" & vbTab & "0")
            Assert.True(Pump(Function() Application.OpenForms.OfType(Of FormMeasure).Any))
            Dim measure As FormMeasure = Application.OpenForms.OfType(Of FormMeasure).Single
            device.Send("2" & vbTab & "b" & vbTab & "Result" & vbTab & "200" & vbTab & "500" & vbTab & "30")
            device.Send("3" & vbTab & "c" & vbTab & "Result" & vbTab & "210" & vbTab & "480" & vbTab & "28")
            Assert.True(Pump(Function() measure.RecordsSet.Records.Count = 2))
            device.Send("4" & vbTab & "d" & vbTab & "Finished" & vbTab & "0" & vbTab & "0" & vbTab & "0")
            Assert.True(Pump(Function() FilesUnder("Records", "*.csv").Length = 1))
            Dim viewer As FormRecordsSetsViewer = Application.OpenForms.OfType(Of FormRecordsSetsViewer).Single
            Assert.Equal(1, viewer.DataGridView1.Rows.Count)
            CloseMain(main)

            Dim saved As String = FilesUnder("Records", "*.csv")(0)
            ' Sessions are saved under Records in a folder named by the eight-digit date, and the
            ' file name is date_time_measurement_userID_userName.
            Assert.Matches("Records[\\/]\d{8}[\\/]\d{8}_\d{6}_リバウンドジャンプ_ID01_UserName01\.csv$", saved)
            Dim records_set As New ClassRecordsSet(File.ReadAllText(saved))
            ' The fifth field of each Result line (500, then 480) comes back as the flight time
            ' after a round trip through the saved text.
            Assert.Equal({500, 480}, records_set.Records.Select(Function(r) r.FlightTime_msec).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub ASetIsBrowsedTenJumpsAPage()
        ' With 23 jumps and pages of 10 rows, the view opens at the end, so its first row is jump
        ' 14 (23 − 10 + 1).
        Dim form As New FormRecordsSetViewer(SampleSet(23))
        form.Show()
        Dim view As ControlRecordsSetViewer = form.Controls.OfType(Of ControlRecordsSetViewer).Single
        Dim first_shown As Func(Of String) = Function() view.DataGridView1.Rows(0).HeaderCell.Value.ToString
        Assert.Equal("23", view.TextBox_Count.Text)
        Assert.Equal(10, view.DataGridView1.Rows.Count)
        Assert.Equal("14", first_shown())
        Assert.Equal(10, view.Chart1.Series("滞空時間").Points.Count)

        ' Trace of the paging: start shows 1; Next moves one row to 2; NextPage moves ten to 12;
        ' another NextPage would reach 22 but stops at 14, the last full page; PreviousPage gives
        ' 4, then stops at 1; Previous at 1 stays at 1; End returns to 14.
        view.ButtonScrollToStart.PerformClick()
        Assert.Equal("1", first_shown())
        ' The chart follows the rows shown, and its X value is the jump number counted from 1.
        Assert.Equal(1.0, view.Chart1.Series("滞空時間").Points(0).XValue)
        view.ButtonNext.PerformClick()
        Assert.Equal("2", first_shown())
        view.ButtonNextPage.PerformClick()
        Assert.Equal("12", first_shown())
        view.ButtonNextPage.PerformClick()
        Assert.Equal("14", first_shown())
        view.ButtonPreviousPage.PerformClick()
        Assert.Equal("4", first_shown())
        view.ButtonPreviousPage.PerformClick()
        Assert.Equal("1", first_shown())
        view.ButtonPrevious.PerformClick()
        Assert.Equal("1", first_shown())
        view.ButtonScrollToEnd.PerformClick()
        Assert.Equal("14", first_shown())
        form.Close()
    End Sub

    ''' <summary>
    ''' Feeds lines straight to FormMain's receive callback without a serial port; "|" stands for a
    ''' tab so that the lines stay readable, and each line gets CR LF appended.
    ''' </summary>
    Private Shared Sub Receive(main As FormMain, ParamArray lines As String())
        For Each line As String In lines
            Invoke(main, "SerialCommunication_ReceiveCallback", Encoding.ASCII.GetBytes(line.Replace("|", vbTab) & vbCrLf))
        Next
    End Sub

    ''' <summary>
    ''' The shortest full session: Ready, one Result and Finished, which leaves one saved set.
    ''' </summary>
    Private Shared Sub ReceiveSession(main As FormMain)
        Receive(main, "1|a|Ready|0|0|0", "2|b|Result|200|500|30", "3|c|Finished|0|0|0")
    End Sub

    <Fact>
    Public Sub CheckedSessionsAreRelabelledOrDeleted()
        Dim main As FormMain = StartMain()
        ReceiveSession(main)
        Assert.True(Pump(Function() FilesUnder("Records", "*.csv").Length = 1))
        Dim old_name As String = FilesUnder("Records", "*.csv")(0)
        ' A fake video beside the set checks that relabelling and deleting also act on the .mp4
        ' with the same base name.
        File.WriteAllText(Path.ChangeExtension(old_name, ".mp4"), "video")

        Dim viewer As FormRecordsSetsViewer = Application.OpenForms.OfType(Of FormRecordsSetsViewer).Single
        viewer.DataGridView1.Rows(0).Cells("Check").Value = True
        ' The selector is answered with index 1, the second user (ID02 UserName02), before the
        ' button that opens it is clicked.
        Answers.Answer(Of FormListItemSelector)(Sub(f)
                                                     f.IndexSelected = 1
                                                     f.ButtonOK.PerformClick()
                                                 End Sub)
        viewer.ButtonEditRecordsUser.PerformClick()
        ' Relabelling renames both the video and the set to the new user's name, and the old file
        ' no longer exists.
        Assert.True(Pump(Function() FilesUnder("Records", "*_ID02_UserName02.mp4").Length = 1))
        Assert.Single(FilesUnder("Records", "*_ID02_UserName02.csv"))
        Assert.False(File.Exists(old_name))
        Assert.Equal("ID02 UserName02", viewer.DataGridView1.Rows(0).Cells("測定者").Value)

        ' Delete acts on the checked row: the set and its video go, leaving Records without files
        ' and the grid empty.
        viewer.ButtonDeleteRecords.PerformClick()
        Assert.Empty(FilesUnder("Records", "*.*"))
        Assert.Equal(0, viewer.DataGridView1.Rows.Count)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub TheUserChosenInTheSelectorNamesTheNextSession()
        Dim main As FormMain = StartMain()
        main.MenuUsers.PerformClick()
        Dim selector As FormListItemSelector = Application.OpenForms.OfType(Of FormListItemSelector).Single
        ' The selector's second button picks the second user, which is index 1 in the main combo.
        CType(selector.FlowLayoutPanel1.Controls(1), Button).PerformClick()
        Assert.Equal(1, main.ComboUsers.SelectedIndex)
        ' Measurement index 2 is the one whose name, デプスジャンプ, is expected in the saved file name.
        main.ComboMeasurements.SelectedIndex = 2
        ReceiveSession(main)
        Assert.True(Pump(Function() FilesUnder("Records", "*_デプスジャンプ_ID02_UserName02.csv").Length = 1))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub AMeasurementAddedInTheEditorIsSaved()
        Dim main As FormMain = StartMain()
        ' Both answers are queued first: the list editor's Add opens the measurement editor, which
        ' gets the new name, then UP moves the new item one place up before OK.
        Answers.Answer(Of FormMeasurementEditor)(Sub(f)
                                                      f.TextBoxMeasurementName.Text = "新種目"
                                                      f.ButtonOK.PerformClick()
                                                  End Sub)
        Answers.Answer(Of FormMeasurementsListEditor)(Sub(f)
                                                           f.ButtonAdd.PerformClick()
                                                           f.ButtonUP.PerformClick()
                                                           f.ButtonOK.PerformClick()
                                                       End Sub)
        main.MenuMeasurementsListEditor.PerformClick()
        ' The new item is added at index 6 of the seven and moved up to index 5, so it now sits
        ' just before the last default, 助走からの踏切, which is also its order in the saved file.
        Assert.Equal(7, main.ComboMeasurements.Items.Count)
        Assert.Equal("新種目", main.ComboMeasurements.Items(5))
        Assert.EndsWith("新種目," & vbCrLf & "助走からの踏切," & vbCrLf, File.ReadAllText(Path.Combine(DataFolder, "Settings", "measurements.csv")))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub AUserAddedInTheEditorIsSaved()
        Dim main As FormMain = StartMain()
        ' The user editor's answer is queued before the list editor's Add opens it; with no
        ' reordering the new user stays third, at index 2, and is written last.
        Answers.Answer(Of FormUserEditor)(Sub(f)
                                               f.TextBoxUserID.Text = "ID03"
                                               f.TextBoxUserName.Text = "Carol"
                                               f.ButtonOK.PerformClick()
                                           End Sub)
        Answers.Answer(Of FormUsersListEditor)(Sub(f)
                                                    f.ButtonAdd.PerformClick()
                                                    f.ButtonOK.PerformClick()
                                                End Sub)
        main.MenuUsersListEditor.PerformClick()
        Assert.Equal("ID03 Carol", main.ComboUsers.Items(2))
        Assert.EndsWith("ID02,UserName02," & vbCrLf & "ID03,Carol," & vbCrLf, File.ReadAllText(Path.Combine(DataFolder, "Settings", "users.csv")))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub ADroppedFolderIsLoadedAndADroppedFileOpens()
        ' A folder holding a valid set in a dated subfolder, another valid set at the top level,
        ' and a CSV that is not a records set.
        Dim folder As String = Path.Combine(DataFolder, "Saved")
        Directory.CreateDirectory(Path.Combine(folder, "20260102"))
        Dim one As String = Path.Combine(folder, "20260102", "one.csv")
        File.WriteAllText(one, SampleSet(3).ToString, Encoding.UTF8)
        File.WriteAllText(Path.Combine(folder, "two.csv"), SampleSet(12).ToString, Encoding.UTF8)
        File.WriteAllText(Path.Combine(folder, "notes.csv"), "not,a,records,set")

        Dim main As FormMain = StartMain()
        ' The drop carries both the folder and one file inside it; the folder is searched into a
        ' list view and the file opens in its own viewer.
        Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {folder, one}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        Invoke(main, "FormMain_DragDrop", main, drop)
        Dim list As FormRecordsSetsViewer2 = Application.OpenForms.OfType(Of FormRecordsSetsViewer2).Single
        ' Two rows: both sets are found, including the one in the subfolder, and notes.csv is left
        ' out.
        Assert.Equal(2, list.DataGridView1.Rows.Count)
        ' Sorting the jump counts by length puts "3" before "12", so the check does not depend on
        ' the order in which the files were loaded.
        Assert.Equal(New String() {"3", "12"}, list.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("回数").Value.ToString).OrderBy(Function(c) c.Length).ToArray)
        Assert.Equal(one, Application.OpenForms.OfType(Of FormRecordsSetViewer).Single.Text)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub TheCameraSettingsListTheCameraAndKeepTheChoice()
        Dim main As FormMain = StartMain()
        Dim formats As Integer = 0
        Answers.Answer(Of FormCameraSettings)(Sub(f)
                                                   ' Waits for the first preview frame before reading
                                                   ' the format buttons, one per format the camera
                                                   ' offers.
                                                   Assert.True(Pump(Function() f.PictureBox1.Image IsNot Nothing))
                                                   formats = f.FlowLayoutPanel2.Controls.Count
                                                   ' The third format button, index 2, is chosen; OK
                                                   ' keeps that index in FormMain's _CameraDevice.
                                                   CType(f.FlowLayoutPanel2.Controls(2), Button).PerformClick()
                                                   f.ButtonOK.PerformClick()
                                               End Sub)
        main.ButtonCameraApplication.PerformClick()
        Assert.Equal(3, formats)
        Dim camera As CameraDeviceInfo = CType(Field(main, "_CameraDevice"), CameraDeviceInfo)
        Assert.Equal("Stand-in Camera", camera.Name)
        Assert.Equal(2, camera.EncodingPropertiesIndex)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub ARecordingIsSavedBesideTheSession()
        Dim main As FormMain = StartMain()
        Answers.Answer(Of FormCameraSettings)(Sub(f)
                                                   Assert.True(Pump(Function() f.FlowLayoutPanel2.Controls.Count > 0))
                                                   f.ButtonOK.PerformClick()
                                               End Sub)
        main.ButtonStartCaptureMovie.PerformClick()
        Assert.Single(Application.OpenForms.OfType(Of FormMediaRecording))
        ' Half a second of recording before the session ends, so frames have been written to the
        ' file.
        Threading.Thread.Sleep(500)
        ReceiveSession(main)
        Assert.True(Pump(Function() FilesUnder("Records", "*.csv").Length = 1))
        Dim video As String = Path.ChangeExtension(FilesUnder("Records", "*.csv")(0), ".mp4")
        ' FF D8 is the JPEG start marker; it shows the video file beside the set begins with a
        ' camera frame.
        Assert.Equal({&HFF, &HD8}, File.ReadAllBytes(video).Take(2).Select(Function(b) CInt(b)).ToArray)
        ' Finishing the session also ended the recording: its form is closed, the start button is
        ' enabled again, and the session view offers playback.
        Assert.Empty(Application.OpenForms.OfType(Of FormMediaRecording))
        Assert.True(main.ButtonStartCaptureMovie.Enabled)
        Dim view As ControlRecordsSetViewer = Application.OpenForms.OfType(Of FormRecordsSetsViewer).Single.SplitContainer1.Panel2.Controls.OfType(Of ControlRecordsSetViewer).Single
        Assert.True(view.ButtonPlayMovie.Visible)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub TheSaveButtonWritesAPictureOfTheView()
        Dim form As New FormRecordsSetViewer(SampleSet(4))
        form.Show()
        Dim view As ControlRecordsSetViewer = form.Controls.OfType(Of ControlRecordsSetViewer).Single
        Dim picture As String = Path.Combine(Path.GetTempPath, "loggingtool-test.png")
        File.Delete(picture)
        ' The save dialog is answered through its own form's fields, found by name: the file name
        ' box gets the path and the save button is clicked.
        Answers.Answer("DialogForm", Sub(f)
                                         CType(Field(view.SaveFileDialog1, "fileNameComboBox"), ComboBox).Text = picture
                                         CType(Field(view.SaveFileDialog1, "openSaveButton"), Button).PerformClick()
                                     End Sub)
        view.ButtonSavePictureAs.PerformClick()
        Assert.Equal("ファイルを保存しました", Answers.Messages.Single)
        Using image As Image = Image.FromFile(picture)
            ' The picture is as large as the view's Panel1.
            Assert.Equal(view.Panel1.Size, image.Size)
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub WindowsVersionAndExit()
        Dim main As FormMain = StartMain()
        ReceiveSession(main)
        main.MenuWindowAlign.PerformClick()
        Dim version As String = Nothing
        Answers.Answer(Of FormAbout)(Sub(f)
                                          version = f.LabelVersion.Text
                                          f.ButtonOK.PerformClick()
                                      End Sub)
        main.MenuVersion.PerformClick()
        Assert.Equal("Ver.1.0.0.0", version)
        ' After exit the one session is still on disk, and the writer that saves sets is no longer
        ' busy.
        main.MenuExit.PerformClick()
        Assert.True(Pump(Function() main.IsDisposed))
        Assert.Single(FilesUnder("Records", "*.csv"))
        Assert.False(CType(Field(main, "_RecordFileWriter"), ClassFileWriter).IsBusy)
    End Sub

    <Fact>
    Public Sub ASentCommandReachesTheDeviceThenItsCallback()
        Using device As New PtyDevice
            Dim port As New IO.Ports.SerialPort(device.PortName)
            port.Open()
            Dim link As New SerialCommunicationThread(port)
            Dim sent As Byte() = Nothing
            ' The link is driven directly, without FormMain, on a port opened on the test device.
            link.Start(Nothing, Nothing)
            ' Sends "ST" followed by CR LF; the callback receives the command once it has been
            ' sent.
            link.SendRequest(New Byte() {&H53, &H54, &HD, &HA}, 10, Sub(command) sent = command)
            Assert.True(Pump(Function() sent IsNot Nothing))
            ' All four bytes reach the far end of the device unchanged.
            Assert.True(Pump(Function() device.Device.BytesToRead = 4))
            Assert.Equal("ST" & vbCrLf, device.Device.ReadExisting)
            ' Stop ends the link's work, and IsBusy turns false before the port is closed.
            link.Stop()
            Assert.True(Pump(Function() Not link.IsBusy))
            port.Close()
        End Using
    End Sub

End Class

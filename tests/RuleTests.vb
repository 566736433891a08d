Imports System.Text

''' <summary>
''' The rules, branches and error paths the jobs rest on.
''' </summary>
Public Class RuleTests
    Inherits UiTest

    ''' <summary>
    ''' Shared by every test in this class; the constructor empties it, so each test starts without
    ''' files left by earlier ones, and test parallelization is turned off for the whole assembly.
    ''' </summary>
    Private Shared ReadOnly TempFolder As String = Path.Combine(Path.GetTempPath, "loggingtool-rules")

    ''' <summary>
    ''' Runs after the UiTest constructor, which has already set the Windows Forms synchronization
    ''' context and deleted the program's data folder.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(TempFolder) Then Directory.Delete(TempFolder, True)
        Directory.CreateDirectory(TempFolder)
    End Sub

    ''' <summary>
    ''' Encoding.UTF8 makes File.WriteAllText write a byte-order mark, so the list loaders below are
    ''' tested on files that begin with one.
    ''' </summary>
    Private Shared Function TempFile(name As String, contents As String) As String
        Dim file_name As String = Path.Combine(TempFolder, name)
        File.WriteAllText(file_name, contents, Encoding.UTF8)
        Return file_name
    End Function

    <Fact>
    Public Sub DeviceLines_FollowTheFieldOrderAndKeepTheCsvColumns()
        Dim main As FormMain = StartMain()
        ' Each "|" becomes a tab, so the test lines are tab-separated fields. The text is turned
        ' into bytes with code page 28591 and passed to FormMain's private OutputCommunicationLog
        ' as a "RECV" line. The Boolean it returns says whether the line was accepted.
        Dim parse As Func(Of String, Boolean) = Function(line) CBool(Invoke(main, "OutputCommunicationLog", "RECV", Encoding.GetEncoding(28591).GetBytes(line.Replace("|", vbTab))))
        ' Accepted lines: a decimal count, an empty or lowercase two-digit hex field, and free
        ' text that may hold a comma, a control character or a non-ASCII character. Empty trailing
        ' fields are also accepted.
        Assert.True(parse("12|0f|a,b" & ChrW(7) & ChrW(233) & "|||" & vbCrLf))
        Assert.True(parse("34||Hi" & vbCrLf))
        Assert.True(parse("56|ab|Result|200|500|30" & vbCrLf))
        ' Each line from here is refused: a non-decimal count, uppercase hex, a non-decimal fourth
        ' or fifth field, or a seventh field created by a trailing tab. A "Result" line without
        ' its three numbers and a line with only the count are also refused.
        Assert.False(parse("1a|ab|x" & vbCrLf))
        Assert.False(parse("1|AB|x" & vbCrLf))
        Assert.False(parse("1|ab|Result|2x|5|3" & vbCrLf))
        Assert.False(parse("1|ab|Result|2|5x|3" & vbCrLf))
        Assert.False(parse("1|ab|Result|2|5|3|" & vbCrLf))
        Assert.False(parse("1|ab|Result" & vbCrLf))
        Assert.False(parse("1" & vbCrLf))
        ' FormMain is closed, and Pump waits until it is disposed, before the log file is read.
        CloseMain(main)

        ' Exactly one log file must exist. Each row loses everything up to the first comma at or
        ' after index 20, which leaves only the columns that come from the device line.
        Dim lines As String() = File.ReadAllLines(FilesUnder("Log", "ReboundJump_2*.csv").Single).Select(Function(l) l.Substring(l.IndexOf(",", 20) + 1)).ToArray
        ' The expected rows show the CSV rules. A comma in the text becomes [2c], and bytes 07 and
        ' e9 become [07] and [e9]. The hex field gains a 0x prefix, an empty field stays empty,
        ' and every row ends with a trailing comma, giving seven fields.
        Assert.Equal(New String() {"12,0x0f,a[2c]b[07][e9],,,,", "34,,Hi,,,,", "56,0xab,Result,200,500,30,"}, lines)
        ' Refused lines produced no error log file.
        Assert.Empty(FilesUnder("Log", "ReboundJump_Error_*.csv"))
    End Sub

    <Fact>
    Public Sub Start_AnInvalidListFileGivesAMessageAndTheDefaults()
        Directory.CreateDirectory(Path.Combine(DataFolder, "Settings"))
        ' The "/" in the measurement name makes the file invalid. In users.csv, the 2-character ID
        ' plus the 32-character name total 34 characters, which is over the 32 allowed.
        File.WriteAllText(Path.Combine(DataFolder, "Settings", "measurements.csv"), "a/b," & vbCrLf)
        File.WriteAllText(Path.Combine(DataFolder, "Settings", "users.csv"), "ID,ThirtyThreeCharactersAreTooMany!," & vbCrLf)
        Dim main As FormMain = StartMain()
        ' Both lists fell back to their defaults: 6 measurements and 2 users. The message boxes
        ' come in order, measurements first and then users.
        Assert.Equal(6, main.ComboMeasurements.Items.Count)
        Assert.Equal(2, main.ComboUsers.Items.Count)
        Assert.StartsWith("測定種目定義ファイルが不正です。" & vbCrLf & "測定種目名に以下の文字は使用できません。", Answers.Messages(0))
        Assert.Equal("測定者定義ファイルが不正です。" & vbCrLf & "測定者IDと測定者名は合計32文字以内で指定してください。", Answers.Messages(1))
        CloseMain(main)
        ' Loading the invalid file and closing the program left that file unchanged.
        Assert.Equal("a/b," & vbCrLf, File.ReadAllText(Path.Combine(DataFolder, "Settings", "measurements.csv")))
    End Sub

    <Fact>
    Public Sub RecordsSet_ToStringAndBackKeepTheSession()
        Dim records_set As New ClassRecordsSet(New DateTime(2026, 3, 4, 5, 6, 7), New ClassUser("U1", "Ann"), New ClassMeasurement("デプスジャンプ"))
        records_set.Records.Add(New ClassRecord(New DateTime(2026, 3, 4, 5, 6, 8, 123), 200, 500))
        records_set.Records.Add(New ClassRecord(New DateTime(2026, 3, 4, 5, 6, 9, 45), 0, 480))
        Dim text As String = records_set.ToString
        ' Worked numbers for the first record. The spring modulus is 500/200 = 2.50. The height
        ' from 500 ms of flight is 9.8·0.5²/8 m = 30.625 cm, shown as 30.6. The RJ index is
        ' 0.30625 m / 0.2 s = 1.53125, shown as 1.531. The 123 ms goes in its own column.
        Assert.Contains("1,2026/03/04 05:06:08,123,200,500,2.50,30.6,1.531" & vbCrLf, text)

        Dim read As New ClassRecordsSet(text)
        Assert.Equal(records_set.Time, read.Time)
        Assert.Equal("デプスジャンプ", read.Measurement.MeasurementName)
        Assert.Equal("U1 Ann", read.User.ToString)
        ' The records are compared as tuples, so the 45 ms of the second record must survive the
        ' text round trip.
        Assert.Equal(records_set.Records.Select(Function(r) (r.RecordTime, r.GroundingTime_msec, r.FlightTime_msec)),
                     read.Records.Select(Function(r) (r.RecordTime, r.GroundingTime_msec, r.FlightTime_msec)))

        ' The measurement line may be missing.
        Dim without_measurement As New ClassRecordsSet(String.Join(vbCrLf, text.Split({vbCrLf}, StringSplitOptions.None).Where(Function(l) Not l.StartsWith("測定種目："))))
        ' With the measurement line removed, parsing still succeeds: the measurement name is empty
        ' and both records are read.
        Assert.Equal("", without_measurement.Measurement.MeasurementName)
        Assert.Equal(2, without_measurement.Records.Count)
    End Sub

    ''' <summary>
    ''' In each case "|" becomes CR LF. The cases are: a header row with no records, a wrong first
    ''' label, a wrong user label, a wrong header row, a fractional grounding time, and a date
    ''' without a time.
    ''' </summary>
    <Theory>
    <InlineData("日時：,2026/03/04 05:06:07|測定種目：,A,|測定者：,U1,Ann|回数,日時")>
    <InlineData("Time,2026/03/04 05:06:07|測定種目：,A,|測定者：,U1,Ann|回数,日時|1,2026/03/04 05:06:08,1,2,3")>
    <InlineData("日時：,2026/03/04 05:06:07|測定種目：,A,|User,U1,Ann|回数,日時|1,2026/03/04 05:06:08,1,2,3")>
    <InlineData("日時：,2026/03/04 05:06:07|測定種目：,A,|測定者：,U1,Ann|Count|1,2026/03/04 05:06:08,1,2,3")>
    <InlineData("日時：,2026/03/04 05:06:07|測定種目：,A,|測定者：,U1,Ann|回数,日時|1,2026/03/04 05:06:08,1,2.5,3")>
    <InlineData("日時：,2026/03/04|測定者：,U1,Ann|回数,日時|1,2026/03/04 05:06:08,1,2,3")>
    Public Sub RecordsSet_AFileThatIsNotASetIsRejected(contents As String)
        Assert.ThrowsAny(Of Exception)(Function() New ClassRecordsSet(contents.Replace("|", vbCrLf)))
    End Sub

    <Fact>
    Public Sub RecordsSet_MediaFileNameSwapsTheCsvEnding()
        ' Only a lowercase ".csv" ending is swapped for ".mp4". An uppercase ending, or a FileName
        ' that was never set, throws InvalidOperationException.
        Assert.Equal("a\b.mp4", (New ClassRecordsSet(Now, Nothing, Nothing) With {.FileName = "a\b.csv"}).MediaFileName)
        Assert.Throws(Of InvalidOperationException)(Function() (New ClassRecordsSet(Now, Nothing, Nothing) With {.FileName = "a.CSV"}).MediaFileName)
        Assert.Throws(Of InvalidOperationException)(Function() New ClassRecordsSet(Now, Nothing, Nothing).MediaFileName)
    End Sub

    <Fact>
    Public Sub Record_HeightSpringModulusAndRJIndex()
        Dim jump As New ClassRecord(Now, 200, 500)
        ' The height depends only on the flight time, so both records give 30.625 cm.
        Assert.Equal(30.625, jump.Height_cm, 6)
        Assert.Equal(2.5, jump.SpringModulus, 6)
        Assert.Equal(1.53125, jump.RJIndex, 6)
        Dim flight_only As New ClassRecord(Now, 0, 500)
        Assert.Equal(30.625, flight_only.Height_cm, 6)
        ' With a grounding time of 0, the spring modulus and the RJ index are 0 instead of the
        ' result of dividing by zero.
        Assert.Equal(0.0, flight_only.SpringModulus)
        Assert.Equal(0.0, flight_only.RJIndex)
    End Sub

    ''' <summary>
    ''' A file whose lines are all empty fields is reported like a missing file. A "/" gives
    ''' ArgumentException. A 33-character name is out of range. 501 entries give
    ''' IndexOutOfRangeException, so the list limit is below 501.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, GetType(FileNotFoundException))>
    <InlineData(",|,", GetType(FileNotFoundException))>
    <InlineData("A|a/b", GetType(ArgumentException))>
    <InlineData("123456789012345678901234567890123", GetType(ArgumentOutOfRangeException))>
    <InlineData("many", GetType(IndexOutOfRangeException))>
    Public Sub MeasurementsFile_LoadErrors(contents As String, expected As Type)
        If contents = "many" Then contents = String.Join("|", Enumerable.Range(1, 501))
        ' Nothing stands for a path that is never created.
        Dim file_name As String = If(contents Is Nothing, Path.Combine(TempFolder, "missing.csv"), TempFile("m.csv", contents.Replace("|", vbCrLf)))
        ' If Load throws nothing, Record.Exception returns Nothing and the call to GetType fails
        ' the test.
        Assert.Equal(expected, Record.Exception(Sub() Call New ClassMeasurementsListFile().Load(file_name)).GetType)
    End Sub

    ''' <summary>
    ''' Lines that lack an ID or a name are skipped, which leaves an empty list reported as a
    ''' missing file. "ID1" plus a 30-character name is 33 characters, which is over the 32 allowed.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, GetType(FileNotFoundException))>
    <InlineData("ID,|,Name|ID", GetType(FileNotFoundException))>
    <InlineData("ID,Na/me", GetType(ArgumentException))>
    <InlineData("ID1,123456789012345678901234567890,", GetType(ArgumentOutOfRangeException))>
    <InlineData("many", GetType(IndexOutOfRangeException))>
    Public Sub UsersFile_LoadErrors(contents As String, expected As Type)
        If contents = "many" Then contents = String.Join("|", Enumerable.Range(1, 501).Select(Function(i) $"ID{i},N"))
        Dim file_name As String = If(contents Is Nothing, Path.Combine(TempFolder, "missing.csv"), TempFile("u.csv", contents.Replace("|", vbCrLf)))
        Assert.Equal(expected, Record.Exception(Sub() Call New ClassUsersListFile().Load(file_name)).GetType)
    End Sub

    <Fact>
    Public Sub ListFiles_SkipEmptyFieldsDropDuplicatesAndSaveBack()
        ' The line endings are mixed (CR LF, LF, a blank line, CR). ID2 has an empty name and is
        ' skipped. The second ID1 entry is dropped as a duplicate. The third field on the ID3 line
        ' is ignored.
        Dim users_file As String = TempFile("u.csv", "ID1,Ann," & vbCrLf & "ID2,," & vbLf & vbLf & "ID1,Ann" & vbCr & "ID3,Bob,extra")
        Dim users As List(Of ClassUser) = New ClassUsersListFile().Load(users_file)
        Assert.Equal(New String() {"ID1 Ann", "ID3 Bob"}, users.Select(Function(u) u.ToString).ToArray)
        Dim saved_users As String = Path.Combine(TempFolder, "new", "users.csv")
        Call New ClassUsersListFile().SaveAs(saved_users, users)
        ' SaveAs creates the missing "new" folder and writes each user as "ID,Name," followed by
        ' CR LF.
        Assert.Equal("ID1,Ann," & vbCrLf & "ID3,Bob," & vbCrLf, File.ReadAllText(saved_users))

        ' The line ",B" is skipped because its first field is empty, the second "A" is a
        ' duplicate, and the "x" after "C" is ignored.
        Dim measurements As List(Of ClassMeasurement) = New ClassMeasurementsListFile().Load(TempFile("m.csv", "A," & vbCrLf & ",B" & vbCrLf & "A" & vbCrLf & "C,x"))
        Assert.Equal(New String() {"A", "C"}, measurements.Select(Function(m) m.ToString).ToArray)
        ' The target folder would have to be created inside an existing file, so SaveAs throws
        ' IOException.
        Assert.Throws(Of IOException)(Sub() Call New ClassUsersListFile().SaveAs(Path.Combine(users_file, "users.csv"), users))
    End Sub

    <Fact>
    Public Sub User_ChecksRunInTheMeasurementsOrder()
        ' The checks run in this order. An empty ID or an empty name comes first, which is why
        ' "A," with an empty name throws ArgumentNullException rather than a comma error. The
        ' character check comes before the length check: 40 slashes give ArgumentException. Then
        ' length: 16+17 = 33 is refused and 16+16 = 32 is accepted.
        Assert.Throws(Of ArgumentNullException)(Function() New ClassUser("", "Ann"))
        Assert.Throws(Of ArgumentNullException)(Function() New ClassUser("A,", ""))
        Assert.Throws(Of ArgumentException)(Function() New ClassUser("ID", "A,nn"))
        Assert.Throws(Of ArgumentException)(Function() New ClassUser(New String("/"c, 40), "Ann"))
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() New ClassUser(New String("a"c, 16), New String("b"c, 17)))
        Assert.Equal(New String("a"c, 16) & " " & New String("b"c, 16), New ClassUser(New String("a"c, 16), New String("b"c, 16)).ToString)
    End Sub

    <Fact>
    Public Sub UserEditor_RefusesDuplicatesLongAndInvalidEntries()
        Dim users As New List(Of ClassUser) From {New ClassUser("ID01", "Ann"), New ClassUser("ID02", "Bob")}
        ' The editor is given index 1, the second row (ID02 Bob), as the row being edited.
        Dim editor As New FormUserEditor("edit", users, 1)
        Dim tries As New Queue(Of String())({New String() {"ID01", "Ann"}, New String() {"ID02", New String("x"c, 29)}, New String() {"ID02", "B/b"}, New String() {"ID01", "Bob"}})
        ' A failed OK leaves the dialog open, and its error message box is answered by the timer.
        ' So one action can try every entry in turn, and the loop ends once the accepted entry
        ' closes the dialog.
        Answers.Answer(Of FormUserEditor)(Sub(f)
                                               Do While tries.Count > 0
                                                   Dim entry As String() = tries.Dequeue
                                                   f.TextBoxUserID.Text = entry(0)
                                                   f.TextBoxUserName.Text = entry(1)
                                                   f.ButtonOK.PerformClick()
                                               Loop
                                           End Sub)
        Assert.Equal(DialogResult.OK, editor.ShowDialog)
        Assert.Equal("ID01 Bob", editor.UserConfirmed.ToString)
        Assert.Equal(3, Answers.Messages.Count)
        ' "ID01 Ann" repeats row 1 and is refused, but "ID01 Bob" is accepted, so a repeated ID
        ' alone is not treated as a duplicate. ID02 with 29 characters makes 33 and is refused.
        ' "B/b" holds a forbidden character.
        Assert.Equal("入力値が不正です。" & vbCrLf & "測定者は1行目に登録済みです。", Answers.Messages(0))
        Assert.Equal("入力値が不正です。" & vbCrLf & "測定者IDと測定者名は合計32文字以内で指定してください。", Answers.Messages(1))
        Assert.StartsWith("入力値が不正です。" & vbCrLf & "測定者IDと測定者名に以下の文字は使用できません。" & vbCrLf, Answers.Messages(2))
    End Sub

    <Fact>
    Public Sub LogFileRecord_NamesTitleAndFileCountLimit()
        Dim record As New ClassLogFileRecord With {.DirectoryName = Path.Combine(TempFolder, "Log"), .FileNamePrefix = "P", .FileNameFormat = "yyyyMMdd_HH",
            .FileExt = ".csv", .RecordTime = New DateTime(2026, 5, 6, 7, 8, 9), .RecordTitle = "T" & vbCrLf, .RecordString = "a" & vbCrLf, .FileCountMax = 3}
        record.Write()
        record.Write()
        ' Both writes in the same hour went to one file named prefix, "_", the formatted time and
        ' the extension. The title was written only once, when the file was created.
        Assert.Equal("T" & vbCrLf & "a" & vbCrLf & "a" & vbCrLf, File.ReadAllText(Path.Combine(TempFolder, "Log", "P_20260506_07.csv")))

        ' Hours 8 to 11 add four files, making five. FileCountMax of 3 leaves three, and the
        ' newest, hour 11, is among them.
        For hour As Integer = 8 To 11
            record.RecordTime = New DateTime(2026, 5, 6, hour, 0, 0)
            record.Write()
        Next
        Assert.Equal(3, Directory.GetFiles(Path.Combine(TempFolder, "Log"), "*.csv").Length)
        Assert.True(File.Exists(Path.Combine(TempFolder, "Log", "P_20260506_11.csv")))

        ' With an empty format, the name has no underscore and no time part.
        record.FileNameFormat = ""
        record.Write()
        Assert.True(File.Exists(Path.Combine(TempFolder, "Log", "P.csv")))
    End Sub

    ''' <summary>
    ''' A write step that records its name, or throws IOException when its name is "fail".
    ''' </summary>
    Private Class WriteStep
        Implements ClassFileWriter.I_WRITE_DATA
        Public Written As List(Of String)
        Public Name As String

        Public Sub Write() Implements ClassFileWriter.I_WRITE_DATA.Write
            If Name = "fail" Then Throw New IOException("fail")
            Written.Add(Name)
        End Sub
    End Class

    <Fact>
    Public Sub FileWriter_WritesInOrderAndHandsEachErrorToItsRequest()
        Dim written As New List(Of String)
        Dim results As New List(Of String)
        Dim writer As New ClassFileWriter
        Dim started As Boolean = False
        Dim completed As Boolean = False
        ' This request is queued before Start is called, and it is still written first.
        writer.Write(New WriteStep With {.Written = written, .Name = "1"}, Sub(ex) results.Add($"1:{ex Is Nothing}"))
        writer.Start(Sub() started = True)
        ' One request holding three steps. When "fail" throws, the step after it is never written,
        ' and only this request's callback gets the exception.
        writer.Write(New List(Of ClassFileWriter.I_WRITE_DATA) From {
                         New WriteStep With {.Written = written, .Name = "2"},
                         New WriteStep With {.Written = written, .Name = "fail"},
                         New WriteStep With {.Written = written, .Name = "skipped"}}, Sub(ex) results.Add($"2:{ex?.Message}"))
        ' The failure in the request before does not stop this later request.
        writer.Write(New WriteStep With {.Written = written, .Name = "3"}, Sub(ex) results.Add($"3:{ex Is Nothing}"))
        writer.Stop(Sub() completed = True)
        ' A request made after Stop is never written and never calls back.
        writer.Write(New WriteStep With {.Written = written, .Name = "after stop"}, Sub(ex) results.Add("after stop"))
        ' The callbacks run on the message loop, so Pump has to keep it going until Stop reports
        ' completion.
        Assert.True(Pump(Function() completed))
        Assert.True(started)
        Assert.Equal(New String() {"1", "2", "3"}, written.ToArray)
        Assert.Equal(New String() {"1:True", "2:fail", "3:True"}, results.ToArray)
    End Sub

    <Fact>
    Public Sub MediaRecording_ClosedWithoutStopIsCancelledAndAnUnknownCameraFailsToStart()
        Dim camera As New CameraDeviceInfo("standin-camera-0", "Stand-in Camera", New List(Of Global.Windows.Media.MediaProperties.VideoEncodingProperties) From {
            New Global.Windows.Media.MediaProperties.VideoEncodingProperties With {.Subtype = "MJPG", .Width = 320, .Height = 240,
                .FrameRate = New Global.Windows.Media.MediaProperties.MediaRatio With {.Numerator = 15, .Denominator = 1}}}, 0)
        Dim recording As New FormMediaRecording("rec", camera)
        ' The form is closed after 300 ms without recording being stopped. Its status becomes
        ' Cancelled, and no rbjm_temp.mp4 is left in the Pictures folder.
        recording.Show()
        Threading.Thread.Sleep(300)
        recording.Close()
        Assert.Equal(FormMediaRecording.RecordingStatus.Cancelled, recording.Status)
        Assert.False(File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Pictures", "rbjm_temp.mp4")))

        ' With a device ID that does not exist, the form closes itself and reports FaildToStart.
        Dim missing As New FormMediaRecording("rec", New CameraDeviceInfo("unplugged", "gone", camera.EncodingPropertiesList, 0))
        missing.Show()
        Assert.True(Pump(Function() missing.IsDisposed))
        Assert.Equal(FormMediaRecording.RecordingStatus.FaildToStart, missing.Status)
    End Sub

    <Fact>
    Public Sub Loader_AFolderThatCannotBeReadIsNotOK()
        Dim viewer As New FormRecordsSetsViewer2("list")
        Dim loader As New FormRecordsSetsLoader("load", Path.Combine(TempFolder, "missing"), viewer)
        ' A folder that cannot be read does not give OK, and nothing is added to the viewer.
        Assert.NotEqual(DialogResult.OK, loader.ShowDialog)
        Assert.Equal(0, viewer.DataGridView1.Rows.Count)
    End Sub

    <Fact>
    Public Sub SerialLink_APartialLineIsPassedOnAfterAPauseAndStopEndsTheLink()
        Using device As New PtyDevice
            Dim port As New IO.Ports.SerialPort(device.PortName)
            port.Open()
            Dim received As New List(Of String)
            Dim aborted As Boolean = False
            Dim aborted_with As Exception = New Exception
            Dim link As New SerialCommunicationThread(port)
            ' The first callback gets each chunk of received bytes. The second gets the exception
            ' that ended the link, if any.
            link.Start(Sub(bytes) received.Add(Encoding.ASCII.GetString(bytes)), Sub(ex)
                                                                                      aborted = True
                                                                                      aborted_with = ex
                                                                                  End Sub)
            ' "one" plus LF is passed on as soon as the line ends. The unfinished "tw" is passed
            ' on only after a pause with no more data.
            device.Device.Write("one" & vbLf & "tw")
            Assert.True(Pump(Function() received.Count = 2))
            Assert.Equal(New String() {"one" & vbLf, "tw"}, received.ToArray)
            ' aborted_with starts as a non-null Exception, so Assert.Null proves that Stop ended
            ' the link with the callback receiving Nothing.
            link.Stop()
            Assert.True(Pump(Function() aborted))
            Assert.Null(aborted_with)
            port.Close()
        End Using
    End Sub

End Class

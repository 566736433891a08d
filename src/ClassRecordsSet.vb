''' <summary>
''' Holds one measurement session (its time, measurement, user and list of ClassRecord entries) and
''' converts it to and from a CSV-style text. ToString writes a date line, a measurement line, a
''' user line, a column header and one row per record, and the string constructor reads that same
''' layout back, so the two must change together. The three maximum properties rescan Records on
''' every read. MediaFileName derives a video path from FileName, which must be set first.
''' </summary>
Public Class ClassRecordsSet

    ' データの取得日時
    Property Time As DateTime

    ' 測定項目
    Property Measurement As ClassMeasurement

    '　ユーザー情報
    Property User As ClassUser

    ' 記録の一覧
    Property Records As New List(Of ClassRecord)

    ' 記録を保存しているファイル
    Property FileName As String

    ''' <summary>１セットに収録できる最大記録数 </summary>
    Shared ReadOnly Property MaximumCountOfRecords As Integer = 100

    ''' <summary>
    ''' Swaps the .csv extension for .mp4, so "run01.csv" becomes "run01.mp4"; it throws if FileName
    ''' is unset or ends in anything else, including ".CSV", because EndsWith compares
    ''' case-sensitively.
    ''' </summary>
    Public ReadOnly Property MediaFileName As String
        Get

            If String.IsNullOrEmpty(Me.FileName) = True Then
                Throw New InvalidOperationException
            End If

            If Me.FileName.EndsWith(".csv") = True Then

                Return Me.FileName.Substring(0, Me.FileName.Length - 4) & ".mp4"
            Else

                Throw New InvalidOperationException

            End If

        End Get
    End Property


    ''' <summary>今回の測定で最も高い到達高度</summary>
    Public ReadOnly Property Height_cm_Max As Double
        Get
            ' Starting from 0 means an empty Records list, or one with no positive height, returns
            ' 0, which FormRecordsSetsViewer2 shows as "-".
            Dim h_max As Double = 0
            For Each record As ClassRecord In Me.Records
                If record.Height_cm > h_max Then h_max = record.Height_cm
            Next
            Return h_max
        End Get
    End Property

    ''' <summary>今回の測定で最も高いばね係数</summary>
    Public ReadOnly Property SpringModulus_Max As Double
        Get
            ' Same 0 start as Height_cm_Max: with no positive value the result is 0.
            Dim sm As Double = 0
            For Each record As ClassRecord In Me.Records
                If record.SpringModulus > sm Then sm = record.SpringModulus
            Next
            Return sm
        End Get
    End Property

    ''' <summary>今回の最も高いRJ指数</summary>
    Public ReadOnly Property RJIndex_Max As Double
        Get
            Dim rji As Double = 0
            For Each record As ClassRecord In Me.Records
                If record.RJIndex > rji Then rji = record.RJIndex
            Next
            Return rji
        End Get
    End Property

    ''' <summary>コンストラクタ</summary>
    Sub New(time As DateTime, user As ClassUser, measurement As ClassMeasurement)
        ' Writes the backing fields directly; Records starts empty and FileName stays Nothing
        ' until it is set.
        _Time = time
        _User = user
        _Measurement = measurement
    End Sub

    ''' <summary>コンストラクタ</summary>
    Sub New(str_records As String)

        ' Splitting on CR and LF separately with RemoveEmptyEntries turns each CRLF pair into one
        ' break and drops blank lines, so indexes count only non-empty lines.
        Dim lines() As String = str_records.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        ' Four is the least for a date, user, header and one record when the optional measurement
        ' line is absent; the check after the header still demands at least one record row.
        If lines.Count < 4 Then Throw New Exception()

        Dim index As Integer = 0

        ' 日時の取得
        Dim property_str() As String = lines(index).Split(",")
        If String.Equals(property_str(0), "日時：") Then
            ' Splitting "yyyy/MM/dd HH:mm:ss" on slash, space and colon gives six numbers in year,
            ' month, day, hour, minute, second order; for example "12:34:56" contributes 12, 34
            ' and 56.
            Dim time_prop() As String = property_str(1).Split(New Char() {"/", " ", ":"}, StringSplitOptions.RemoveEmptyEntries)
            Me.Time = New DateTime(Convert.ToInt32(time_prop(0)),
                                    Convert.ToInt32(time_prop(1)),
                                    Convert.ToInt32(time_prop(2)),
                                    Convert.ToInt32(time_prop(3)),
                                    Convert.ToInt32(time_prop(4)),
                                    Convert.ToInt32(time_prop(5)))
            index += 1
        Else
            Throw New Exception()
        End If

        ' 測定種目の取得
        property_str = lines(index).Split(",")
        If String.Equals(property_str(0), "測定種目：") Then
            Me.Measurement = New ClassMeasurement With {.MeasurementName = property_str(1)}
            index += 1
        Else
            ' The measurement line is optional: index stays put, so the same line is next tested
            ' as the user line.
            Me.Measurement = New ClassMeasurement With {.MeasurementName = ""}
        End If

        ' 測定者情報を取得
        property_str = lines(index).Split(",")
        If String.Equals(property_str(0), "測定者：") Then
            ' Column 1 is the user ID and column 2 the name, matching what ToString writes.
            Me.User = New ClassUser With {.UserID = property_str(1), .UserName = property_str(2)}
            index += 1
        Else
            Throw New Exception()
        End If

        ' 回ヘッダー
        property_str = lines(index).Split(",")
        If String.Equals(property_str(0), "回数") = True Then
            index += 1
        Else
            Throw New Exception()
        End If

        If lines.Count > index Then

            ' 記録（各回）を取得
            For i As Integer = index To lines.Count - 1
                property_str = lines(i).Split(",")
                ' Column 1 is the seconds-precision time and column 2 the "fff" milliseconds,
                ' which become the seventh DateTime argument; columns 3 and 4 are the grounding
                ' and flight times, and the spring modulus, height and RJ index columns are not
                ' read back.
                Dim time_prop() As String = property_str(1).Split(New Char() {"/", " ", ":"}, StringSplitOptions.RemoveEmptyEntries)
                Dim record As New ClassRecord(New DateTime(Convert.ToInt32(time_prop(0)),
                                                         Convert.ToInt32(time_prop(1)),
                                                         Convert.ToInt32(time_prop(2)),
                                                         Convert.ToInt32(time_prop(3)),
                                                         Convert.ToInt32(time_prop(4)),
                                                         Convert.ToInt32(time_prop(5)),
                                                         Convert.ToInt32(property_str(2))),
                                              Convert.ToInt32(property_str(3)),
                                              Convert.ToInt32(property_str(4)))
                Me.Records.Add(record)
            Next
        Else
            Throw New Exception()
        End If

    End Sub

    ''' <summary>文字列化</summary>
    Public Overrides Function ToString() As String

        Dim str As New Text.StringBuilder

        ' 共有部分
        str.Append(String.Format("日時：,{0}{1}", Me.Time.ToString("yyyy/MM/dd HH:mm:ss"), vbNewLine))
        str.Append(String.Format("測定種目：,{0},{1}", Me.Measurement.MeasurementName, vbNewLine))

        ' 個人情報
        str.Append(String.Format("測定者：,{0},{1}{2}", Me.User.UserID, Me.User.UserName, vbNewLine))

        ' 回ヘッダー
        str.Append(String.Format("{0},{1},{2},{3},{4},{5},{6},{7}{8}", "回数", "日時", "時刻[msec]", "接地時間[msec]", "滞空時間[msec]", "ばね係数", "跳躍高さ[cm]", "RJ指数", vbNewLine))

        ' 個々の記録（各回）について 
        Dim i As Integer = 0
        For Each record As ClassRecord In Me.Records
            i += 1
            ' Rows are numbered from 1, and the time is split into a seconds column and a
            ' three-digit millisecond column that the string constructor recombines, so
            ' 12:34:56.078 gives "…12:34:56" and "078".
            str.Append(String.Format("{0},{1},{2},{3},{4},{5},{6},{7}{8}", i.ToString(), record.RecordTime.ToString("yyyy/MM/dd HH:mm:ss"), record.RecordTime.ToString("fff"),
                                                                record.GroundingTime_msec.ToString(),
                                                                record.FlightTime_msec.ToString(),
                                                                record.SpringModulus.ToString("0.00"),
                                                                record.Height_cm.ToString("0.0"),
                                                                record.RJIndex.ToString("0.000"),
                                                                vbNewLine))
        Next

        Return str.ToString

    End Function

End Class

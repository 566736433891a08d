' Shows one set of jump records as a read-only table and a matching column-and-line chart, ten
' records at a time. Either constructor builds the grid columns and chart series once. A
' SetRecords overload then stores the records in _RecordsSet and draws the newest ten. The grid
' and chart DisplayRecords overloads always get the same start index and count, so both views show
' the same window, and every navigation button moves _IndexOfFirstRecordShown and redraws both.
' Other buttons open the set's media file with the system and save an image of Panel1 as a PNG
' file.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting

Public Class ControlRecordsSetViewer

    ''' <summary>
    ''' Length of the visible window, and also the step used by the page buttons; the single-step
    ''' buttons move by one.
    ''' </summary>
    Private Const _CountOfRecordsToShow As Integer = 10

    ''' <summary>
    ''' Set by the first constructor or by SetRecords(ClassRecordsSet). After the parameterless
    ''' constructor it stays Nothing until that SetRecords call, which is why the save handler
    ''' checks it.
    ''' </summary>
    Private _RecordsSet As ClassRecordsSet
    ''' <summary>
    ''' When there are more than 10 records this stays between 0 and Count - 10, so every page
    ''' shows exactly 10 rows. Otherwise it is 0.
    ''' </summary>
    Private _IndexOfFirstRecordShown As Integer = 0

    ''' <summary>
    ''' Builds a new, empty set from the given time, user and measurement and shows their text. The
    ''' navigation panel and the save and movie buttons start hidden, and records arrive later
    ''' through SetRecords(List).
    ''' </summary>
    Public Sub New(time As DateTime, user As ClassUser, measurement As ClassMeasurement)
        InitializeComponent()

        _RecordsSet = New ClassRecordsSet(time, user, measurement)

        ' The "/" in the format is the culture's date separator, so the text follows the current
        ' culture.
        TextBox_Time.Text = time.ToString("yyyy/MM/dd HH:mm:ss")
        TextBox_User.Text = user.ToString()
        TextBox_Measurement.Text = measurement.ToString()

        TextBox_Count.Text = "0"

        FlowLayoutPanel1.Visible = False
        ButtonSavePictureAs.Visible = False
        ButtonPlayMovie.Visible = False

        ' Columns and series are added here and nowhere else, so each must run only once per
        ' control; their order fixes the order of values passed in AppendRecord.
        InitGrid(DataGridView1)
        InitGraph(Chart1)
    End Sub

    ''' <summary>
    ''' Replaces the records of the set made by the first constructor and jumps to the newest
    ''' window. Unlike the other overload, it leaves the visibility of the navigation panel and of
    ''' the buttons unchanged.
    ''' </summary>
    Public Sub SetRecords(records As List(Of ClassRecord))
        _RecordsSet.Records = records

        TextBox_Count.Text = records.Count.ToString()

        ' Example: 25 records give start 15, so records 16 to 25 are shown; 7 records give start 0
        ' and count 7; an empty list draws nothing.
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            _IndexOfFirstRecordShown = _RecordsSet.Records.Count - _CountOfRecordsToShow
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        Else
            _IndexOfFirstRecordShown = 0
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _RecordsSet.Records.Count)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _RecordsSet.Records.Count)
        End If
    End Sub

    ''' <summary>
    ''' Used when a whole stored set is shown later through SetRecords(ClassRecordsSet). Only the
    ''' navigation panel is hidden here; the save and movie buttons keep their designer visibility.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        FlowLayoutPanel1.Visible = False

        InitGrid(DataGridView1)
        InitGraph(Chart1)
    End Sub

    ''' <summary>
    ''' Takes the set as the current one and fills every header text box from it, then shows the
    ''' newest window as the other overload does.
    ''' </summary>
    Public Sub SetRecords(records_set As ClassRecordsSet)
        _RecordsSet = records_set

        TextBox_Time.Text = records_set.Time.ToString("yyyy/MM/dd HH:mm:ss")
        TextBox_User.Text = records_set.User.ToString
        TextBox_Measurement.Text = records_set.Measurement.ToString
        TextBox_Count.Text = records_set.Records.Count.ToString()


        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            _IndexOfFirstRecordShown = _RecordsSet.Records.Count - _CountOfRecordsToShow
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)

            ' Navigation controls appear only when there is more than one window of records to
            ' move through.
            FlowLayoutPanel1.Visible = True
        Else
            _IndexOfFirstRecordShown = 0
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _RecordsSet.Records.Count)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _RecordsSet.Records.Count)

            FlowLayoutPanel1.Visible = False
        End If

        ' The movie button appears only when the set has a non-empty FileName and a file exists at
        ' MediaFileName. The click handler checks existence again, which covers a file removed
        ' since then.
        If String.IsNullOrEmpty(_RecordsSet.FileName) = False Then
            If (New FileInfo(_RecordsSet.MediaFileName)).Exists = True Then
                ButtonPlayMovie.Visible = True
            Else
                ButtonPlayMovie.Visible = False
            End If
        Else
            ButtonPlayMovie.Visible = False
        End If

    End Sub


    '------------------------------------------------------
    'グリット表示
    Private Sub InitGrid(grid As DataGridView)

        ' Rows come only from AppendRecord. The user can't edit, add, delete or resize, so the
        ' columns keep their fixed widths.
        grid.ReadOnly = True

        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeColumns = False
        grid.AllowUserToResizeRows = False

        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

        ' Row headers carry the 1-based record number set in AppendRecord, so their width follows
        ' the longest number.
        grid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False

        ' The six columns are date-time, grounding time, flight time, spring value, height and RJ
        ' index, in the exact order of the values passed to Rows.Add in AppendRecord.
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                         .Name = "日時",
                         .Width = 140,
                         .Resizable = DataGridViewTriState.False,
                         .SortMode = DataGridViewColumnSortMode.NotSortable,
                         .DefaultCellStyle = New DataGridViewCellStyle() With {
                            .Alignment = DataGridViewContentAlignment.MiddleLeft
                         }
                     })

        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                         .Name = "接地時間[msec]",
                         .Width = 70,
                         .Resizable = DataGridViewTriState.False,
                         .SortMode = DataGridViewColumnSortMode.NotSortable,
                         .DefaultCellStyle = New DataGridViewCellStyle() With {
                            .Alignment = DataGridViewContentAlignment.MiddleRight
                         }
                     })
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                         .Name = "滞空時間[msec]",
                         .Width = 70,
                         .Resizable = DataGridViewTriState.False,
                         .SortMode = DataGridViewColumnSortMode.NotSortable,
                         .DefaultCellStyle = New DataGridViewCellStyle() With {
                            .Alignment = DataGridViewContentAlignment.MiddleRight
                         }
                     })
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                         .Name = "ばね係数",
                         .Width = 60,
                         .Resizable = DataGridViewTriState.False,
                         .SortMode = DataGridViewColumnSortMode.NotSortable,
                         .DefaultCellStyle = New DataGridViewCellStyle() With {
                            .Alignment = DataGridViewContentAlignment.MiddleRight
                         }
                     })
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                         .Name = "跳躍高さ[cm]",
                         .Width = 60,
                         .Resizable = DataGridViewTriState.False,
                         .SortMode = DataGridViewColumnSortMode.NotSortable,
                         .DefaultCellStyle = New DataGridViewCellStyle() With {
                            .Alignment = DataGridViewContentAlignment.MiddleRight
                         }
                     })
        grid.Columns.Add(New DataGridViewTextBoxColumn() With {
                         .Name = "RJ指数",
                         .Width = 60,
                         .Resizable = DataGridViewTriState.False,
                         .SortMode = DataGridViewColumnSortMode.NotSortable,
                         .DefaultCellStyle = New DataGridViewCellStyle() With {
                            .Alignment = DataGridViewContentAlignment.MiddleRight
                         }
                     })
    End Sub

    ''' <summary>
    ''' Clears and refills the table with records start_index to start_index + count - 1; callers
    ''' keep that range inside Records through the paging rules. Example: start 15 and count 10 add
    ''' indexes 15 to 24 with headers 16 to 25.
    ''' </summary>
    Private Sub DisplayRecords(grid As DataGridView, start_index As Integer, count As Integer)
        grid.Rows.Clear()

        For index As Integer = start_index To start_index + count - 1
            AppendRecord(grid, index + 1, _RecordsSet.Records(index))
        Next
    End Sub

    Private Sub AppendRecord(grid As DataGridView, number As Integer, r As ClassRecord)
        ' A zero grounding time fills only the date-time, flight time and height cells. A zero
        ' flight time fills only the date-time and grounding time. The other cells show "-". Only
        ' when both times are non-zero are all six values written, with spring to two decimals,
        ' height to one and RJ index to three.
        If r.GroundingTime_msec = 0 Then
            grid.Rows.Add(r.RecordTime.ToString("yyyy/MM/dd HH:mm:ss.fff") _
                , "-" _
                , r.FlightTime_msec.ToString _
                , "-" _
                , r.Height_cm.ToString("0.0") _
                , "-")
        ElseIf r.FlightTime_msec = 0 Then
            grid.Rows.Add(r.RecordTime.ToString("yyyy/MM/dd HH:mm:ss.fff") _
                , r.GroundingTime_msec.ToString _
                , "-" _
                , "-" _
                , "-" _
                , "-")
        Else
            grid.Rows.Add(r.RecordTime.ToString("yyyy/MM/dd HH:mm:ss.fff") _
                , r.GroundingTime_msec.ToString _
                , r.FlightTime_msec.ToString _
                , r.SpringModulus.ToString("0.00") _
                , r.Height_cm.ToString("0.0") _
                , r.RJIndex.ToString("0.000"))
        End If

        ' The new row is the last one, so Count - 1 addresses it. Its header shows the 1-based
        ' position in the whole set, not in the window.
        grid.Rows(grid.Rows.Count - 1).HeaderCell = New DataGridViewRowHeaderCell() With {.Value = number.ToString()}
        ' With MultiSelect off, each new selection replaces the previous one, so the last appended
        ' row ends up highlighted.
        grid.Rows(grid.Rows.Count - 1).Selected = True
    End Sub


    '------------------------------------------------------
    'グラフ表示

    Private Sub InitGraph(chart As Chart)
        ' Needs the designer to have given the chart at least one legend and one chart area, since
        ' index 0 of each is used throughout.
        chart.BackColor = Color.Black

        chart.Legends(0).BackColor = Color.Black
        chart.Legends(0).ForeColor = Color.PaleTurquoise

        ' Lets the user place a cursor and select a range along Y in steps of 1.
        chart.ChartAreas(0).CursorY.IsUserEnabled = True
        chart.ChartAreas(0).CursorY.IsUserSelectionEnabled = True
        chart.ChartAreas(0).CursorY.Interval = 1

        chart.ChartAreas(0).BackColor = Color.Black

        chart.ChartAreas(0).AxisY.LineColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisY.TitleForeColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisY.MajorGrid.LineColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisY.MajorGrid.LineDashStyle = ChartDashStyle.Solid
        chart.ChartAreas(0).AxisY.LabelStyle.ForeColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisY.MinorGrid.Enabled = False

        ' The secondary Y axis, red with dotted grid lines, carries the spring series; the
        ' turquoise primary axis holds both times.
        chart.ChartAreas(0).AxisY2.LineColor = Color.PaleVioletRed
        chart.ChartAreas(0).AxisY2.TitleForeColor = Color.PaleVioletRed
        chart.ChartAreas(0).AxisY2.MajorGrid.LineColor = Color.PaleVioletRed
        chart.ChartAreas(0).AxisY2.MajorGrid.LineDashStyle = ChartDashStyle.Dot
        chart.ChartAreas(0).AxisY2.LabelStyle.ForeColor = Color.PaleVioletRed
        chart.ChartAreas(0).AxisY2.MinorGrid.Enabled = False

        chart.ChartAreas(0).AxisX.LineColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisX.TitleForeColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisX.MajorGrid.LineColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisX.MajorGrid.LineDashStyle = ChartDashStyle.Solid
        chart.ChartAreas(0).AxisX.LabelStyle.ForeColor = Color.PaleTurquoise
        chart.ChartAreas(0).AxisX.MinorGrid.Enabled = False

        chart.ChartAreas(0).AxisY.Title = "時間[msec]"
        chart.ChartAreas(0).AxisY2.Title = "ばね係数"
        chart.ChartAreas(0).AxisX.Title = "回数"

        ' Series names double as keys in the chart AppendRecord, so renaming one here needs the
        ' same change there.
        chart.Series.Clear()
        chart.Series.Add(New Series() With {
                         .Name = "接地時間",
                         .YAxisType = AxisType.Primary,
                         .ChartType = SeriesChartType.Column
                         })
        chart.Series.Add(New Series() With {
                         .Name = "滞空時間",
                         .YAxisType = AxisType.Primary,
                         .ChartType = SeriesChartType.Column
                         })
        ' Drawn as a thick line on the secondary axis, so the spring values sit over the time
        ' columns on their own scale.
        chart.Series.Add(New Series() With {
                         .Name = "ばね係数",
                         .YAxisType = AxisType.Secondary,
                         .ChartType = SeriesChartType.FastLine,
                         .BorderWidth = 5
                         })
    End Sub

    Private Sub menuGraphAxis_Click(sender As Object, e As EventArgs, axis As Axis)
    End Sub

    ''' <summary>
    ''' Undoes any zoom on the X and primary Y axes; the secondary Y axis is left as it is.
    ''' </summary>
    Private Sub Chart1_DoubleClick(sender As Object, e As EventArgs)
        Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset()
        Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset()
    End Sub

    ''' <summary>
    ''' Empties every series and refills them over the same index range as the grid overload. It
    ''' then rescales the axes to fit the new points instead of the previous window.
    ''' </summary>
    Private Sub DisplayRecords(chart As Chart, start_index As Integer, count As Integer)
        For Each series As Series In chart.Series
            series.Points.Clear()
        Next

        For index As Integer = start_index To start_index + count - 1
            AppendRecord(chart, index + 1, _RecordsSet.Records(index))
        Next

        chart.ChartAreas(0).RecalculateAxesScale()
    End Sub

    Private Sub AppendRecord(chart As Chart, number As Integer, r As ClassRecord)
        ' With a positive grounding time, all three series get a point at the record's 1-based
        ' number. Otherwise only the flight time is plotted, leaving gaps in grounding and spring.
        ' The test here is "> 0" while the grid tests "= 0", and a zero flight time is still
        ' plotted as a zero column.
        If r.GroundingTime_msec > 0 Then
            chart.Series("接地時間").Points.AddXY(number, r.GroundingTime_msec)
            chart.Series("滞空時間").Points.AddXY(number, r.FlightTime_msec)
            chart.Series("ばね係数").Points.AddXY(number, r.SpringModulus)
        Else
            chart.Series("滞空時間").Points.AddXY(number, r.FlightTime_msec)
        End If
    End Sub


    Private Sub ButtonScrollToEnd_Click(sender As Object, e As EventArgs) Handles ButtonScrollToEnd.Click
        ' Every navigation handler does nothing at ten or fewer records, since the whole set is
        ' already shown.
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            _IndexOfFirstRecordShown = _RecordsSet.Records.Count - _CountOfRecordsToShow
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        End If
    End Sub

    Private Sub ButtonNextPage_Click(sender As Object, e As EventArgs) Handles ButtonNextPage.Click
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            ' Example with 25 records: from 0 the start becomes 10. From 10 it would become 20,
            ' but 20 + 10 > 25, so it is clamped to 15, the last full window.
            _IndexOfFirstRecordShown += _CountOfRecordsToShow
            If _IndexOfFirstRecordShown + _CountOfRecordsToShow > _RecordsSet.Records.Count Then
                _IndexOfFirstRecordShown = _RecordsSet.Records.Count - _CountOfRecordsToShow
            End If

            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        End If
    End Sub

    Private Sub ButtonNext_Click(sender As Object, e As EventArgs) Handles ButtonNext.Click
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            _IndexOfFirstRecordShown += 1
            ' A step past the last full window is clamped back, so at start 15 of 25 records the
            ' start stays 15.
            If _IndexOfFirstRecordShown + _CountOfRecordsToShow > _RecordsSet.Records.Count Then
                _IndexOfFirstRecordShown = _RecordsSet.Records.Count - _CountOfRecordsToShow
            End If
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        End If
    End Sub

    Private Sub ButtonPrevious_Click(sender As Object, e As EventArgs) Handles ButtonPrevious.Click
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            _IndexOfFirstRecordShown -= 1
            ' Lower bound of the window; at start 0 the click redraws the same ten records.
            If _IndexOfFirstRecordShown < 0 Then
                _IndexOfFirstRecordShown = 0
            End If
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        End If
    End Sub

    Private Sub ButtonPreviousPage_Click(sender As Object, e As EventArgs) Handles ButtonPreviousPage.Click
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            ' Example: from 15, one page back gives 5; another gives -5, which is clamped to 0.
            _IndexOfFirstRecordShown -= _CountOfRecordsToShow
            If _IndexOfFirstRecordShown < 0 Then
                _IndexOfFirstRecordShown = 0
            End If
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        End If
    End Sub

    Private Sub ButtonScrollToStart_Click(sender As Object, e As EventArgs) Handles ButtonScrollToStart.Click
        If _RecordsSet.Records.Count > _CountOfRecordsToShow Then
            _IndexOfFirstRecordShown = 0
            DisplayRecords(DataGridView1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
            DisplayRecords(Chart1, _IndexOfFirstRecordShown, _CountOfRecordsToShow)
        End If
    End Sub

    ''' <summary>
    ''' Opens the media file through the shell, so the program associated with its type plays it.
    ''' Any exception from starting it ends in the warning box.
    ''' </summary>
    Private Sub ButtonPlayMovie_Click(sender As Object, e As EventArgs) Handles ButtonPlayMovie.Click
        Try
            If (New FileInfo(_RecordsSet.MediaFileName)).Exists = True Then
                System.Diagnostics.Process.Start(_RecordsSet.MediaFileName)
            End If
        Catch ex As Exception
            MessageBox.Show("動画の再生に失敗しました", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ButtonSavePictureAs_Click(sender As Object, e As EventArgs) Handles ButtonSavePictureAs.Click
        ' Handles a click before any set was assigned after the parameterless constructor.
        If _RecordsSet Is Nothing Then Return

        Me.SaveFileDialog1.Title = "名前を付けて保存"
        Me.SaveFileDialog1.DefaultExt = ".png"
        Me.SaveFileDialog1.Filter = "画像ファイル(*.png)|*.png"
        ' The suggested name joins the set's time as yyyyMMdd_HHmmss, the measurement name, the
        ' user ID and the user name with underscores.
        Me.SaveFileDialog1.FileName = $"{_RecordsSet.Time.ToString("yyyyMMdd_HHmmss")}_{_RecordsSet.Measurement.MeasurementName}_{_RecordsSet.User.UserID}_{_RecordsSet.User.UserName}.png"
        Dim res As DialogResult = Me.SaveFileDialog1.ShowDialog

        If res = DialogResult.OK Then
            Try
                ' Renders Panel1 at its current size into a bitmap and writes it to the chosen
                ' path. The Using block frees the bitmap even when saving fails, and any error
                ' shows the warning box.
                Using buffer As New Bitmap(Panel1.Width, Panel1.Height)
                    Panel1.DrawToBitmap(buffer, New Rectangle(0, 0, Panel1.Width, Panel1.Height))
                    buffer.Save(Me.SaveFileDialog1.FileName)
                End Using

                MessageBox.Show("ファイルを保存しました", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                MessageBox.Show("ファイルの保存に失敗しました", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

End Class

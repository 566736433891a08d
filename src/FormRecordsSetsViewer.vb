''' <summary>
''' Lists measurement records sets in a grid and shows the selected set's contents in a viewer
''' beside it. Each row's Tag holds its ClassRecordsSet, and every handler reads the set back from
''' there. Bulk delete and edit act on the rows whose check box is ticked. They raise events
''' carrying those sets so the owner can change the data, and then update only the grid's own cells.
''' The owner adds rows through Entry. The viewer control is created the first time a row is
''' selected.
''' </summary>
Public Class FormRecordsSetsViewer
    Public Event RecordsSet_DoubleClicked(ByVal records_set As ClassRecordsSet)
    ''' <summary>
    ''' Raised after the user confirms the delete and before the checked rows are removed from the
    ''' grid. The handler gets the sets, and the grid rows are removed here afterwards.
    ''' </summary>
    Public Event ButtonDeleteRecordsClicked(ByVal records_sets As List(Of ClassRecordsSet))
    ''' <summary>
    ''' Raised before the 測定者 cells are rewritten. This form never changes the ClassRecordsSet
    ''' objects in the row Tags itself.
    ''' </summary>
    Public Event ButtonEditRecordsUserClicked(ByVal records_sets As List(Of ClassRecordsSet), ByVal new_user As ClassUser)
    Public Event ButtonEditRecordsMeasurementClicked(ByVal records_sets As List(Of ClassRecordsSet), ByVal new_measurement As ClassMeasurement)

    ''' <summary>
    ''' Stays Nothing until ShowRecordsSetContents first finds a selected row. Entry checks it so
    ''' that the first set added is shown even without auto_scroll.
    ''' </summary>
    Dim _RecordsSetViewer As ControlRecordsSetViewer
    Dim _RecordsSetShown As ClassRecordsSet
    ''' <summary>
    ''' Passed to the selector dialog, whose IndexSelected is then used as an index back into this
    ''' same list.
    ''' </summary>
    Dim _MeasurementsList As List(Of ClassMeasurement)
    Dim _UsersList As List(Of ClassUser)

    Public Sub New(ByVal title As String, ByVal measurements_list As List(Of ClassMeasurement), ByVal users_list As List(Of ClassUser))
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加してください。
        Me.Text = title
        _MeasurementsList = measurements_list
        _UsersList = users_list

        ' Must run before any Entry call, because AddRecordsSet addresses cells by these column
        ' names.
        InitGrid(DataGridView1)
    End Sub

    Private Sub InitGrid(ByVal grid As DataGridView)
        ' The grid is editable only so the check boxes can be toggled; every other column is set
        ' ReadOnly.
        grid.ReadOnly = False
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeColumns = False
        grid.AllowUserToResizeRows = False
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.RowHeadersVisible = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' With single selection, SelectedRows(0) in ShowRecordsSetContents is the one selected
        ' row.
        grid.MultiSelect = False

        With grid.Columns

            ' The check column is added first, so the single value in AddRecordsSet's Rows.Add
            ' fills it.
            Dim checkbox_column As New DataGridViewCheckBoxColumn()
            checkbox_column.Name = "Check"
            checkbox_column.HeaderText = ""
            checkbox_column.Width = 20
            checkbox_column.Resizable = DataGridViewTriState.False
            checkbox_column.ReadOnly = False
            checkbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            checkbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                        .Alignment = DataGridViewContentAlignment.MiddleLeft
                    }
            .Add(checkbox_column)

            Dim textbox_column As DataGridViewColumn

            textbox_column = New DataGridViewTextBoxColumn()
            ' Column names are the keys used by AddRecordsSet, SortCompare and the edit handlers,
            ' so a rename must be made in all of them. Dates are stored as yyyy/MM/dd HH:mm:ss
            ' text, which also sorts chronologically as a string.
            textbox_column.Name = "日時"
            textbox_column.Width = 120
            textbox_column.Resizable = DataGridViewTriState.False
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                        .Alignment = DataGridViewContentAlignment.MiddleLeft
                    }
            .Add(textbox_column)


            textbox_column = New DataGridViewTextBoxColumn()
            textbox_column.Name = "測定種目"
            textbox_column.Width = 100
            textbox_column.Resizable = DataGridViewTriState.True
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                        .Alignment = DataGridViewContentAlignment.MiddleLeft
                    }
            .Add(textbox_column)

            textbox_column = New DataGridViewTextBoxColumn()
            textbox_column.Name = "測定者"
            textbox_column.Width = 100
            textbox_column.Resizable = DataGridViewTriState.True
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                        .Alignment = DataGridViewContentAlignment.MiddleLeft
                    }
            .Add(textbox_column)

            textbox_column = New DataGridViewTextBoxColumn()
            ' The four numeric columns hold strings and rely on SortCompare for numeric ordering.
            textbox_column.Name = "回数"
            textbox_column.Width = 60
            textbox_column.Resizable = DataGridViewTriState.False
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                        .Alignment = DataGridViewContentAlignment.MiddleRight
                    }
            .Add(textbox_column)

            textbox_column = New DataGridViewTextBoxColumn()
            textbox_column.Name = "ばね係数"
            textbox_column.Width = 80
            textbox_column.Resizable = DataGridViewTriState.False
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                        .Alignment = DataGridViewContentAlignment.MiddleRight
                    }
            .Add(textbox_column)

            textbox_column = New DataGridViewTextBoxColumn()
            textbox_column.Name = "跳躍高さ[cm]"
            textbox_column.Width = 100
            textbox_column.Resizable = DataGridViewTriState.False
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                    .Alignment = DataGridViewContentAlignment.MiddleRight
                    }
            .Add(textbox_column)

            textbox_column = New DataGridViewTextBoxColumn()
            textbox_column.Name = "RJ指数"
            textbox_column.Width = 80
            textbox_column.Resizable = DataGridViewTriState.False
            textbox_column.ReadOnly = True
            textbox_column.SortMode = DataGridViewColumnSortMode.Automatic
            textbox_column.DefaultCellStyle = New DataGridViewCellStyle With {
                    .Alignment = DataGridViewContentAlignment.MiddleRight
                    }
            .Add(textbox_column)
        End With

    End Sub
    ''' <summary>
    ''' Appends one row for the set. With auto_scroll the new row is selected and shown. Without it,
    ''' the viewer is filled only when it does not exist yet. For example, a first call with
    ''' auto_scroll False selects row 0 and creates the viewer for it, while later calls leave the
    ''' current display alone.
    ''' </summary>
    Public Sub Entry(ByVal records_set As ClassRecordsSet, ByVal auto_scroll As Boolean)
        AddRecordsSet(DataGridView1, records_set, auto_scroll)
        If auto_scroll = True Or _RecordsSetViewer Is Nothing Then
            ShowRecordsSetContents(DataGridView1)
        End If
    End Sub
    ''' <summary>
    ''' Also fires when rows are removed. ShowRecordsSetContents ignores the call when no row is
    ''' selected.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellChanged
        Dim grid As DataGridView = sender
        ShowRecordsSetContents(grid)
        grid.Refresh()
    End Sub

    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        ' RowIndex is -1 for a column header double-click, so only data rows raise the event.
        If e.RowIndex >= 0 Then
            Dim grid As DataGridView = sender
            Dim row As DataGridViewRow = grid.Rows(e.RowIndex)
            RaiseEvent RecordsSet_DoubleClicked(row.Tag)
        End If
    End Sub


    ''' <summary>
    ''' The numeric columns hold text, so a plain string sort would place "10.2" before "9.5". Here
    ''' both values are converted and compared as numbers: 9.5 against 10.2 gives -1.
    ''' </summary>
    Private Sub DataGridView1_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles DataGridView1.SortCompare
        Dim col_name As String = e.Column.Name
        Select Case col_name
            Case "回数", "ばね係数", "跳躍高さ[cm]", "RJ指数"
                Try
                    ' A "-" cell cannot be converted, so the exception path hands that pair back
                    ' to the grid's own text comparison.
                    Dim double1 As Double = Convert.ToDouble(e.CellValue1)
                    Dim double2 As Double = Convert.ToDouble(e.CellValue2)

                    ' This gives the sign of the difference: negative gives -1, equal gives 0 and
                    ' anything else gives 1.
                    If double1 - double2 < 0 Then
                        e.SortResult = -1
                    ElseIf double1 = double2 Then
                        e.SortResult = 0
                    Else
                        e.SortResult = 1
                    End If

                    e.Handled = True
                Catch ex As Exception
                    ' Handled False makes the grid fall back to its default comparison for this
                    ' pair.
                    e.Handled = False
                End Try
            Case Else
                e.Handled = False
        End Select
    End Sub

    Private Sub AddRecordsSet(ByVal grid As DataGridView, ByVal records_set As ClassRecordsSet, ByVal auto_scroll As Boolean)
        ' AllowUserToAddRows is False, so there is no placeholder row and Count - 1 is the row
        ' just added.
        grid.Rows.Add(New Object() {False})

        Dim row_index As Integer = grid.Rows.Count - 1

        grid.Rows(row_index).Cells("Check").Value = False
        grid.Rows(row_index).Cells("日時").Value = records_set.Time.ToString("yyyy/MM/dd HH:mm:ss")
        grid.Rows(row_index).Cells("測定種目").Value = records_set.Measurement.ToString
        grid.Rows(row_index).Cells("測定者").Value = records_set.User.ToString
        ' The count is stored as text, and SortCompare sorts it numerically.
        grid.Rows(row_index).Cells("回数").Value = records_set.Records.Count.ToString


        Dim d As Double

        ' A maximum of zero or less is shown as "-". Otherwise it is formatted, for example 1.5
        ' becomes "1.50", a height of 32.46 becomes "32.5" and an RJ index of 2.1 becomes "2.100".
        d = records_set.SpringModulus_Max
        grid.Rows(row_index).Cells("ばね係数").Value = If(d > 0, d.ToString("0.00"), "-")

        d = records_set.Height_cm_Max
        grid.Rows(row_index).Cells("跳躍高さ[cm]").Value = If(d > 0, d.ToString("0.0"), "-")

        d = records_set.RJIndex_Max
        grid.Rows(row_index).Cells("RJ指数").Value = If(d > 0, d.ToString("0.000"), "-")

        ' The Tag is what the double-click, delete, edit and display code read the set back from.
        grid.Rows(row_index).Tag = records_set

        ' Selecting the new row clears the previous selection, because MultiSelect is False, and
        ' the row is scrolled to the top. Without auto_scroll, an existing selection is kept, and
        ' row 0 is selected only when nothing is selected.
        If auto_scroll = True Then
            grid.Rows(row_index).Selected = True
            grid.FirstDisplayedScrollingRowIndex = row_index

        Else
            If grid.SelectedRows.Count = 0 Then
                grid.Rows(0).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the set from the selected row's Tag and passes it to the viewer, creating and docking
    ''' the viewer in Panel2 on first use. With no selected row nothing happens, so after every row
    ''' is deleted the viewer is not updated.
    ''' </summary>
    Private Sub ShowRecordsSetContents(ByVal grid As DataGridView)
        If grid.SelectedRows.Count > 0 Then
            Dim records_set As ClassRecordsSet = grid.SelectedRows(0).Tag

            If _RecordsSetViewer Is Nothing Then
                _RecordsSetViewer = New ControlRecordsSetViewer()
                _RecordsSetViewer.Dock = DockStyle.Fill
                SplitContainer1.Panel2.Controls.Add(_RecordsSetViewer)
            End If
            _RecordsSetViewer.SetRecords(records_set)
            _RecordsSetViewer.Refresh()
            _RecordsSetShown = records_set
        End If
    End Sub


    ''' <summary>
    ''' Sets every row's check box to match. This also fires when the delete handler resets the box
    ''' to False, which unchecks any rows that remain.
    ''' </summary>
    Private Sub CheckRecordsAll_CheckedChanged(sender As Object, e As EventArgs) Handles CheckRecordsAll.CheckedChanged
        Dim checked As Boolean = CType(sender, CheckBox).Checked
        With DataGridView1
            For row_index As Integer = 0 To .Rows.Count - 1
                .Rows(row_index).Cells("Check").Value = checked
            Next
        End With
    End Sub

    Private Sub ButtonDeleteRecords_Click(sender As Object, e As EventArgs) Handles ButtonDeleteRecords.Click

        With DataGridView1
            ' Collects the ticked rows' sets in grid order. The row selection plays no part in
            ' this.
            Dim delete_records_set_list As New List(Of ClassRecordsSet)
            For row_index As Integer = 0 To .Rows.Count - 1

                If Convert.ToBoolean(.Rows(row_index).Cells("Check").Value) = True Then
                    delete_records_set_list.Add(.Rows(row_index).Tag)

                End If
            Next

            If delete_records_set_list.Count > 0 Then
                If MessageBox.Show($"選択したレコードを削除します。{vbCrLf}この操作は元に戻せません。{vbCrLf}よろしいですか？", My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    RaiseEvent ButtonDeleteRecordsClicked(delete_records_set_list)
                    ' Rows are removed from the last to the first so that removing one does not
                    ' shift the indices of rows not yet visited. Removal follows the check values,
                    ' not the list passed with the event.
                    For row_index As Integer = .Rows.Count - 1 To 0 Step -1
                        If Convert.ToBoolean(.Rows(row_index).Cells("Check").Value) = True Then
                            .Rows.RemoveAt(row_index)
                        End If
                    Next
                    ' Shows whichever row the grid selected after the removal, if any.
                    ShowRecordsSetContents(DataGridView1)
                    CheckRecordsAll.Checked = False
                End If
            Else
                MessageBox.Show("レコードを選択してください", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Changes the measurement of every ticked row. The set chosen in the dialog goes to the owner
    ''' through the event, and the 測定種目 cells are rewritten with its ToString. The check marks are
    ''' left ticked afterwards, unlike after a delete.
    ''' </summary>
    Private Sub ButtonEditRecordsMeasurement_Click(sender As Object, e As EventArgs) Handles ButtonEditRecordsMeasurement.Click
        With DataGridView1
            Dim edited_records_set_list As New List(Of ClassRecordsSet)
            For row_index As Integer = 0 To .Rows.Count - 1

                If Convert.ToBoolean(.Rows(row_index).Cells("Check").Value) = True Then
                    edited_records_set_list.Add(.Rows(row_index).Tag)
                End If
            Next

            If edited_records_set_list.Count > 0 Then
                Dim form As New FormListItemSelector("選択したレコードの測定種目を修正", _MeasurementsList, 0, True)
                If form.ShowDialog = DialogResult.OK Then
                    ' IndexSelected indexes _MeasurementsList, the same list the dialog was given.
                    RaiseEvent ButtonEditRecordsMeasurementClicked(edited_records_set_list, _MeasurementsList(form.IndexSelected))
                    For row_index As Integer = 0 To .Rows.Count - 1

                        If Convert.ToBoolean(.Rows(row_index).Cells("Check").Value) = True Then
                            .Rows(row_index).Cells("測定種目").Value = _MeasurementsList(form.IndexSelected).ToString
                        End If
                    Next
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here whether the user chose OK or not.
                form.Dispose()
                form = Nothing
                ' Runs on Cancel too, redisplaying the selected set after any change the owner
                ' made.
                ShowRecordsSetContents(DataGridView1)
            Else
                MessageBox.Show("レコードを選択してください", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End With
    End Sub

    ''' <summary>
    ''' Follows the same steps as the measurement edit, but uses _UsersList and the 測定者 column and
    ''' raises ButtonEditRecordsUserClicked.
    ''' </summary>
    Private Sub ButtonEditRecordsUser_Click(sender As Object, e As EventArgs) Handles ButtonEditRecordsUser.Click
        With DataGridView1
            Dim edited_records_set_list As New List(Of ClassRecordsSet)
            For row_index As Integer = 0 To .Rows.Count - 1

                If Convert.ToBoolean(.Rows(row_index).Cells("Check").Value) = True Then
                    edited_records_set_list.Add(.Rows(row_index).Tag)
                End If
            Next

            If edited_records_set_list.Count > 0 Then
                Dim form As New FormListItemSelector("選択したレコードの測定者を変更", _UsersList, 0, True)
                If form.ShowDialog = DialogResult.OK Then
                    ' IndexSelected indexes _UsersList, the same list the dialog was given.
                    RaiseEvent ButtonEditRecordsUserClicked(edited_records_set_list, _UsersList(form.IndexSelected))
                    For row_index As Integer = 0 To .Rows.Count - 1

                        If Convert.ToBoolean(.Rows(row_index).Cells("Check").Value) = True Then
                            .Rows(row_index).Cells("測定者").Value = _UsersList(form.IndexSelected).ToString
                        End If
                    Next
                End If
                form.Dispose()
                form = Nothing

                ' Redisplays the selected set so that a changed user reaches the viewer.
                ShowRecordsSetContents(DataGridView1)
            Else
                MessageBox.Show("レコードを選択してください", My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

        End With
    End Sub
End Class

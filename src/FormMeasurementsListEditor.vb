''' <summary>
''' Lets the user review and change a list of measurement names in a read-only, single-selection
''' grid, then hand the confirmed list back to the caller. The constructor fills the grid from the
''' given list, and the Add, Edit, Delete, Up and Down handlers change only the grid, each setting
''' the shared _Edited flag. Add and Edit copy every grid name into a fresh list and open
''' FormMeasurementEditor with it. When the user presses OK after a change, the grid rows are copied
''' into MeasurementsListConfirmed and the dialog closes with OK. While _Edited is still set,
''' FormClosing asks the user before the form may close.
''' </summary>
Public Class FormMeasurementsListEditor

    ' 確定した測定種目リスト
    Private _MeasurementsListConfirmed As List(Of ClassMeasurement) = New List(Of ClassMeasurement)
    ''' <summary>
    ''' 確定した測定種目リスト
    ''' </summary>
    Public ReadOnly Property MeasurementsListConfirmed As List(Of ClassMeasurement)
        Get
            ' The same list instance is returned on every call, and ButtonOK_Click clears and
            ' refills it in place. It stays empty until OK succeeds after a change.
            Return _MeasurementsListConfirmed
        End Get
    End Property

    ''' <summary>
    ''' Add, Edit, Delete, Up and Down set this after changing the grid, and only a successful OK
    ''' clears it. ButtonOK_Click and FormClosing both read it.
    ''' </summary>
    Private _Edited As Boolean = False ' 編集フラグ

    ''' <summary>
    ''' The incoming list is only read to fill the grid, and the form never changes it.
    ''' </summary>
    Public Sub New(ByVal title As String, ByVal measurements_list As List(Of ClassMeasurement))

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Text = title

        ' The grid must get its "Name" column here before ShowMeasurements writes cells by that
        ' column name.
        InitGrid(Me.DataGridView1)

        ' MeasurementsListConfirmed is not filled here, so a caller that closes without a change
        ' gets an empty list.
        ShowMeasurements(Me.DataGridView1, measurements_list)

    End Sub

    Private Sub InitGrid(ByVal grid As DataGridView)
        'グリッドの主な動作を決定するプロパティ
        grid.ReadOnly = True '読み取り専用にする
        grid.AllowUserToAddRows = False '行の追加を不可にする
        grid.AllowUserToDeleteRows = False '行の削除を不可にする
        grid.AllowUserToResizeColumns = False '列の大きさを変えられないようにする
        grid.AllowUserToResizeRows = False '行の大きさを変えられないようにする
        '外観のプロパティ
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect ' 行単位で選択可能にする。
        grid.MultiSelect = False ' 複数行選択を不可にする。
        '列の追加
        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "Name",
            .Width = 520,
            .Resizable = DataGridViewTriState.True,
            .SortMode = DataGridViewColumnSortMode.NotSortable,
            .DefaultCellStyle = New DataGridViewCellStyle With {
                .Alignment = DataGridViewContentAlignment.MiddleLeft
            }
        })

    End Sub

    ''' <summary>
    ''' Each row header gets its 1-based position, so the third measurement (index 2) shows "3". An
    ''' empty list leaves the grid with no rows.
    ''' </summary>
    Private Sub ShowMeasurements(ByVal grid As DataGridView, ByVal measurements_list As List(Of ClassMeasurement))

        ' 一覧をDataGridViewに表示する。
        For Each measurement As ClassMeasurement In measurements_list
            grid.Rows.Add(New DataGridViewRow())

            ' 新しい行
            Dim new_row_index As Integer = grid.Rows.Count - 1

            ' 行見出し(No.)
            grid.Rows(new_row_index).HeaderCell.Value = (new_row_index + 1).ToString()

            ' 測定種目名
            grid.Rows(new_row_index).Cells("Name").Value = measurement.MeasurementName

        Next

    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        ' Without a change, OK acts like Cancel and leaves the confirmed list as it was.
        If _Edited Then

            ' 種目リストに登録する。

            Me.MeasurementsListConfirmed.Clear()

            ' Names are copied in on-screen order, which is the order set by Up and Down.
            For Each row As DataGridViewRow In Me.DataGridView1.Rows

                Dim m As ClassMeasurement = New ClassMeasurement With {
                    .MeasurementName = row.Cells("Name").Value.ToString()
                }

                Me.MeasurementsListConfirmed.Add(m)

            Next

            ' 種目が登録されているか調べる。
            If (Me.MeasurementsListConfirmed.Count > 0) Then
                ' The flag is cleared before DialogResult is set because setting DialogResult
                ' closes the form and runs FormClosing. With the flag still set, OK would trigger
                ' the unsaved-changes prompt. If the grid has no rows, neither line runs, so the
                ' form stays open with an empty confirmed list.
                _Edited = False
                Me.DialogResult = DialogResult.OK
                Return
            End If

        Else

            ' Setting DialogResult on the modal form closes it with Cancel.
            Me.DialogResult = DialogResult.Cancel
            Return

        End If

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ' If changes are pending, FormClosing still asks for confirmation, and answering No keeps
        ' the form open.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' This runs for every close, whether from OK, Cancel or the window's close box. Index {0} is
    ''' the line break, so the two messages appear on separate lines.
    ''' </summary>
    Private Sub FormMeasurementsListEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If _Edited Then

            ' 編集されているにも関わらず登録されていない場合、確認する。
            If MessageBox.Show(String.Format("{1}{0}{2}",
          vbCrLf, "変更内容は保存されていません。", "画面を閉じてよろしいですか？"),
          My.Application.Info.Title,
          MessageBoxButtons.YesNo,
          MessageBoxIcon.Question) <> DialogResult.Yes Then
                ' Cancelling the close also keeps the form open after a DialogResult set by
                ' Cancel.
                e.Cancel = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' A row is added only while the row count is below
    ''' ClassMeasurementsListFile.MaximumMeasurementsCount. Otherwise a warning that starts with
    ''' that limit is shown.
    ''' </summary>
    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        '測定種目登録画面を表示する
        '「OK」がクリックされたときは、一覧に登録する
        ' 登録可能数を超えている場合、警告を表示する。

        If Me.DataGridView1.Rows.Count < ClassMeasurementsListFile.MaximumMeasurementsCount Then

            ' The editor gets a snapshot of every current name rather than the grid itself.
            Dim measurements_list As New List(Of ClassMeasurement)

            For Each row As DataGridViewRow In Me.DataGridView1.Rows
                measurements_list.Add(New ClassMeasurement With {
            .MeasurementName = row.Cells("Name").Value.ToString()
          })
            Next

            ' The index passed is -1, where the edit handlers pass the selected row's index.
            Dim editor As New FormMeasurementEditor(String.Format("{0}{1}", Me.Text, "(追加)"), measurements_list, -1)
            Dim dlgRet As DialogResult = editor.ShowDialog()
            If dlgRet = System.Windows.Forms.DialogResult.OK Then
                'OKのときは、一覧に追加する
                Me.DataGridView1.Rows.Add(New DataGridViewRow())
                '新しい行
                Dim new_row_index As Integer = Me.DataGridView1.Rows.Count - 1
                '行見出し
                Me.DataGridView1.Rows(new_row_index).HeaderCell.Value = (new_row_index + 1).ToString()
                '登録した測定種目
                Me.DataGridView1.Rows(new_row_index).Cells("Name").Value = editor.MeasurementConfirmed.MeasurementName
                ' 行を選択
                Me.DataGridView1.Rows(new_row_index).Selected = True

                ' The new row is numbered by its position, so with 3 existing rows it gets index 3
                ' and header "4". Because MultiSelect is off, selecting it moves the selection
                ' there.
                _Edited = True
            End If
            ' The editor is disposed only after its confirmed measurement has been read.
            editor.Dispose()
            editor = Nothing
        Else
            ' 登録可能数を超えた場合、

            MessageBox.Show(String.Format("{0}{1}",
              ClassMeasurementsListFile.MaximumMeasurementsCount.ToString(), "種目を越える登録はできません。"),
              My.Application.Info.Title,
              MessageBoxButtons.OK,
              MessageBoxIcon.Warning)

        End If

    End Sub

    ''' <summary>
    ''' Nothing happens when the grid is empty or no row is selected. With MultiSelect off,
    ''' SelectedRows holds at most one row.
    ''' </summary>
    Private Sub ButtonEdit_Click(sender As Object, e As EventArgs) Handles ButtonEdit.Click
        '測定種目編集画面を表示する
        '「OK」がクリックされたときは、一覧を更新する

        If Me.DataGridView1.Rows.Count > 0 Then
            ' データが１行以上ある場合、
            If Me.DataGridView1.SelectedRows.Count > 0 Then
                ' 行選択されている場合、

                Dim measurements_list As New List(Of ClassMeasurement)

                For Each row As DataGridViewRow In Me.DataGridView1.Rows
                    measurements_list.Add(New ClassMeasurement With {
                .MeasurementName = row.Cells("Name").Value.ToString()
              })
                Next

                Dim row_selected As DataGridViewRow = Me.DataGridView1.SelectedRows.Item(0)

                ' The selected row's index tells the editor which entry in the snapshot is being
                ' changed.
                Dim editor As New FormMeasurementEditor(String.Format("{0}{1}", Me.Text, "(編集)"), measurements_list, row_selected.Index)
                Dim dlgRet As DialogResult = editor.ShowDialog()
                ' Only the Name cell is replaced, so the row header number and the row's position
                ' stay the same.
                If dlgRet = DialogResult.OK Then
                    'OKのときは、選択している行を更新する
                    row_selected.Cells("Name").Value = editor.MeasurementConfirmed.MeasurementName

                    _Edited = True
                End If
                editor.Dispose()
                editor = Nothing

            End If
        End If
    End Sub

    ''' <summary>
    ''' e.RowIndex is -1 when the column header is double-clicked, and that case is skipped. The row
    ''' that is edited is taken from SelectedRows, not from e.RowIndex.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        '測定種目編集画面を表示する
        '「OK」がクリックされたときは、一覧を更新する

        If Me.DataGridView1.Rows.Count > 0 Then
            ' データが１行以上ある場合、
            If e.RowIndex >= 0 Then
                ' 行選択されている場合、

                Dim measurements_list As New List(Of ClassMeasurement)

                For Each row As DataGridViewRow In Me.DataGridView1.Rows
                    measurements_list.Add(New ClassMeasurement With {
            .MeasurementName = row.Cells("Name").Value.ToString()
          })
                Next

                Dim row_selected As DataGridViewRow = Me.DataGridView1.SelectedRows.Item(0)

                Dim editor As New FormMeasurementEditor(String.Format("{0}{1}", Me.Text, "(編集)"), measurements_list, row_selected.Index)
                Dim dlgRet As DialogResult = editor.ShowDialog()
                If dlgRet = DialogResult.OK Then
                    'OKのときは、選択している行を更新する
                    row_selected.Cells("Name").Value = editor.MeasurementConfirmed.MeasurementName

                    _Edited = True
                End If
                editor.Dispose()
                editor = Nothing

            End If
        End If

    End Sub

    ''' <summary>
    ''' The removed row's name is shown in the confirmation message, and the row is removed only if
    ''' the user answers Yes.
    ''' </summary>
    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        '一覧で選択されている行のデータを削除する
        If Me.DataGridView1.Rows.Count > 0 Then
            ' データが１行以上ある場合、
            If Me.DataGridView1.SelectedRows.Count > 0 Then
                ' 行選択されている場合、

                Dim the_row As DataGridViewRow = Me.DataGridView1.SelectedRows.Item(0)
                ' The index is read before removal, because renumbering starts at the position the
                ' removed row leaves empty.
                Dim row_index As Integer = the_row.Index

                ' 行に含まれる値を取得する。
                Dim m As ClassMeasurement = New ClassMeasurement With {
          .MeasurementName = the_row.Cells("Name").Value.ToString()
        }

                'メッセージボックスを表示する
                If MessageBox.Show(String.Format("{1}{0}{0}{2}",
          vbCrLf, "測定種目を削除してよろしいですか？", m.ToString()),
          My.Application.Info.Title,
          MessageBoxButtons.YesNo,
          MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                    Me.DataGridView1.Rows.Remove(the_row)

                    ' 行見出しを更新
                    For index As Integer = row_index To Me.DataGridView1.Rows.Count - 1
                        ' Rows below the removed one move up by one and are renumbered. For
                        ' example, deleting index 1 of 4 rows relabels the rows now at indices 1
                        ' and 2 as "2" and "3". Deleting the last row leaves nothing to renumber.
                        Me.DataGridView1.Rows(index).HeaderCell.Value = (index + 1).ToString()
                    Next

                    _Edited = True

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This needs at least two rows and a selection, and does nothing when the top row is selected.
    ''' </summary>
    Private Sub ButtonUP_Click(sender As Object, e As EventArgs) Handles ButtonUP.Click
        '上へボタン

        If Me.DataGridView1.Rows.Count > 1 Then
            'データが２行以上ある場合

            If Me.DataGridView1.SelectedRows.Count > 0 Then
                '行が選択されている場合

                Dim select_row1 As DataGridViewRow = Me.DataGridView1.SelectedRows.Item(0)
                Dim rowindex1 As Integer
                rowindex1 = select_row1.Index
                If rowindex1 > 0 Then
                    '先頭行ではない場合、上の行と交換する

                    Dim select_row2 As DataGridViewRow = Me.DataGridView1.Rows(rowindex1 - 1)

                    ' Both names are copied before either cell is written, so the first write
                    ' cannot overwrite a value that is still needed.
                    Dim m1 As ClassMeasurement = New ClassMeasurement With {
                        .MeasurementName = select_row1.Cells("Name").Value.ToString()
                    }
                    Dim m2 As ClassMeasurement = New ClassMeasurement With {
                        .MeasurementName = select_row2.Cells("Name").Value.ToString()
                    }

                    ' Only the Name values are swapped and the rows stay where they are, so the
                    ' header numbers stay correct without renumbering. Selecting index 2 swaps it
                    ' with index 1.
                    Me.DataGridView1.Rows(rowindex1 - 1).Cells("Name").Value = m1.MeasurementName
                    Me.DataGridView1.Rows(rowindex1).Cells("Name").Value = m2.MeasurementName

                    ' 上に変更した行を選択する。
                    Me.DataGridView1.Rows(rowindex1 - 1).Selected = True

                    _Edited = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' This mirrors ButtonUP_Click and does nothing when the last row is selected.
    ''' </summary>
    Private Sub ButtonDown_Click(sender As Object, e As EventArgs) Handles ButtonDown.Click
        '下へボタン
        If Me.DataGridView1.Rows.Count > 1 Then
            'データが２行以上ある場合

            If Me.DataGridView1.SelectedRows.Count > 0 Then
                '行が選択されている場合

                Dim select_row1 As DataGridViewRow = Me.DataGridView1.SelectedRows.Item(0)
                Dim rowindex1 As Integer
                rowindex1 = select_row1.Index
                If rowindex1 < Me.DataGridView1.Rows.Count - 1 Then
                    '末尾行ではない場合、下の行と交換する

                    Dim select_row2 As DataGridViewRow = Me.DataGridView1.Rows(rowindex1 + 1)

                    Dim m1 As ClassMeasurement = New ClassMeasurement With {
                        .MeasurementName = select_row1.Cells("Name").Value.ToString()
                    }
                    Dim m2 As ClassMeasurement = New ClassMeasurement With {
                        .MeasurementName = select_row2.Cells("Name").Value.ToString()
                    }

                    ' Swapping values moves the selected name down one position, for example from
                    ' index 1 to index 2, and the selection follows it.
                    Me.DataGridView1.Rows(rowindex1 + 1).Cells("Name").Value = m1.MeasurementName
                    Me.DataGridView1.Rows(rowindex1).Cells("Name").Value = m2.MeasurementName

                    ' 下に変更した行を選択する。
                    Me.DataGridView1.Rows(rowindex1 + 1).Selected = True

                    _Edited = True
                End If
            End If
        End If
    End Sub

End Class

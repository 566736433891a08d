''' <summary>
''' Lists measurement sessions, one grid row per ClassRecordsSet, and shows the selected row's
''' records in a ControlRecordsSetViewer placed in SplitContainer1's second panel. Entry adds a row
''' through AddRecordsSet, which stores the set in the row's Tag and picks the selected row;
''' ShowRecordsSetContents then reads the set back from the selected row's Tag. The viewer is built
''' on first display and reused, and it is refreshed by changes of the current cell and, when
''' auto-scrolling, by new entries. Double-clicking a row raises RecordsSet_DoubleClicked with that
''' row's set.
''' </summary>
Public Class FormRecordsSetsViewer2

    Event RecordsSet_DoubleClicked(records_set As ClassRecordsSet)

    Private _RecordsSetViewer As ControlRecordsSetViewer
    Private _RecordsSetShown As ClassRecordsSet

    Sub New(title As String)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しのあとで初期化を追加します。
        Me.Text = title

        ' データグリッドを初期化する
        InitGrid(Me.DataGridView1)

    End Sub

    ''' <summary>
    ''' The column names set here are the keys AddRecordsSet writes cells by and SortCompare
    ''' switches on, so renaming one means changing all three places. Every column is read-only even
    ''' though the grid itself is not, and single full-row selection keeps at most one row in
    ''' SelectedRows.
    ''' </summary>
    Private Sub InitGrid(grid As DataGridView)

        ' 読み暇
        grid.ReadOnly = False

        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeColumns = False
        grid.AllowUserToResizeRows = False
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.RowHeadersVisible = False
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "日時",
            .Width = 120,
            .Resizable = DataGridViewTriState.False,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
            .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft}
        })

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "測定種目",
            .Width = 100,
            .Resizable = DataGridViewTriState.True,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
            .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft}
        })

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "測定者",
            .Width = 100,
            .Resizable = DataGridViewTriState.True,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
            .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft}
         })

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "回数",
            .Width = 60,
            .Resizable = DataGridViewTriState.False,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
             .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
         })

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "ばね係数",
            .Width = 80,
            .Resizable = DataGridViewTriState.False,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
            .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
        })

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "跳躍高さ[cm]",
            .Width = 100,
            .Resizable = DataGridViewTriState.False,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
            .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
        })

        grid.Columns.Add(New DataGridViewTextBoxColumn With {
            .Name = "RJ指数",
            .Width = 80,
            .Resizable = DataGridViewTriState.False,
            .ReadOnly = True,
            .SortMode = DataGridViewColumnSortMode.Automatic,
            .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleRight}
        })

    End Sub

    ''' <summary>
    ''' The viewer follows a new entry only when auto-scrolling; otherwise it is just built on the
    ''' first entry and keeps showing the selected set.
    ''' </summary>
    Public Sub Entry(records_set As ClassRecordsSet, auto_scroll As Boolean)

        ' データグリッドに情報を追加
        AddRecordsSet(Me.DataGridView1, records_set, auto_scroll)

        ' 測定結果表示コントローラを構成
        If auto_scroll = True Or _RecordsSetViewer Is Nothing Then

            ' データグリッドに表示されている西ットのコントロールを表示
            ShowRecordsSetContents(Me.DataGridView1)

        End If

    End Sub

    ''' <summary>
    ''' Fires as the current cell moves, so moving to another row reloads the viewer from the
    ''' selected row's set.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellChanged(sender As Object, e As EventArgs) _
     Handles DataGridView1.CurrentCellChanged

        Dim grid As DataGridView = CType(sender, DataGridView)

        ' 選択された回の画面を構成する
        ShowRecordsSetContents(grid)

        ' 画面を更新
        grid.Refresh()

    End Sub

    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles DataGridView1.CellMouseDoubleClick

        If e.RowIndex < 0 Then
            ' 見出し行をクリックしたときに何もしない
            Exit Sub
        End If

        Dim grid As DataGridView = CType(sender, DataGridView)
        Dim row As DataGridViewRow = grid.Rows(e.RowIndex)
        ' Tag holds the ClassRecordsSet stored by AddRecordsSet, so handlers receive the same
        ' object the row displays.
        RaiseEvent RecordsSet_DoubleClicked(CType(row.Tag, ClassRecordsSet))

    End Sub

    Private Sub DataGridView1_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) _
        Handles DataGridView1.SortCompare

        ' Numeric columns compare by value rather than as text, so "9.5" sorts before "10.2"; the
        ' date column stays a text sort, which is chronological because its fixed-width yyyy/MM/dd
        ' HH:mm:ss format orders like its characters.
        Select Case e.Column.Name

            Case "回数", "ばね係数", "跳躍高さ[cm]", "RJ指数"

                Try
                    Dim d0 As Double = Convert.ToDouble(e.CellValue1)
                    Dim d1 As Double = Convert.ToDouble(e.CellValue2)
                    If d0 - d1 < 0 Then
                        e.SortResult = -1
                    ElseIf d0 = d1 Then
                        e.SortResult = 0
                    Else
                        e.SortResult = 1
                    End If
                    e.Handled = True
                Catch ex As Exception
                    e.Handled = False
                End Try

            Case Else
                e.Handled = False

        End Select


    End Sub

    Private Sub AddRecordsSet(grid As DataGridView, records_set As ClassRecordsSet, auto_scroll As Boolean)

        ' 新しい行を追加
        grid.Rows.Add(New DataGridViewRow)

        ' 行の index を設定
        Dim index As Integer = grid.Rows.Count - 1

        ' データを行にセット
        grid.Rows(index).Cells("日時").Value = records_set.Time.ToString("yyyy/MM/dd HH:mm:ss")
        grid.Rows(index).Cells("測定種目").Value = records_set.Measurement.ToString
        grid.Rows(index).Cells("測定者").Value = records_set.User.ToString
        grid.Rows(index).Cells("回数").Value = records_set.Records.Count.ToString

        Dim sm As Double = records_set.SpringModulus_Max
        ' Maximums of 0 or less, which an empty set yields, show as "-"; a best value of 32.46 in
        ' the height column would show as "32.5".
        grid.Rows(index).Cells("ばね係数").Value = If(sm > 0, sm.ToString("0.00"), "-")

        Dim h As Double = records_set.Height_cm_Max
        grid.Rows(index).Cells("跳躍高さ[cm]").Value = If(h > 0, h.ToString("0.0"), "-")

        Dim rji As Double = records_set.RJIndex_Max
        grid.Rows(index).Cells("RJ指数").Value = If(rji > 0, rji.ToString("0.000"), "-")

        ' The Tag links the row to its set; ShowRecordsSetContents and the double-click handler
        ' read it back.
        grid.Rows(index).Tag = records_set

        If auto_scroll = True Then
            ' 自動スクロールであれば、最後の行を選択状態にする
            grid.Rows(index).Selected = True
            ' With MultiSelect off, selecting the new row deselects the previous one, and
            ' scrolling makes it the first displayed row where the grid allows.
            grid.FirstDisplayedScrollingRowIndex = index

        Else
            If grid.SelectedRows.Count = 0 Then
                ' 自動スクロールでない場合、一度も選択されていない場合、最初の行を選択状態にする
                grid.Rows(0).Selected = True
            End If
        End If

    End Sub

    Private Sub ShowRecordsSetContents(grid As DataGridView)

        ' 選択されていないときは抜ける 
        If grid.SelectedRows.Count <= 0 Then Exit Sub

        ' SelectedRows(0) is the only selected row, since the grid allows a single full-row
        ' selection.
        Dim row As DataGridViewRow = grid.SelectedRows(0)
        Dim records_set As ClassRecordsSet = CType(row.Tag, ClassRecordsSet)

        If _RecordsSetViewer Is Nothing Then

            ' 測定結果表示コントローラを構成
            _RecordsSetViewer = New ControlRecordsSetViewer()
            _RecordsSetViewer.Dock = DockStyle.Fill

            ' Created once and added to the split container's second panel; later calls only reuse
            ' it.
            Me.SplitContainer1.Panel2.Controls.Add(Me._RecordsSetViewer)

        End If

        ' 測定結果表示コントローラに対してデータの参照を設定
        _RecordsSetViewer.SetRecords(records_set)
        _RecordsSetViewer.Refresh()

        ' 選択された
        _RecordsSetShown = records_set

    End Sub
End Class

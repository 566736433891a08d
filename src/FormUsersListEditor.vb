''' <summary>
''' A modal dialog that shows a list of ClassUser entries in a read-only two-column grid and lets
''' the user add, edit, delete and reorder them. The grid is the working copy; the list passed to
''' the constructor is only read once, to fill it. Add and edit copy every grid row into a fresh
''' list and pass it to FormUserEditor with a target index, and write back only when that dialog
''' returns OK. Every change sets _Edited, which the OK button and the FormClosing prompt both
''' check. On OK with changes, the grid rows are copied into UsersListConfirmed for the caller to
''' read after ShowDialog returns OK.
''' </summary>
Public Class FormUsersListEditor
    ''' <summary>
    ''' Starts empty and is refilled only in ButtonOK_Click when there are edits, so a caller that
    ''' gets Cancel finds nothing new here.
    ''' </summary>
    Private _UsersListConfirmed As List(Of ClassUser) = New List(Of ClassUser)
    ''' <summary>
    ''' Set by add, edit, delete and both moves, and reset only when OK confirms a non-empty list;
    ''' FormClosing prompts while it is True.
    ''' </summary>
    Private _Edited As Boolean = False
    Public ReadOnly Property UsersListConfirmed As List(Of ClassUser)
        Get
            Return Me._UsersListConfirmed
        End Get
    End Property

    ''' <summary>
    ''' InitializeComponent must run first so DataGridView1 exists, and InitGrid must create the
    ''' named columns before ShowUsers writes cells by name.
    ''' </summary>
    Sub New(title As String, user_list As List(Of ClassUser))
        Me.InitializeComponent()
        Me.Text = title
        Me.InitGrid(Me.DataGridView1)
        Me.ShowUsers(Me.DataGridView1, user_list)
    End Sub
    ''' <summary>
    ''' Rows are read-only and fixed, so every change goes through the buttons; full-row single
    ''' selection means SelectedRows holds at most one row, which the handlers read as item 0.
    ''' </summary>
    Private Sub InitGrid(grid As DataGridView)
        grid.ReadOnly = True
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.AllowUserToResizeColumns = False
        grid.AllowUserToResizeRows = False
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        grid.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        grid.MultiSelect = False

        '行ヘッダは１から連番
        'ヘッダは自動調節

        grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "ID", .Width = 260, .Resizable = DataGridViewTriState.True, .SortMode = DataGridViewColumnSortMode.NotSortable, .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft}})
        ' The column names ID and Name are the keys every handler uses to read and write cells;
        ' NotSortable keeps the grid order equal to the list order that Up, Down and OK depend on.
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.Name = "Name", .Width = 260, .Resizable = DataGridViewTriState.True, .SortMode = DataGridViewColumnSortMode.NotSortable, .DefaultCellStyle = New DataGridViewCellStyle With {.Alignment = DataGridViewContentAlignment.MiddleLeft}})

    End Sub

    Private Sub ShowUsers(grid As DataGridView, user_list As List(Of ClassUser))
        For Each u As ClassUser In user_list
            grid.Rows.Add(New DataGridViewRow)
            ' The row just added is the last one, so Count - 1 is its index; the header is
            ' one-based, e.g. the third user has index 2 and shows "3".
            Dim index As Integer = grid.Rows.Count - 1
            grid.Rows(index).HeaderCell.Value = (index + 1).ToString()
            grid.Rows(index).Cells("ID").Value = u.UserID
            grid.Rows(index).Cells("Name").Value = u.UserName
        Next
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        If Me._Edited = True Then
            ' The confirmed list is rebuilt in the grid's current display order, so reordering
            ' with Up and Down carries through to the caller.
            Me.UsersListConfirmed.Clear()
            For Each r As DataGridViewRow In DataGridView1.Rows
                Dim u = New ClassUser With {.UserID = r.Cells("ID").Value.ToString, .UserName = r.Cells("Name").Value.ToString}
                Me.UsersListConfirmed.Add(u)
            Next

            ' With an empty grid no DialogResult is set, so the dialog stays open and _Edited
            ' stays True.
            If Me.UsersListConfirmed.Count > 0 Then
                ' Clearing the flag before setting DialogResult lets the resulting FormClosing
                ' pass without the unsaved-changes prompt.
                Me._Edited = False
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Else
            ' With no changes, OK behaves like Cancel and UsersListConfirmed is not refilled.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ' Setting DialogResult closes the form through FormClosing, so pending edits still trigger
        ' the prompt.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub FormUsersListEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me._Edited = True Then
            ' Any answer other than Yes cancels the close, keeping the form open with its edits.
            If MessageBox.Show(String.Format("{1}{0}{2}", ControlChars.NewLine, "変更内容は保存されていません。", "画面を閉じてよろしいですか？"), My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.Yes Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        ' Adding is refused once the grid already holds ClassUsersListFile.MaximumUsersCount rows.
        If Me.DataGridView1.Rows.Count < ClassUsersListFile.MaximumUsersCount Then
            Dim lst As New List(Of ClassUser)
            For Each r As DataGridViewRow In DataGridView1.Rows
                Dim u = New ClassUser With {.UserID = r.Cells("ID").Value.ToString, .UserName = r.Cells("Name").Value.ToString}
                lst.Add(u)
            Next
            ' The editor gets a snapshot of all current rows and -1 as the index, where edit
            ' passes the selected row's index instead.
            Dim f As New FormUserEditor(String.Format("{0}{1}", Me.Text, "(追加)"), lst, -1)
            If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                'グリッドへ追加
                Me.DataGridView1.Rows.Add(New DataGridViewRow)
                ' The new user is appended at the end, so its header number equals the new row
                ' count.
                Dim index As Integer = Me.DataGridView1.Rows.Count - 1
                Me.DataGridView1.Rows(index).HeaderCell.Value = (index + 1).ToString()
                Me.DataGridView1.Rows(index).Cells("ID").Value = f.UserConfirmed.UserID
                Me.DataGridView1.Rows(index).Cells("Name").Value = f.UserConfirmed.UserName
                ' Selecting the new row makes a following Edit, Delete, Up or Down act on it.
                Me.DataGridView1.Rows(index).Selected = True

                '編集されている
                Me._Edited = True
            End If
            ' A form shown with ShowDialog is not disposed on close, so it is disposed here after
            ' UserConfirmed has been read.
            f.Dispose()
            f = Nothing
        Else
            MessageBox.Show(String.Format("{0}{1}", ClassUsersListFile.MaximumUsersCount.ToString, "名を越える登録はできません。"), My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub ButtonEdit_Click(sender As Object, e As EventArgs) Handles ButtonEdit.Click
        If Me.DataGridView1.Rows.Count > 0 Then
            If Me.DataGridView1.SelectedRows.Count > 0 Then
                Dim lst As New List(Of ClassUser)
                For Each r As DataGridViewRow In DataGridView1.Rows
                    Dim u = New ClassUser With {.UserID = r.Cells("ID").Value.ToString, .UserName = r.Cells("Name").Value.ToString}
                    lst.Add(u)
                Next
                ' Only one row can be selected, so item 0 is the selection; the row keeps its
                ' place and header number.
                Dim row = Me.DataGridView1.SelectedRows.Item(0)
                Dim f As New FormUserEditor(String.Format("{0}{1}", Me.Text, "(編集)"), lst, row.Index)
                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    row.Cells("ID").Value = f.UserConfirmed.UserID
                    row.Cells("Name").Value = f.UserConfirmed.UserName
                    '編集されている
                    Me._Edited = True
                End If
                f.Dispose()
                f = Nothing
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same flow as ButtonEdit_Click, but it targets the double-clicked row instead of the
    ''' selection.
    ''' </summary>
    Private Sub DataGridView1_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseDoubleClick
        If Me.DataGridView1.Rows.Count > 0 Then
            ' RowIndex is -1 when the column header is double-clicked, so only data rows open the
            ' editor.
            If e.RowIndex >= 0 Then
                Dim lst As New List(Of ClassUser)
                For Each r As DataGridViewRow In DataGridView1.Rows
                    Dim u = New ClassUser With {.UserID = r.Cells("ID").Value.ToString, .UserName = r.Cells("Name").Value.ToString}
                    lst.Add(u)
                Next
                Dim row = Me.DataGridView1.Rows(e.RowIndex)
                Dim f As New FormUserEditor(String.Format("{0}{1}", Me.Text, "(編集)"), lst, row.Index)
                If f.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    row.Cells("ID").Value = f.UserConfirmed.UserID
                    row.Cells("Name").Value = f.UserConfirmed.UserName
                    '編集されている
                    Me._Edited = True
                End If
                f.Dispose()
                f = Nothing
            End If
        End If
    End Sub

    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        If Me.DataGridView1.Rows.Count > 0 Then
            If Me.DataGridView1.SelectedRows.Count > 0 Then
                Dim r = Me.DataGridView1.SelectedRows.Item(0)
                ' The index is kept before removal because it is needed afterwards to renumber the
                ' rows below.
                Dim index As Integer = r.Index
                Dim u = New ClassUser With {.UserID = (r.Cells("ID").Value.ToString), .UserName = (r.Cells("Name").Value.ToString)}
                If MessageBox.Show(String.Format("{1}{0}{0}{2}", ControlChars.NewLine, "測定者を削除してよろしいですか？", u.ToString), My.Application.Info.Title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

                    Me.DataGridView1.Rows.Remove(r)

                    '行Index振り直し
                    For i As Integer = index To Me.DataGridView1.Rows.Count - 1
                        ' Rows below the removed one shift up by one and need new headers; e.g.
                        ' removing index 1 of four rows gives the old third and fourth rows
                        ' indices 1 and 2, shown as "2" and "3", while rows above keep theirs.
                        Me.DataGridView1.Rows(i).HeaderCell.Value = (i + 1).ToString()
                    Next
                    '編集されている
                    Me._Edited = True

                End If
            End If
        End If
    End Sub

    Private Sub ButtonUP_Click(sender As Object, e As EventArgs) Handles ButtonUP.Click
        If Me.DataGridView1.Rows.Count > 1 Then
            If Me.DataGridView1.SelectedRows.Count > 0 Then
                Dim r = Me.DataGridView1.SelectedRows.Item(0)
                Dim index As Integer = r.Index
                ' The first row cannot move up; the swap exchanges cell values, not row objects,
                ' so header numbers stay correct without renumbering.
                If index > 0 Then
                    Dim r_up = Me.DataGridView1.Rows(index - 1)

                    ' Both users are copied before any cell is overwritten, so neither value is
                    ' lost during the swap.
                    Dim u1 = New ClassUser With {.UserID = (r.Cells("ID").Value.ToString), .UserName = (r.Cells("Name").Value.ToString)}
                    Dim u2 = New ClassUser With {.UserID = (r_up.Cells("ID").Value.ToString), .UserName = (r_up.Cells("Name").Value.ToString)}

                    Me.DataGridView1.Rows(index - 1).Cells("ID").Value = u1.UserID
                    Me.DataGridView1.Rows(index - 1).Cells("Name").Value = u1.UserName
                    Me.DataGridView1.Rows(index).Cells("ID").Value = u2.UserID
                    Me.DataGridView1.Rows(index).Cells("Name").Value = u2.UserName

                    ' Selection follows the moved user so repeated clicks keep moving the same
                    ' entry.
                    Me.DataGridView1.Rows(index - 1).Selected = True

                    '編集されている
                    Me._Edited = True

                End If
            End If
        End If
    End Sub

    Private Sub ButtonDown_Click(sender As Object, e As EventArgs) Handles ButtonDown.Click
        If Me.DataGridView1.Rows.Count > 1 Then
            If Me.DataGridView1.SelectedRows.Count > 0 Then
                Dim r = Me.DataGridView1.SelectedRows.Item(0)
                Dim index As Integer = r.Index
                ' The last row cannot move down; otherwise this mirrors ButtonUP_Click with index
                ' + 1.
                If index < Me.DataGridView1.Rows.Count - 1 Then
                    Dim r_down = Me.DataGridView1.Rows(index + 1)

                    Dim u1 = New ClassUser With {.UserID = (r.Cells("ID").Value.ToString), .UserName = (r.Cells("Name").Value.ToString)}
                    Dim u2 = New ClassUser With {.UserID = (r_down.Cells("ID").Value.ToString), .UserName = (r_down.Cells("Name").Value.ToString)}

                    Me.DataGridView1.Rows(index + 1).Cells("ID").Value = u1.UserID
                    Me.DataGridView1.Rows(index + 1).Cells("Name").Value = u1.UserName
                    Me.DataGridView1.Rows(index).Cells("ID").Value = u2.UserID
                    Me.DataGridView1.Rows(index).Cells("Name").Value = u2.UserName

                    ' Selection follows the moved user to its new position one row lower.
                    Me.DataGridView1.Rows(index + 1).Selected = True

                    '編集されている
                    Me._Edited = True

                End If
            End If
        End If
    End Sub
End Class

Option Explicit On
Option Strict On
Option Infer On

''' <summary>
''' Edits one user, or a new one when the index is -1; checks run in FormClosing, and the caller
''' reads UserConfirmed after OK, since the list passed in is only read here.
''' </summary>
Public Class FormUserEditor

#Region "インスタンス変数"

    ''' <summary>
    ''' The constructor replaces this list with the caller's own, which is compared against but
    ''' never changed.
    ''' </summary>
    Private _UsersList As New List(Of ClassUser)
    ''' <summary>
    ''' -1 marks a new user; it matches no position, so IndexOfDuplication then checks every entry.
    ''' </summary>
    Private _Index As Integer
    Private _UserConfirmed As ClassUser
    ''' <summary>
    ''' Set only when the dialog closes with OK after passing validation.
    ''' </summary>
    Public ReadOnly Property UserConfirmed As ClassUser
        Get
            Return Me._UserConfirmed
        End Get
    End Property

#End Region

#Region "コンストラクタ"

    ''' <param name="title">フォームのタイトル</param>
    ''' <param name="users_list">編集前の測定者一覧</param>
    ''' <param name="index">編集する測定者のインデックス番号（新規の場合は-1）</param>
    Public Sub New(ByVal title As String,
                   ByVal users_list As List(Of ClassUser),
                   ByVal index As Integer)

        InitializeComponent()

        Me.Text = title

        Me._UsersList = users_list
        Me._Index = index

        ' A non-negative index must lie inside users_list, or the indexer throws.
        If (index >= 0) Then
            Me.TextBoxUserID.Text = users_list(index).UserID
            Me.TextBoxUserName.Text = users_list(index).UserName
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The entry being edited is skipped, so keeping it unchanged is not a duplicate.
    ''' </summary>
    Private Function IndexOfDuplication(ByVal users_list As List(Of ClassUser),
                                        ByVal index As Integer,
                                        ByVal user As ClassUser) As Integer

        Dim user_string As String = user.ToString

        ' e.g. editing index 2 and leaving it unchanged: entry 2 equals the user but is skipped,
        ' so -1 is returned and OK succeeds.
        For i As Integer = 0 To users_list.Count - 1
            If (i <> index) Then
                If (users_list.Item(i).ToString = user_string) Then
                    Return i
                End If
            End If
        Next

        Return -1
    End Function

#Region "各種ハンドラー"

    ''' <summary>
    ''' フォーカス取得時にテキストを全選択する
    ''' </summary>
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBoxUserID.GotFocus, TextBoxUserName.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' 改行音を消す
    ''' </summary>
    Private Sub TextBox_KeyPress(sender As Object,
                                  e As KeyPressEventArgs) Handles TextBoxUserID.KeyPress, TextBoxUserName.KeyPress
        ' Chr(Keys.Enter) is the carriage return and Chr(Keys.Escape) the escape character;
        ' marking them handled keeps the text box silent, and Escape closes as Cancel, which skips
        ' the checks.
        Select Case e.KeyChar
            Case Chr(Keys.Enter)
                e.Handled = True

            Case Chr(Keys.Escape)
                e.Handled = True
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    ''' <summary>
    ''' テキストボックスでEnterの時
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object,
                                ByVal e As KeyEventArgs) Handles TextBoxUserID.KeyDown, TextBoxUserName.KeyDown
        ' Setting DialogResult to OK closes the form, so Enter in either box runs the same checks
        ' in FormClosing as the OK button.
        If (e.KeyCode = Keys.Enter) Then
            e.Handled = True
            Me.ButtonOK.Focus()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub ButtonOK_Click(sender As Object,
                               e As EventArgs) Handles ButtonOK.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object,
                                   e As EventArgs) Handles ButtonCancel.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    'OK時に入力値チェックを開始する
    Private Sub FormUserEditor_FormClosing(ByVal sender As Object,
                                           ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Cancel closes at once and leaves UserConfirmed as Nothing.
        If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            '入力値チェックでエラーがある場合はキャンセルする
            Try
                Dim user As New ClassUser(Me.TextBoxUserID.Text, Me.TextBoxUserName.Text)

                ' Passing _Index skips the entry being edited, so only other rows count as
                ' duplicates.
                Dim duplication As Integer = Me.IndexOfDuplication(Me._UsersList, Me._Index, user)
                If (duplication < 0) Then
                    Me._UserConfirmed = user

                Else

                    ' duplication is 0-based, so +1 gives the row as shown to the user, e.g. index
                    ' 0 reports row 1.
                    MessageBox.Show(String.Format("{1}{0}{2}{3}{4}",
                                        ControlChars.CrLf,
                                        "入力値が不正です。",
                                        "測定者は",
                                        (duplication + 1).ToString,
                                        "行目に登録済みです。"),
                                        My.Application.Info.Title,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                    Me.TextBoxUserID.Focus()
                    ' Cancelling the close keeps the dialog open for another try.
                    e.Cancel = True
                End If

            Catch ex As ArgumentNullException
                ' An empty ID or name closes the dialog as Cancel with no message, since the close
                ' itself is not cancelled.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Catch ex As ArgumentOutOfRangeException
                MessageBox.Show(String.Format("{1}{0}{2}{3}{4}",
                                    ControlChars.CrLf,
                                    "入力値が不正です。",
                                    "測定者IDと測定者名は合計",
                                    ClassUser.MaximumStringLength.ToString,
                                    "文字以内で指定してください。"),
                                    My.Application.Info.Title,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                Me.TextBoxUserID.Focus()
                e.Cancel = True
            Catch ex As ArgumentException
                MessageBox.Show(String.Format("{1}{0}{2}{0}{3}",
                                    ControlChars.CrLf,
                                    "入力値が不正です。",
                                    "測定者IDと測定者名に以下の文字は使用できません。",
                                    ClassUser.InvalidChars_String),
                                    My.Application.Info.Title,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                Me.TextBoxUserID.Focus()
                e.Cancel = True
            Catch ex As Exception
                MessageBox.Show(String.Format("{1}{0}{2}{0}{3}",
                                    ControlChars.CrLf,
                                    "入力値が不正です。",
                                    "【未定義のエラー】",
                                    ex.Message),
                                    My.Application.Info.Title,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                ' Any other failure is shown, then the dialog closes as Cancel with no user set.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End Try
        End If
    End Sub

#End Region

End Class

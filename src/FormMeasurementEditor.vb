' Modal dialog for adding or renaming one measurement name in a caller's list, where index -1
' means a new entry and any other index prefills the text box with that entry. The Enter key and
' the OK button set DialogResult to OK, and Escape and the Cancel button set it to Cancel.
' Validation runs only in FormClosing when the result is OK. It builds a ClassMeasurement from the
' text and checks for duplicates while skipping the edited row. The result is stored in
' MeasurementConfirmed, or a message is shown and the close is cancelled. The form never changes
' the list; the caller reads MeasurementConfirmed after an OK result.
Option Explicit On
Option Strict On
Option Infer On

Imports LoggingTool.ClassMeasurement

Public Class FormMeasurementEditor

#Region "インスタンス変数"

    ''' <summary>
    ''' Holds the caller's list, assigned in the constructor, and is used only for the duplicate
    ''' check.
    ''' </summary>
    Private _MeasurementsList As New List(Of ClassMeasurement)
    ''' <summary>
    ''' Position of the entry being edited, or -1 for a new one. That row is skipped in the
    ''' duplicate search, so saving an unchanged name is not reported as a duplicate.
    ''' </summary>
    Private _Index As Integer
    ''' <summary>
    ''' Set only when closing with OK passes validation and stays Nothing otherwise.
    ''' </summary>
    Private _MeasurementConfirmed As ClassMeasurement
    Public ReadOnly Property MeasurementConfirmed As ClassMeasurement
        Get
            Return Me._MeasurementConfirmed
        End Get
    End Property

#End Region

#Region "コンストラクタ"

    ''' <param name="title">フォームのタイトル</param>
    ''' <param name="measurements_list">編集前の測定名一覧</param>
    ''' <param name="index">編集する測定名のインデックス番号（新規の場合は-1）</param>
    Public Sub New(ByVal title As String,
                   ByVal measurements_list As List(Of ClassMeasurement),
                   ByVal index As Integer)

        InitializeComponent()

        Me.Text = title

        Me._MeasurementsList = measurements_list
        Me._Index = index

        ' A non-negative index must lie within the list, because the entry at that index is read
        ' to prefill the text box.
        If (index >= 0) Then
            Me.TextBoxMeasurementName.Text = measurements_list(index).MeasurementName
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Same search as in the file class, except that the row at index is skipped, and with index -1
    ''' no row is skipped. For example, with the list {A, B}, editing index 1 to "A" returns 0.
    ''' </summary>
    Private Function IndexOfDuplication(ByVal measurements_list As List(Of ClassMeasurement),
                                        ByVal index As Integer,
                                        ByVal measurement As ClassMeasurement) As Integer

        Dim measurement_string As String = measurement.ToString

        For i As Integer = 0 To measurements_list.Count - 1
            If (i <> index) Then
                If (measurements_list.Item(i).ToString = measurement_string) Then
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
    Private Sub TextBox_GotFocus(sender As Object, e As EventArgs) Handles TextBoxMeasurementName.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' 改行音を消す
    ''' </summary>
    Private Sub TextBox_KeyPress(sender As Object,
                                  e As KeyPressEventArgs) Handles TextBoxMeasurementName.KeyPress
        ' Marking Enter as handled suppresses the beep, because the KeyDown handler already acts
        ' on Enter. Escape sets Cancel, which closes the modal form.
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
    Private Sub TextBoxMeasurementName_KeyDown(ByVal sender As Object,
                                               ByVal e As KeyEventArgs) Handles TextBoxMeasurementName.KeyDown
        ' Setting OK here closes the form and so starts the FormClosing validation.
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
    Private Sub FormMeasurementEditor_FormClosing(ByVal sender As Object,
                                                  ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only an OK result is validated, and Cancel closes without any check.
        If (Me.DialogResult = System.Windows.Forms.DialogResult.OK) Then
            '入力値チェックでエラーがある場合はキャンセルする
            Try
                Dim measurement As New ClassMeasurement(Me.TextBoxMeasurementName.Text)

                Dim duplication As Integer = Me.IndexOfDuplication(Me._MeasurementsList, Me._Index, measurement)
                If (duplication < 0) Then
                    Me._MeasurementConfirmed = measurement

                Else

                    ' Adds 1 to the zero-based position, so a clash with index 0 is reported as
                    ' row 1.
                    MessageBox.Show(String.Format("{1}{0}{2}{3}{4}",
                                        ControlChars.CrLf,
                                        "入力値が不正です。",
                                        "測定種目名は",
                                        (duplication + 1).ToString,
                                        "行目に登録済みです。"),
                                        My.Application.Info.Title,
                                        MessageBoxButtons.OK,
                                        MessageBoxIcon.Exclamation)
                    Me.TextBoxMeasurementName.Focus()
                    ' Cancelling the close keeps the dialog open so the user can correct the name.
                    e.Cancel = True
                End If

            Catch ex As ArgumentNullException
                ' Empty text closes the dialog as a cancel instead of showing an error, and
                ' MeasurementConfirmed stays Nothing.
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Catch ex As ArgumentOutOfRangeException
                ' Too-long name: the message quotes the 32-character limit.
                MessageBox.Show(String.Format("{1}{0}{2}{3}{4}",
                                    ControlChars.CrLf,
                                    "入力値が不正です。",
                                    "測定種目名は",
                                    ClassMeasurement.MaximumStringLength.ToString,
                                    "文字以内で指定してください。"),
                                    My.Application.Info.Title,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                Me.TextBoxMeasurementName.Focus()
                e.Cancel = True
            Catch ex As ArgumentException
                ' ArgumentNullException and ArgumentOutOfRangeException both derive from
                ' ArgumentException, so they must be caught above this clause. Otherwise every
                ' validation error would show the invalid-character message.
                MessageBox.Show(String.Format("{1}{0}{2}{0}{3}",
                                    ControlChars.CrLf,
                                    "入力値が不正です。",
                                    "測定種目名に以下の文字は使用できません。",
                                    ClassMeasurement.InvalidChars_String),
                                    My.Application.Info.Title,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                Me.TextBoxMeasurementName.Focus()
                e.Cancel = True
            Catch ex As Exception
                ' Any other failure shows its message and closes the dialog as Cancel.
                MessageBox.Show(String.Format("{1}{0}{2}{0}{3}",
                                    ControlChars.CrLf,
                                    "入力値が不正です。",
                                    "【未定義のエラー】",
                                    ex.Message),
                                    My.Application.Info.Title,
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Exclamation)
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End Try
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Shows one auto-sized button per list item, labelled with the item's ToString, in a flow panel,
''' and marks the selected button lime while the rest stay light gray. The constructor and
''' ChangeList both build the buttons and then set IndexSelected, whose setter recolors and focuses
''' them. Clicking a button that is not yet selected updates IndexSelected and raises
''' SelectedIndexChanged. OK and Cancel are shown only when is_dialog is true and set DialogResult.
''' </summary>
Public Class FormListItemSelector
    Public Interface I_LIST_ITEM
        Function ToString() As String
    End Interface

    Public Event SelectedIndexChanged(index_selected As Integer)
    Public Property IndexSelected As Integer
        Get
            Return _IndexSelected
        End Get
        Set(value As Integer)
            ' The value must be a valid button index, since _Buttons(value) throws on an empty
            ' list or out-of-range value.
            _IndexSelected = value

            '全てのボタンをクリア
            For Each _btn In _Buttons
                _btn.BackColor = Color.LightGray
            Next

            '指定のインデックスの色を薄緑にする
            _Buttons(value).BackColor = Color.Lime
            _Buttons(value).Focus()
        End Set
    End Property
    Private _IndexSelected As Integer
    ''' <summary>
    ''' Buttons are kept in list order, so a button's position equals its item's index.
    ''' </summary>
    Private _Buttons As New List(Of Button)

    Public Sub New(title As String, default_list As IEnumerable(Of I_LIST_ITEM), index_selected As Integer, is_dialog As Boolean)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        '引数をフォームにコピー
        Text = title

        'OK,Cancelの表示制御
        ButtonOK.Visible = is_dialog
        ButtonCancel.Visible = is_dialog

        'ボタンの作成
        For Each item In default_list
            Dim _new As New Button With {
                .AutoSize = True,
                .Text = item.ToString
            }
            AddHandler _new.Click, AddressOf _Button_Click
            _Buttons.Add(_new)
        Next

        'フローパネルにボタンを追加
        FlowLayoutPanel1.Controls.AddRange(_Buttons.ToArray)
        ' Setting the index here raises no event; only clicks do.
        IndexSelected = index_selected
    End Sub
    Public Sub ChangeList(new_list As IEnumerable(Of I_LIST_ITEM), index_selected As Integer)

        'フローパネルからボタンを除去
        FlowLayoutPanel1.Controls.Clear()
        ' Old buttons are disposed after leaving the panel, then dropped, so indices restart from
        ' the new list.
        _Buttons.ForEach(Sub(old) old.Dispose())
        _Buttons.Clear()

        'ボタンの作成
        For Each item In new_list
            Dim _new As New Button With {
                .AutoSize = True,
                .Text = item.ToString
            }
            AddHandler _new.Click, AddressOf _Button_Click
            _Buttons.Add(_new)
        Next

        'フローパネルにボタンを追加
        FlowLayoutPanel1.Controls.AddRange(_Buttons.ToArray)
        IndexSelected = index_selected
    End Sub
    Private Sub _Button_Click(sender As Object, e As EventArgs)
        ' The lime color marks the current button, so clicking it again changes nothing and raises
        ' no event.
        Dim clicked_btn As Button = sender

        '既に選択しているボタンであれば無視する
        If clicked_btn.BackColor = Color.Lime Then Exit Sub

        '選択したインデックスを記憶
        IndexSelected = _Buttons.IndexOf(clicked_btn)

        'イベントを呼び出す
        RaiseEvent SelectedIndexChanged(IndexSelected)
    End Sub

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        DialogResult = DialogResult.OK
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub
End Class

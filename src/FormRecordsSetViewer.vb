''' <summary>
''' Shows one loaded ClassRecordsSet in a window titled with its file name, handing the whole set to
''' a fill-docked ControlRecordsSetViewer.
''' </summary>
Public Class FormRecordsSetViewer

    Private _RecordsSetViewer As ControlRecordsSetViewer

    Public Sub New(records_set As ClassRecordsSet)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しのあとで初期化を追加します。
        Me.Text = records_set.FileName

        ' コントローラの生成
        _RecordsSetViewer = New ControlRecordsSetViewer()
        _RecordsSetViewer.SetRecords(records_set)

        _RecordsSetViewer.Dock = DockStyle.Fill
        Me.Controls.Add(Me._RecordsSetViewer)

    End Sub
End Class

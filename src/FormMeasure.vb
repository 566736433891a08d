''' <summary>
''' Collects the records of one session into a ClassRecordsSet and mirrors each addition on a
''' fill-docked ControlRecordsSetViewer, closing the form once the set reaches
''' MaximumCountOfRecords.
''' </summary>
Public Class FormMeasure

    Property RecordsSet As ClassRecordsSet

    ' 測定結果表示コントローラ
    Private _RecordsSetViewer As ControlRecordsSetViewer

    Sub New(title As String, time As DateTime, user As ClassUser, measurement As ClassMeasurement)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しのあとで初期化を追加します。
        Me.Text = title
        Me.RecordsSet = New ClassRecordsSet(time, user, measurement)

        ' コントローラの生成
        _RecordsSetViewer = New ControlRecordsSetViewer(time, user, measurement)
        _RecordsSetViewer.Dock = DockStyle.Fill
        Me.Controls.Add(Me._RecordsSetViewer)

    End Sub

    ''' <summary> 測定結果の追加 </summary>
    Public Sub Entry(record As ClassRecord)

        Me.RecordsSet.Records.Add(record)

        Me._RecordsSetViewer.SetRecords(Me.RecordsSet.Records)

        ' The record is added and shown before this check, so with a limit of 100 the 100th Entry
        ' closes the form.
        If Me.RecordsSet.Records.Count >= ClassRecordsSet.MaximumCountOfRecords Then
            Me.Close()
        End If

    End Sub

End Class

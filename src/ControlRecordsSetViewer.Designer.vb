<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlRecordsSetViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea2 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.TextBox_Time = New System.Windows.Forms.TextBox()
        Me.TextBox_User = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonScrollToEnd = New System.Windows.Forms.Button()
        Me.ButtonNextPage = New System.Windows.Forms.Button()
        Me.ButtonNext = New System.Windows.Forms.Button()
        Me.ButtonPrevious = New System.Windows.Forms.Button()
        Me.ButtonPreviousPage = New System.Windows.Forms.Button()
        Me.ButtonScrollToStart = New System.Windows.Forms.Button()
        Me.TextBox_Count = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_Measurement = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ButtonPlayMovie = New System.Windows.Forms.Button()
        Me.ButtonSavePictureAs = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox_Time
        '
        Me.TextBox_Time.Location = New System.Drawing.Point(44, 3)
        Me.TextBox_Time.Name = "TextBox_Time"
        Me.TextBox_Time.ReadOnly = True
        Me.TextBox_Time.Size = New System.Drawing.Size(121, 19)
        Me.TextBox_Time.TabIndex = 1
        Me.TextBox_Time.TabStop = False
        Me.TextBox_Time.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox_User
        '
        Me.TextBox_User.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_User.Location = New System.Drawing.Point(235, 26)
        Me.TextBox_User.Name = "TextBox_User"
        Me.TextBox_User.ReadOnly = True
        Me.TextBox_User.Size = New System.Drawing.Size(362, 19)
        Me.TextBox_User.TabIndex = 7
        Me.TextBox_User.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "日時："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(171, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "測定種目："
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonScrollToEnd)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonNextPage)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonNext)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonPrevious)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonPreviousPage)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonScrollToStart)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(255, 562)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(291, 37)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'ButtonScrollToEnd
        '
        Me.ButtonScrollToEnd.Image = My.Resources.Resources._1_scroll_to_end
        Me.ButtonScrollToEnd.Location = New System.Drawing.Point(246, 2)
        Me.ButtonScrollToEnd.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonScrollToEnd.Name = "ButtonScrollToEnd"
        Me.ButtonScrollToEnd.Size = New System.Drawing.Size(43, 34)
        Me.ButtonScrollToEnd.TabIndex = 5
        Me.ButtonScrollToEnd.UseVisualStyleBackColor = True
        '
        'ButtonNextPage
        '
        Me.ButtonNextPage.Image = My.Resources.Resources._2_next_page
        Me.ButtonNextPage.Location = New System.Drawing.Point(199, 2)
        Me.ButtonNextPage.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonNextPage.Name = "ButtonNextPage"
        Me.ButtonNextPage.Size = New System.Drawing.Size(43, 34)
        Me.ButtonNextPage.TabIndex = 4
        Me.ButtonNextPage.UseVisualStyleBackColor = True
        '
        'ButtonNext
        '
        Me.ButtonNext.Image = My.Resources.Resources._3_next
        Me.ButtonNext.Location = New System.Drawing.Point(152, 2)
        Me.ButtonNext.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.Size = New System.Drawing.Size(43, 34)
        Me.ButtonNext.TabIndex = 3
        Me.ButtonNext.UseVisualStyleBackColor = True
        '
        'ButtonPrevious
        '
        Me.ButtonPrevious.Image = My.Resources.Resources._4_previous
        Me.ButtonPrevious.Location = New System.Drawing.Point(105, 2)
        Me.ButtonPrevious.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPrevious.Name = "ButtonPrevious"
        Me.ButtonPrevious.Size = New System.Drawing.Size(43, 34)
        Me.ButtonPrevious.TabIndex = 2
        Me.ButtonPrevious.UseVisualStyleBackColor = True
        '
        'ButtonPreviousPage
        '
        Me.ButtonPreviousPage.Image = My.Resources.Resources._5_previous_page
        Me.ButtonPreviousPage.Location = New System.Drawing.Point(58, 2)
        Me.ButtonPreviousPage.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPreviousPage.Name = "ButtonPreviousPage"
        Me.ButtonPreviousPage.Size = New System.Drawing.Size(43, 34)
        Me.ButtonPreviousPage.TabIndex = 1
        Me.ButtonPreviousPage.UseVisualStyleBackColor = True
        '
        'ButtonScrollToStart
        '
        Me.ButtonScrollToStart.Image = My.Resources.Resources._6_scroll_to_start
        Me.ButtonScrollToStart.Location = New System.Drawing.Point(11, 2)
        Me.ButtonScrollToStart.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonScrollToStart.Name = "ButtonScrollToStart"
        Me.ButtonScrollToStart.Size = New System.Drawing.Size(43, 34)
        Me.ButtonScrollToStart.TabIndex = 0
        Me.ButtonScrollToStart.UseVisualStyleBackColor = True
        '
        'TextBox_Count
        '
        Me.TextBox_Count.Location = New System.Drawing.Point(44, 26)
        Me.TextBox_Count.Name = "TextBox_Count"
        Me.TextBox_Count.ReadOnly = True
        Me.TextBox_Count.Size = New System.Drawing.Size(121, 19)
        Me.TextBox_Count.TabIndex = 5
        Me.TextBox_Count.TabStop = False
        Me.TextBox_Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "回数："
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.TextBox_Count)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TextBox_Time)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TextBox_Measurement)
        Me.Panel1.Controls.Add(Me.TextBox_User)
        Me.Panel1.Location = New System.Drawing.Point(0, 2)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 555)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1MinSize = 152
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Chart1)
        Me.SplitContainer1.Size = New System.Drawing.Size(595, 502)
        Me.SplitContainer1.SplitterDistance = 260
        Me.SplitContainer1.TabIndex = 8
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(593, 258)
        Me.DataGridView1.TabIndex = 0
        '
        'Chart1
        '
        ChartArea2.AxisX.TitleFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea2.AxisX2.TitleFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea2.AxisY.TitleFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea2.AxisY2.TitleFont = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        ChartArea2.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea2)
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Legend3.IsTextAutoFit = False
        Legend3.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend3)
        Me.Chart1.Location = New System.Drawing.Point(0, 0)
        Me.Chart1.Name = "Chart1"
        Series3.ChartArea = "ChartArea1"
        Series3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Series3.Legend = "Legend1"
        Series3.Name = "Series1"
        Me.Chart1.Series.Add(Series3)
        Me.Chart1.Size = New System.Drawing.Size(593, 236)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(171, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "測定者："
        '
        'TextBox_Measurement
        '
        Me.TextBox_Measurement.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Measurement.Location = New System.Drawing.Point(235, 3)
        Me.TextBox_Measurement.Name = "TextBox_Measurement"
        Me.TextBox_Measurement.ReadOnly = True
        Me.TextBox_Measurement.Size = New System.Drawing.Size(362, 19)
        Me.TextBox_Measurement.TabIndex = 3
        Me.TextBox_Measurement.TabStop = False
        '
        'ButtonPlayMovie
        '
        Me.ButtonPlayMovie.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonPlayMovie.BackgroundImage = My.Resources.Resources.play_movie
        Me.ButtonPlayMovie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonPlayMovie.Location = New System.Drawing.Point(2, 560)
        Me.ButtonPlayMovie.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonPlayMovie.Name = "ButtonPlayMovie"
        Me.ButtonPlayMovie.Size = New System.Drawing.Size(41, 38)
        Me.ButtonPlayMovie.TabIndex = 1
        Me.ButtonPlayMovie.UseVisualStyleBackColor = True
        '
        'ButtonSavePictureAs
        '
        Me.ButtonSavePictureAs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSavePictureAs.BackgroundImage = My.Resources.Resources.save_picture
        Me.ButtonSavePictureAs.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ButtonSavePictureAs.Location = New System.Drawing.Point(557, 560)
        Me.ButtonSavePictureAs.Margin = New System.Windows.Forms.Padding(2)
        Me.ButtonSavePictureAs.Name = "ButtonSavePictureAs"
        Me.ButtonSavePictureAs.Size = New System.Drawing.Size(41, 38)
        Me.ButtonSavePictureAs.TabIndex = 3
        Me.ButtonSavePictureAs.UseVisualStyleBackColor = True
        '
        'ControlRecordsSetViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPlayMovie)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ButtonSavePictureAs)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "ControlRecordsSetViewer"
        Me.Size = New System.Drawing.Size(600, 600)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextBox_Time As TextBox
    Friend WithEvents TextBox_User As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ButtonScrollToEnd As Button
    Friend WithEvents ButtonNextPage As Button
    Friend WithEvents ButtonNext As Button
    Friend WithEvents ButtonPrevious As Button
    Friend WithEvents ButtonPreviousPage As Button
    Friend WithEvents ButtonScrollToStart As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents TextBox_Count As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ButtonSavePictureAs As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Chart1 As DataVisualization.Charting.Chart
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox_Measurement As TextBox
    Friend WithEvents ButtonPlayMovie As Button
End Class

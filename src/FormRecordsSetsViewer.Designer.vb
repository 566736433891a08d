<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRecordsSetsViewer
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRecordsSetsViewer))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ButtonDeleteRecords = New System.Windows.Forms.Button()
        Me.CheckRecordsAll = New System.Windows.Forms.CheckBox()
        Me.ButtonEditRecordsMeasurement = New System.Windows.Forms.Button()
        Me.ButtonEditRecordsUser = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonDeleteRecords)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CheckRecordsAll)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonEditRecordsMeasurement)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonEditRecordsUser)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1MinSize = 420
        Me.SplitContainer1.Size = New System.Drawing.Size(964, 581)
        Me.SplitContainer1.SplitterDistance = 420
        Me.SplitContainer1.TabIndex = 0
        '
        'ButtonDeleteRecords
        '
        Me.ButtonDeleteRecords.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonDeleteRecords.Image = My.Resources.Resources.garbage
        Me.ButtonDeleteRecords.Location = New System.Drawing.Point(322, 537)
        Me.ButtonDeleteRecords.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonDeleteRecords.Name = "ButtonDeleteRecords"
        Me.ButtonDeleteRecords.Size = New System.Drawing.Size(90, 32)
        Me.ButtonDeleteRecords.TabIndex = 4
        Me.ButtonDeleteRecords.Text = "削除"
        Me.ButtonDeleteRecords.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonDeleteRecords.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonDeleteRecords.UseVisualStyleBackColor = True
        '
        'CheckRecordsAll
        '
        Me.CheckRecordsAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckRecordsAll.AutoSize = True
        Me.CheckRecordsAll.Location = New System.Drawing.Point(11, 546)
        Me.CheckRecordsAll.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.CheckRecordsAll.Name = "CheckRecordsAll"
        Me.CheckRecordsAll.Size = New System.Drawing.Size(113, 16)
        Me.CheckRecordsAll.TabIndex = 1
        Me.CheckRecordsAll.Text = "すべて選択／解除"
        Me.CheckRecordsAll.UseVisualStyleBackColor = True
        '
        'ButtonEditRecordsMeasurement
        '
        Me.ButtonEditRecordsMeasurement.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditRecordsMeasurement.Image = My.Resources.Resources.editor
        Me.ButtonEditRecordsMeasurement.Location = New System.Drawing.Point(130, 537)
        Me.ButtonEditRecordsMeasurement.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonEditRecordsMeasurement.Name = "ButtonEditRecordsMeasurement"
        Me.ButtonEditRecordsMeasurement.Size = New System.Drawing.Size(90, 32)
        Me.ButtonEditRecordsMeasurement.TabIndex = 2
        Me.ButtonEditRecordsMeasurement.Text = "測定種目"
        Me.ButtonEditRecordsMeasurement.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonEditRecordsMeasurement.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonEditRecordsMeasurement.UseVisualStyleBackColor = True
        '
        'ButtonEditRecordsUser
        '
        Me.ButtonEditRecordsUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonEditRecordsUser.Image = My.Resources.Resources.editor
        Me.ButtonEditRecordsUser.Location = New System.Drawing.Point(226, 537)
        Me.ButtonEditRecordsUser.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ButtonEditRecordsUser.Name = "ButtonEditRecordsUser"
        Me.ButtonEditRecordsUser.Size = New System.Drawing.Size(90, 32)
        Me.ButtonEditRecordsUser.TabIndex = 3
        Me.ButtonEditRecordsUser.Text = "測定者"
        Me.ButtonEditRecordsUser.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonEditRecordsUser.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ButtonEditRecordsUser.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(5)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(418, 530)
        Me.DataGridView1.TabIndex = 0
        '
        'FormRecordsSetsViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(964, 581)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(980, 620)
        Me.Name = "FormRecordsSetsViewer"
        Me.Text = "FormRecordsViewer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents CheckRecordsAll As CheckBox
    Friend WithEvents ButtonEditRecordsUser As Button
    Friend WithEvents ButtonDeleteRecords As Button
    Friend WithEvents ButtonEditRecordsMeasurement As Button
End Class

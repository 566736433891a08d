<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.LabelCommunicationStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.LabelPortName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuMeasurements = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUsers = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuMeasurementsListEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUsersListEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinishedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator44 = New System.Windows.Forms.ToolStripSeparator()
        Me.AutoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuWindowAlign = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ComboMeasurements = New System.Windows.Forms.ToolStripComboBox()
        Me.ButtonMeasurements = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ComboUsers = New System.Windows.Forms.ToolStripComboBox()
        Me.ButtonUsers = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ComboMediaCaptureMode = New System.Windows.Forms.ToolStripComboBox()
        Me.ButtonStartCaptureMovie = New System.Windows.Forms.ToolStripButton()
        Me.ButtonCameraApplication = New System.Windows.Forms.ToolStripButton()
        Me.DirectorySearcher1 = New System.DirectoryServices.DirectorySearcher()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LabelCommunicationStatus, Me.LabelPortName})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 707)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'LabelCommunicationStatus
        '
        Me.LabelCommunicationStatus.AutoSize = False
        Me.LabelCommunicationStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.LabelCommunicationStatus.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.LabelCommunicationStatus.Name = "LabelCommunicationStatus"
        Me.LabelCommunicationStatus.Size = New System.Drawing.Size(17, 17)
        '
        'LabelPortName
        '
        Me.LabelPortName.Name = "LabelPortName"
        Me.LabelPortName.Size = New System.Drawing.Size(0, 17)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuTool, Me.MenuWindow, Me.MenuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.MenuWindow
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFileOpen, Me.toolStripSeparator1, Me.MenuExit})
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Size = New System.Drawing.Size(66, 20)
        Me.MenuFile.Text = "ファイル(&F)"
        '
        'MenuFileOpen
        '
        Me.MenuFileOpen.Image = CType(resources.GetObject("MenuFileOpen.Image"), System.Drawing.Image)
        Me.MenuFileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuFileOpen.Name = "MenuFileOpen"
        Me.MenuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.MenuFileOpen.Size = New System.Drawing.Size(142, 22)
        Me.MenuFileOpen.Text = "開く(&O)"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'MenuExit
        '
        Me.MenuExit.Name = "MenuExit"
        Me.MenuExit.Size = New System.Drawing.Size(142, 22)
        Me.MenuExit.Text = "終了(&X)"
        '
        'MenuTool
        '
        Me.MenuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuConnect, Me.ToolStripSeparator3, Me.MenuMeasurements, Me.MenuUsers, Me.ToolStripSeparator4, Me.MenuMeasurementsListEditor, Me.MenuUsersListEditor, Me.ToolStripSeparator5, Me.DebugToolStripMenuItem})
        Me.MenuTool.Name = "MenuTool"
        Me.MenuTool.Size = New System.Drawing.Size(61, 20)
        Me.MenuTool.Text = "ツール(&T)"
        '
        'MenuConnect
        '
        Me.MenuConnect.Name = "MenuConnect"
        Me.MenuConnect.Size = New System.Drawing.Size(169, 22)
        Me.MenuConnect.Text = "デバイスに接続(&C)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(166, 6)
        '
        'MenuMeasurements
        '
        Me.MenuMeasurements.Image = My.Resources.Resources.selector
        Me.MenuMeasurements.Name = "MenuMeasurements"
        Me.MenuMeasurements.Size = New System.Drawing.Size(169, 22)
        Me.MenuMeasurements.Text = "測定種目の選択(&M)"
        '
        'MenuUsers
        '
        Me.MenuUsers.Image = My.Resources.Resources.selector
        Me.MenuUsers.Name = "MenuUsers"
        Me.MenuUsers.Size = New System.Drawing.Size(169, 22)
        Me.MenuUsers.Text = "測定者の選択(&U)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(166, 6)
        '
        'MenuMeasurementsListEditor
        '
        Me.MenuMeasurementsListEditor.Image = My.Resources.Resources.editor
        Me.MenuMeasurementsListEditor.Name = "MenuMeasurementsListEditor"
        Me.MenuMeasurementsListEditor.Size = New System.Drawing.Size(169, 22)
        Me.MenuMeasurementsListEditor.Text = "測定種目の登録(&M)"
        '
        'MenuUsersListEditor
        '
        Me.MenuUsersListEditor.Image = My.Resources.Resources.editor
        Me.MenuUsersListEditor.Name = "MenuUsersListEditor"
        Me.MenuUsersListEditor.Size = New System.Drawing.Size(169, 22)
        Me.MenuUsersListEditor.Text = "測定者の登録(&U)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(166, 6)
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReadyToolStripMenuItem, Me.EntryToolStripMenuItem, Me.FinishedToolStripMenuItem, Me.ToolStripSeparator44, Me.AutoToolStripMenuItem})
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.DebugToolStripMenuItem.Text = "debug(&D)"
        '
        'ReadyToolStripMenuItem
        '
        Me.ReadyToolStripMenuItem.Name = "ReadyToolStripMenuItem"
        Me.ReadyToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ReadyToolStripMenuItem.Text = "ready(&R)"
        '
        'EntryToolStripMenuItem
        '
        Me.EntryToolStripMenuItem.Name = "EntryToolStripMenuItem"
        Me.EntryToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.EntryToolStripMenuItem.Text = "entry(&E)"
        '
        'FinishedToolStripMenuItem
        '
        Me.FinishedToolStripMenuItem.Name = "FinishedToolStripMenuItem"
        Me.FinishedToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.FinishedToolStripMenuItem.Text = "finished(&F)"
        '
        'ToolStripSeparator44
        '
        Me.ToolStripSeparator44.Name = "ToolStripSeparator44"
        Me.ToolStripSeparator44.Size = New System.Drawing.Size(122, 6)
        '
        'AutoToolStripMenuItem
        '
        Me.AutoToolStripMenuItem.CheckOnClick = True
        Me.AutoToolStripMenuItem.Name = "AutoToolStripMenuItem"
        Me.AutoToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.AutoToolStripMenuItem.Text = "auto(&A)"
        '
        'MenuWindow
        '
        Me.MenuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuWindowAlign, Me.ToolStripSeparator2})
        Me.MenuWindow.Name = "MenuWindow"
        Me.MenuWindow.Size = New System.Drawing.Size(77, 20)
        Me.MenuWindow.Text = "ウィンドウ(&W)"
        '
        'MenuWindowAlign
        '
        Me.MenuWindowAlign.Name = "MenuWindowAlign"
        Me.MenuWindowAlign.Size = New System.Drawing.Size(110, 22)
        Me.MenuWindowAlign.Text = "整列(&A)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(107, 6)
        '
        'MenuHelp
        '
        Me.MenuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuVersion})
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.Size = New System.Drawing.Size(62, 20)
        Me.MenuHelp.Text = "ヘルプ(&H)"
        '
        'MenuVersion
        '
        Me.MenuVersion.Name = "MenuVersion"
        Me.MenuVersion.Size = New System.Drawing.Size(161, 22)
        Me.MenuVersion.Text = "バージョン情報(&A)..."
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ComboMeasurements, Me.ButtonMeasurements, Me.ToolStripLabel2, Me.ComboUsers, Me.ButtonUsers, Me.ToolStripLabel3, Me.ComboMediaCaptureMode, Me.ButtonStartCaptureMovie, Me.ButtonCameraApplication})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1008, 31)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(80, 28)
        Me.ToolStripLabel1.Text = "測定種目："
        Me.ToolStripLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboMeasurements
        '
        Me.ComboMeasurements.AutoSize = False
        Me.ComboMeasurements.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMeasurements.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ComboMeasurements.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboMeasurements.Name = "ComboMeasurements"
        Me.ComboMeasurements.Size = New System.Drawing.Size(260, 20)
        '
        'ButtonMeasurements
        '
        Me.ButtonMeasurements.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonMeasurements.Image = My.Resources.Resources.selector
        Me.ButtonMeasurements.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonMeasurements.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonMeasurements.Name = "ButtonMeasurements"
        Me.ButtonMeasurements.Size = New System.Drawing.Size(28, 28)
        Me.ButtonMeasurements.ToolTipText = "一覧から選択"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.AutoSize = False
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(70, 28)
        Me.ToolStripLabel2.Text = "測定者："
        Me.ToolStripLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboUsers
        '
        Me.ComboUsers.AutoSize = False
        Me.ComboUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboUsers.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ComboUsers.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboUsers.Name = "ComboUsers"
        Me.ComboUsers.Size = New System.Drawing.Size(260, 20)
        '
        'ButtonUsers
        '
        Me.ButtonUsers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonUsers.Image = My.Resources.Resources.selector
        Me.ButtonUsers.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonUsers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonUsers.Name = "ButtonUsers"
        Me.ButtonUsers.Size = New System.Drawing.Size(28, 28)
        Me.ButtonUsers.ToolTipText = "一覧から選択"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.AutoSize = False
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(70, 28)
        Me.ToolStripLabel3.Text = "動画："
        Me.ToolStripLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ComboMediaCaptureMode
        '
        Me.ComboMediaCaptureMode.AutoSize = False
        Me.ComboMediaCaptureMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboMediaCaptureMode.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.ComboMediaCaptureMode.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboMediaCaptureMode.Name = "ComboMediaCaptureMode"
        Me.ComboMediaCaptureMode.Size = New System.Drawing.Size(78, 20)
        '
        'ButtonStartCaptureMovie
        '
        Me.ButtonStartCaptureMovie.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonStartCaptureMovie.Image = My.Resources.Resources.rec_movie
        Me.ButtonStartCaptureMovie.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonStartCaptureMovie.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonStartCaptureMovie.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ButtonStartCaptureMovie.Name = "ButtonStartCaptureMovie"
        Me.ButtonStartCaptureMovie.Size = New System.Drawing.Size(28, 28)
        Me.ButtonStartCaptureMovie.ToolTipText = "撮影を開始"
        '
        'ButtonCameraApplication
        '
        Me.ButtonCameraApplication.Image = My.Resources.Resources.config_camera
        Me.ButtonCameraApplication.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ButtonCameraApplication.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonCameraApplication.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ButtonCameraApplication.Name = "ButtonCameraApplication"
        Me.ButtonCameraApplication.Size = New System.Drawing.Size(28, 28)
        Me.ButtonCameraApplication.ToolTipText = "カメラの調整"
        '
        'DirectorySearcher1
        '
        Me.DirectorySearcher1.ClientTimeout = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerPageTimeLimit = System.TimeSpan.Parse("-00:00:01")
        Me.DirectorySearcher1.ServerTimeLimit = System.TimeSpan.Parse("-00:00:01")
        '
        'FormMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1024, 768)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormMain"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents LabelCommunicationStatus As ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents MenuFile As ToolStripMenuItem
    Friend WithEvents MenuExit As ToolStripMenuItem
    Friend WithEvents MenuTool As ToolStripMenuItem
    Friend WithEvents MenuHelp As ToolStripMenuItem
    Friend WithEvents MenuVersion As ToolStripMenuItem
    Friend WithEvents LabelPortName As ToolStripStatusLabel
    Friend WithEvents MenuFileOpen As ToolStripMenuItem
    Friend WithEvents toolStripSeparator1 As ToolStripSeparator
    Friend WithEvents MenuWindow As ToolStripMenuItem
    Friend WithEvents MenuWindowAlign As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents MenuUsersListEditor As ToolStripMenuItem
    Friend WithEvents MenuConnect As ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReadyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EntryToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FinishedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator44 As ToolStripSeparator
    Friend WithEvents AutoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ComboUsers As ToolStripComboBox
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ComboMeasurements As ToolStripComboBox
    Friend WithEvents ButtonMeasurements As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents MenuUsers As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents MenuMeasurements As ToolStripMenuItem
    Friend WithEvents MenuMeasurementsListEditor As ToolStripMenuItem
    Friend WithEvents ButtonUsers As ToolStripButton
    Friend WithEvents ButtonStartCaptureMovie As ToolStripButton
    Friend WithEvents ButtonCameraApplication As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents DirectorySearcher1 As DirectoryServices.DirectorySearcher
    Friend WithEvents ComboMediaCaptureMode As ToolStripComboBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tbLocation = New System.Windows.Forms.TextBox()
        Me.btBrowser = New System.Windows.Forms.Button()
        Me.btConfirm = New System.Windows.Forms.Button()
        Me.rbPhotos = New System.Windows.Forms.RadioButton()
        Me.rbVideos = New System.Windows.Forms.RadioButton()
        Me.tbSeriesNo = New System.Windows.Forms.TextBox()
        Me.btDelete = New System.Windows.Forms.Button()
        Me.tbTimeInterval = New System.Windows.Forms.TextBox()
        Me.tbSNo = New System.Windows.Forms.TextBox()
        Me.lbInterval = New System.Windows.Forms.ListBox()
        Me.lbHover = New System.Windows.Forms.Label()
        Me.lbTimeUnit = New System.Windows.Forms.Label()
        Me.winPlayer = New AxWMPLib.AxWindowsMediaPlayer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbHelp = New System.Windows.Forms.CheckBox()
        Me.lbFolder = New System.Windows.Forms.Label()
        Me.PanelFolder = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbProcessing = New System.Windows.Forms.Label()
        Me.lbFileQty = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.RadioButton_TileView = New System.Windows.Forms.RadioButton()
        Me.RadioButton_ListView = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btActivate = New System.Windows.Forms.Button()
        Me.lbStampSize = New System.Windows.Forms.Label()
        Me.tbActivationCode = New System.Windows.Forms.TextBox()
        Me.HSbar = New System.Windows.Forms.HScrollBar()
        Me.btBuyNow = New System.Windows.Forms.Button()
        Me.CheckBox_Description = New System.Windows.Forms.CheckBox()
        Me.Checkbox_TimeStamp = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.winPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelFolder.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(525, 424)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'tbLocation
        '
        Me.tbLocation.Location = New System.Drawing.Point(229, 67)
        Me.tbLocation.Name = "tbLocation"
        Me.tbLocation.Size = New System.Drawing.Size(155, 20)
        Me.tbLocation.TabIndex = 0
        Me.tbLocation.Text = "Type description here"
        '
        'btBrowser
        '
        Me.btBrowser.Location = New System.Drawing.Point(12, 12)
        Me.btBrowser.Name = "btBrowser"
        Me.btBrowser.Size = New System.Drawing.Size(93, 23)
        Me.btBrowser.TabIndex = 3
        Me.btBrowser.Text = "Folder Browser"
        Me.btBrowser.UseVisualStyleBackColor = True
        '
        'btConfirm
        '
        Me.btConfirm.BackColor = System.Drawing.SystemColors.Control
        Me.btConfirm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfirm.Location = New System.Drawing.Point(12, 65)
        Me.btConfirm.Name = "btConfirm"
        Me.btConfirm.Size = New System.Drawing.Size(99, 23)
        Me.btConfirm.TabIndex = 1
        Me.btConfirm.Text = "Batch Rename"
        Me.btConfirm.UseVisualStyleBackColor = False
        '
        'rbPhotos
        '
        Me.rbPhotos.AutoSize = True
        Me.rbPhotos.Checked = True
        Me.rbPhotos.Location = New System.Drawing.Point(12, 41)
        Me.rbPhotos.Name = "rbPhotos"
        Me.rbPhotos.Size = New System.Drawing.Size(58, 17)
        Me.rbPhotos.TabIndex = 7
        Me.rbPhotos.TabStop = True
        Me.rbPhotos.Text = "Photos"
        Me.rbPhotos.UseVisualStyleBackColor = True
        '
        'rbVideos
        '
        Me.rbVideos.AutoSize = True
        Me.rbVideos.Location = New System.Drawing.Point(76, 41)
        Me.rbVideos.Name = "rbVideos"
        Me.rbVideos.Size = New System.Drawing.Size(57, 17)
        Me.rbVideos.TabIndex = 8
        Me.rbVideos.Text = "Videos"
        Me.rbVideos.UseVisualStyleBackColor = True
        '
        'tbSeriesNo
        '
        Me.tbSeriesNo.Location = New System.Drawing.Point(117, 67)
        Me.tbSeriesNo.Name = "tbSeriesNo"
        Me.tbSeriesNo.Size = New System.Drawing.Size(106, 20)
        Me.tbSeriesNo.TabIndex = 9
        Me.tbSeriesNo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btDelete
        '
        Me.btDelete.Location = New System.Drawing.Point(345, 39)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(77, 23)
        Me.btDelete.TabIndex = 10
        Me.btDelete.Text = "Delete File"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'tbTimeInterval
        '
        Me.tbTimeInterval.Location = New System.Drawing.Point(262, 40)
        Me.tbTimeInterval.Name = "tbTimeInterval"
        Me.tbTimeInterval.Size = New System.Drawing.Size(37, 20)
        Me.tbTimeInterval.TabIndex = 11
        Me.tbTimeInterval.Text = "1"
        Me.tbTimeInterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbSNo
        '
        Me.tbSNo.Location = New System.Drawing.Point(390, 67)
        Me.tbSNo.Name = "tbSNo"
        Me.tbSNo.Size = New System.Drawing.Size(32, 20)
        Me.tbSNo.TabIndex = 13
        '
        'lbInterval
        '
        Me.lbInterval.BackColor = System.Drawing.Color.Orange
        Me.lbInterval.FormattingEnabled = True
        Me.lbInterval.Items.AddRange(New Object() {"minutes", "hours", "days", "weeks", "months", "years"})
        Me.lbInterval.Location = New System.Drawing.Point(298, 1)
        Me.lbInterval.Name = "lbInterval"
        Me.lbInterval.Size = New System.Drawing.Size(41, 82)
        Me.lbInterval.TabIndex = 14
        '
        'lbHover
        '
        Me.lbHover.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbHover.AutoSize = True
        Me.lbHover.BackColor = System.Drawing.SystemColors.Info
        Me.lbHover.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbHover.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHover.ForeColor = System.Drawing.Color.Black
        Me.lbHover.Location = New System.Drawing.Point(-1, 0)
        Me.lbHover.Name = "lbHover"
        Me.lbHover.Size = New System.Drawing.Size(2, 18)
        Me.lbHover.TabIndex = 17
        '
        'lbTimeUnit
        '
        Me.lbTimeUnit.AutoSize = True
        Me.lbTimeUnit.Location = New System.Drawing.Point(302, 43)
        Me.lbTimeUnit.Name = "lbTimeUnit"
        Me.lbTimeUnit.Size = New System.Drawing.Size(29, 13)
        Me.lbTimeUnit.TabIndex = 18
        Me.lbTimeUnit.Text = "days"
        '
        'winPlayer
        '
        Me.winPlayer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.winPlayer.Enabled = True
        Me.winPlayer.Location = New System.Drawing.Point(3, 3)
        Me.winPlayer.Name = "winPlayer"
        Me.winPlayer.OcxState = CType(resources.GetObject("winPlayer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.winPlayer.Size = New System.Drawing.Size(525, 449)
        Me.winPlayer.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(139, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(121, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Set Batch Time Interval:"
        '
        'cbHelp
        '
        Me.cbHelp.AutoSize = True
        Me.cbHelp.Location = New System.Drawing.Point(374, 16)
        Me.cbHelp.Name = "cbHelp"
        Me.cbHelp.Size = New System.Drawing.Size(48, 17)
        Me.cbHelp.TabIndex = 20
        Me.cbHelp.Text = "Help"
        Me.cbHelp.UseVisualStyleBackColor = True
        '
        'lbFolder
        '
        Me.lbFolder.AutoSize = True
        Me.lbFolder.BackColor = System.Drawing.SystemColors.Control
        Me.lbFolder.Location = New System.Drawing.Point(3, 3)
        Me.lbFolder.MaximumSize = New System.Drawing.Size(235, 13)
        Me.lbFolder.Name = "lbFolder"
        Me.lbFolder.Size = New System.Drawing.Size(44, 13)
        Me.lbFolder.TabIndex = 21
        Me.lbFolder.Text = "lbFolder"
        '
        'PanelFolder
        '
        Me.PanelFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelFolder.Controls.Add(Me.lbFolder)
        Me.PanelFolder.Controls.Add(Me.lbHover)
        Me.PanelFolder.Location = New System.Drawing.Point(111, 13)
        Me.PanelFolder.Name = "PanelFolder"
        Me.PanelFolder.Size = New System.Drawing.Size(257, 20)
        Me.PanelFolder.TabIndex = 22
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.BackColor = System.Drawing.SystemColors.Window
        Me.FlowLayoutPanel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(16, 119)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(402, 355)
        Me.FlowLayoutPanel1.TabIndex = 22
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lbProcessing)
        Me.Panel1.Controls.Add(Me.lbFileQty)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Controls.Add(Me.RadioButton_TileView)
        Me.Panel1.Controls.Add(Me.RadioButton_ListView)
        Me.Panel1.Location = New System.Drawing.Point(12, 95)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(410, 383)
        Me.Panel1.TabIndex = 25
        '
        'lbProcessing
        '
        Me.lbProcessing.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lbProcessing.AutoSize = True
        Me.lbProcessing.BackColor = System.Drawing.Color.GreenYellow
        Me.lbProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbProcessing.Location = New System.Drawing.Point(154, 2)
        Me.lbProcessing.Name = "lbProcessing"
        Me.lbProcessing.Size = New System.Drawing.Size(103, 20)
        Me.lbProcessing.TabIndex = 27
        Me.lbProcessing.Text = "Processing ..."
        Me.lbProcessing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lbProcessing.Visible = False
        '
        'lbFileQty
        '
        Me.lbFileQty.AutoSize = True
        Me.lbFileQty.Location = New System.Drawing.Point(270, 4)
        Me.lbFileQty.Name = "lbFileQty"
        Me.lbFileQty.Size = New System.Drawing.Size(0, 13)
        Me.lbFileQty.TabIndex = 28
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Location = New System.Drawing.Point(3, 23)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(402, 353)
        Me.ListView1.TabIndex = 2
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'RadioButton_TileView
        '
        Me.RadioButton_TileView.AutoSize = True
        Me.RadioButton_TileView.Location = New System.Drawing.Point(81, 2)
        Me.RadioButton_TileView.Name = "RadioButton_TileView"
        Me.RadioButton_TileView.Size = New System.Drawing.Size(68, 17)
        Me.RadioButton_TileView.TabIndex = 1
        Me.RadioButton_TileView.TabStop = True
        Me.RadioButton_TileView.Text = "Tile View"
        Me.RadioButton_TileView.UseVisualStyleBackColor = True
        '
        'RadioButton_ListView
        '
        Me.RadioButton_ListView.AutoSize = True
        Me.RadioButton_ListView.Checked = True
        Me.RadioButton_ListView.Location = New System.Drawing.Point(8, 2)
        Me.RadioButton_ListView.Name = "RadioButton_ListView"
        Me.RadioButton_ListView.Size = New System.Drawing.Size(67, 17)
        Me.RadioButton_ListView.TabIndex = 0
        Me.RadioButton_ListView.TabStop = True
        Me.RadioButton_ListView.Text = "List View"
        Me.RadioButton_ListView.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.btActivate)
        Me.Panel2.Controls.Add(Me.lbStampSize)
        Me.Panel2.Controls.Add(Me.tbActivationCode)
        Me.Panel2.Controls.Add(Me.HSbar)
        Me.Panel2.Controls.Add(Me.btBuyNow)
        Me.Panel2.Controls.Add(Me.CheckBox_Description)
        Me.Panel2.Controls.Add(Me.Checkbox_TimeStamp)
        Me.Panel2.Controls.Add(Me.winPlayer)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Location = New System.Drawing.Point(428, 17)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(535, 461)
        Me.Panel2.TabIndex = 26
        '
        'btActivate
        '
        Me.btActivate.Location = New System.Drawing.Point(154, 42)
        Me.btActivate.Name = "btActivate"
        Me.btActivate.Size = New System.Drawing.Size(56, 23)
        Me.btActivate.TabIndex = 31
        Me.btActivate.Text = "Activate"
        Me.btActivate.UseVisualStyleBackColor = True
        '
        'lbStampSize
        '
        Me.lbStampSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbStampSize.AutoSize = True
        Me.lbStampSize.Location = New System.Drawing.Point(293, 434)
        Me.lbStampSize.Name = "lbStampSize"
        Me.lbStampSize.Size = New System.Drawing.Size(63, 13)
        Me.lbStampSize.TabIndex = 28
        Me.lbStampSize.Text = "Stamp Size:"
        '
        'tbActivationCode
        '
        Me.tbActivationCode.Location = New System.Drawing.Point(16, 44)
        Me.tbActivationCode.Name = "tbActivationCode"
        Me.tbActivationCode.Size = New System.Drawing.Size(132, 20)
        Me.tbActivationCode.TabIndex = 30
        '
        'HSbar
        '
        Me.HSbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HSbar.Location = New System.Drawing.Point(359, 433)
        Me.HSbar.Name = "HSbar"
        Me.HSbar.Size = New System.Drawing.Size(169, 17)
        Me.HSbar.TabIndex = 27
        '
        'btBuyNow
        '
        Me.btBuyNow.Location = New System.Drawing.Point(16, 82)
        Me.btBuyNow.Name = "btBuyNow"
        Me.btBuyNow.Size = New System.Drawing.Size(194, 23)
        Me.btBuyNow.TabIndex = 29
        Me.btBuyNow.Text = "Buy Now"
        Me.btBuyNow.UseVisualStyleBackColor = True
        '
        'CheckBox_Description
        '
        Me.CheckBox_Description.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_Description.AutoSize = True
        Me.CheckBox_Description.Checked = True
        Me.CheckBox_Description.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Description.Location = New System.Drawing.Point(129, 433)
        Me.CheckBox_Description.Name = "CheckBox_Description"
        Me.CheckBox_Description.Size = New System.Drawing.Size(112, 17)
        Me.CheckBox_Description.TabIndex = 27
        Me.CheckBox_Description.Text = "Description Stamp"
        Me.CheckBox_Description.UseVisualStyleBackColor = True
        '
        'Checkbox_TimeStamp
        '
        Me.Checkbox_TimeStamp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Checkbox_TimeStamp.AutoSize = True
        Me.Checkbox_TimeStamp.Checked = True
        Me.Checkbox_TimeStamp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Checkbox_TimeStamp.Location = New System.Drawing.Point(16, 433)
        Me.Checkbox_TimeStamp.Name = "Checkbox_TimeStamp"
        Me.Checkbox_TimeStamp.Size = New System.Drawing.Size(82, 17)
        Me.Checkbox_TimeStamp.TabIndex = 17
        Me.Checkbox_TimeStamp.Text = "Time Stamp"
        Me.Checkbox_TimeStamp.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(975, 490)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.PanelFolder)
        Me.Controls.Add(Me.cbHelp)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbTimeUnit)
        Me.Controls.Add(Me.lbInterval)
        Me.Controls.Add(Me.tbSNo)
        Me.Controls.Add(Me.tbTimeInterval)
        Me.Controls.Add(Me.btDelete)
        Me.Controls.Add(Me.tbSeriesNo)
        Me.Controls.Add(Me.rbVideos)
        Me.Controls.Add(Me.rbPhotos)
        Me.Controls.Add(Me.btConfirm)
        Me.Controls.Add(Me.btBrowser)
        Me.Controls.Add(Me.tbLocation)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Auto-Batch Rename Photos and Videos"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.winPlayer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelFolder.ResumeLayout(False)
        Me.PanelFolder.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents tbLocation As System.Windows.Forms.TextBox
    Friend WithEvents btBrowser As System.Windows.Forms.Button
    Friend WithEvents btConfirm As System.Windows.Forms.Button
    Friend WithEvents rbPhotos As System.Windows.Forms.RadioButton
    Friend WithEvents rbVideos As System.Windows.Forms.RadioButton
    Friend WithEvents tbSeriesNo As System.Windows.Forms.TextBox
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents tbTimeInterval As System.Windows.Forms.TextBox
    Friend WithEvents tbSNo As System.Windows.Forms.TextBox
    Friend WithEvents lbInterval As System.Windows.Forms.ListBox
    Friend WithEvents winPlayer As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents lbHover As System.Windows.Forms.Label
    Friend WithEvents lbTimeUnit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbHelp As System.Windows.Forms.CheckBox
    Friend WithEvents lbFolder As System.Windows.Forms.Label
    Friend WithEvents PanelFolder As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioButton_TileView As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_ListView As System.Windows.Forms.RadioButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Checkbox_TimeStamp As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_Description As System.Windows.Forms.CheckBox
    Friend WithEvents lbFileQty As System.Windows.Forms.Label
    Friend WithEvents lbProcessing As System.Windows.Forms.Label
    Friend WithEvents lbStampSize As System.Windows.Forms.Label
    Friend WithEvents HSbar As System.Windows.Forms.HScrollBar
    Friend WithEvents btActivate As System.Windows.Forms.Button
    Friend WithEvents tbActivationCode As System.Windows.Forms.TextBox
    Friend WithEvents btBuyNow As System.Windows.Forms.Button

End Class
